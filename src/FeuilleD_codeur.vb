''' <summary>
''' Fenêtre de rapport du décodeur : FeuilleDessin.Décoder y écrit, par Espionner, ce qu'il sait de
''' l'objet repéré.
''' </summary>
Public Class FeuilleDécodeur

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
