''' <summary>
''' Fenêtre de rapport du décodeur : FeuilleDessin.Décoder y écrit, par Espionner, ce qu'il sait de
''' l'objet repéré.
''' </summary>
Public Class FeuilleDécodeur

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Décoder et Espionner séparent les lignes du rapport par vbCr seul, que la RichTextBox de Mono
    ''' ne passe pas à la ligne : elles deviennent des vbLf à l'affichage.
    ''' </summary>
    Private Sub FeuilleDécodeur_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Visible Then RichTextBox1.Text = Replace(RichTextBox1.Text, vbCr, vbLf)
    End Sub

End Class
