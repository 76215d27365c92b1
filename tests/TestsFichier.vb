''' <summary>
''' Fenêtre principale et fichiers : démarrage, Nouveau, Ouvrir, Enregistrer, Lire, récents.
''' </summary>
Public Class TestsFichier

    <Fact>
    Sub Nouveau_OuvreUneFeuilleDessin()
        Démarrer()
        Try
            Fmr.MnuFichierNouveau.PerformClick()
            Application.DoEvents()
            Assert.Same(Fds, Fmr.ActiveMdiChild)
            Assert.Equal("Nouveau", Fds.Text)
            Assert.True(Fds.Visible)
        Finally
            Arrêter()
        End Try
    End Sub

End Class
