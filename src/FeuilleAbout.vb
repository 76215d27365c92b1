''' <summary>
''' Fenêtre « à propos » : FeuilleMère.MnuAideAPropos_Click remplit ses cinq étiquettes et son
''' titre avant de l'ouvrir.
''' </summary>
Public Class FeuilleAbout

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BoutonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BoutonOK.Click
        Me.Close()
    End Sub

End Class
