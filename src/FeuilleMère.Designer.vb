Partial Class FeuilleMère
    Inherits System.Windows.Forms.Form

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Friend WithEvents MenuPrincipal As System.Windows.Forms.MainMenu
    Friend WithEvents MnuFichier As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFichierRécent As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFichierOuvrir As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFichierFermer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFichiersRécents As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRécent8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFichierQuitter As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAide As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAideAPropos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuContextuel As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuEffacerListe As System.Windows.Forms.MenuItem
    Friend WithEvents MnuOCIA As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierNouveau As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur1 As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur2 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuModEmploi As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FeuilleMère))
        Me.MenuPrincipal = New System.Windows.Forms.MainMenu
        Me.MnuFichier = New System.Windows.Forms.MenuItem
        Me.MnuFichierNouveau = New System.Windows.Forms.MenuItem
        Me.mnuFichierRécent = New System.Windows.Forms.MenuItem
        Me.mnuFichierOuvrir = New System.Windows.Forms.MenuItem
        Me.Séparateur1 = New System.Windows.Forms.MenuItem
        Me.mnuFichiersRécents = New System.Windows.Forms.MenuItem
        Me.mnuRécent1 = New System.Windows.Forms.MenuItem
        Me.mnuRécent2 = New System.Windows.Forms.MenuItem
        Me.mnuRécent3 = New System.Windows.Forms.MenuItem
        Me.mnuRécent4 = New System.Windows.Forms.MenuItem
        Me.mnuRécent5 = New System.Windows.Forms.MenuItem
        Me.mnuRécent6 = New System.Windows.Forms.MenuItem
        Me.mnuRécent7 = New System.Windows.Forms.MenuItem
        Me.mnuRécent8 = New System.Windows.Forms.MenuItem
        Me.Séparateur2 = New System.Windows.Forms.MenuItem
        Me.mnuFichierFermer = New System.Windows.Forms.MenuItem
        Me.mnuFichierQuitter = New System.Windows.Forms.MenuItem
        Me.MnuAide = New System.Windows.Forms.MenuItem
        Me.MnuAideAPropos = New System.Windows.Forms.MenuItem
        Me.MnuModEmploi = New System.Windows.Forms.MenuItem
        Me.MenuContextuel = New System.Windows.Forms.ContextMenu
        Me.MnuEffacerListe = New System.Windows.Forms.MenuItem
        Me.MnuOCIA = New System.Windows.Forms.MenuItem
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichier, Me.MnuAide})
        '
        'MnuFichier
        '
        Me.MnuFichier.Index = 0
        Me.MnuFichier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichierNouveau, Me.mnuFichierRécent, Me.mnuFichierOuvrir, Me.Séparateur1, Me.mnuFichiersRécents, Me.Séparateur2, Me.mnuFichierFermer, Me.mnuFichierQuitter})
        Me.MnuFichier.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MnuFichier.Text = "Fichier"
        '
        'MnuFichierNouveau
        '
        Me.MnuFichierNouveau.Index = 0
        Me.MnuFichierNouveau.MergeOrder = 1
        Me.MnuFichierNouveau.Text = "Nouveau"
        '
        'mnuFichierRécent
        '
        Me.mnuFichierRécent.Index = 1
        Me.mnuFichierRécent.MergeOrder = 2
        Me.mnuFichierRécent.Text = "Dernier"
        '
        'mnuFichierOuvrir
        '
        Me.mnuFichierOuvrir.Index = 2
        Me.mnuFichierOuvrir.MergeOrder = 3
        Me.mnuFichierOuvrir.Text = "Ouvrir"
        '
        'Séparateur1
        '
        Me.Séparateur1.Index = 3
        Me.Séparateur1.MergeOrder = 4
        Me.Séparateur1.Text = "-"
        '
        'mnuFichiersRécents
        '
        Me.mnuFichiersRécents.Index = 4
        Me.mnuFichiersRécents.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRécent1, Me.mnuRécent2, Me.mnuRécent3, Me.mnuRécent4, Me.mnuRécent5, Me.mnuRécent6, Me.mnuRécent7, Me.mnuRécent8})
        Me.mnuFichiersRécents.MergeOrder = 5
        Me.mnuFichiersRécents.Text = "Récents"
        '
        'mnuRécent1
        '
        Me.mnuRécent1.Index = 0
        Me.mnuRécent1.Text = "1"
        '
        'mnuRécent2
        '
        Me.mnuRécent2.Index = 1
        Me.mnuRécent2.Text = "2"
        '
        'mnuRécent3
        '
        Me.mnuRécent3.Index = 2
        Me.mnuRécent3.Text = "3"
        '
        'mnuRécent4
        '
        Me.mnuRécent4.Index = 3
        Me.mnuRécent4.Text = "4"
        '
        'mnuRécent5
        '
        Me.mnuRécent5.Index = 4
        Me.mnuRécent5.Text = "5"
        '
        'mnuRécent6
        '
        Me.mnuRécent6.Index = 5
        Me.mnuRécent6.Text = "6"
        '
        'mnuRécent7
        '
        Me.mnuRécent7.Index = 6
        Me.mnuRécent7.Text = "7"
        '
        'mnuRécent8
        '
        Me.mnuRécent8.Index = 7
        Me.mnuRécent8.Text = "8"
        '
        'Séparateur2
        '
        Me.Séparateur2.Index = 5
        Me.Séparateur2.MergeOrder = 6
        Me.Séparateur2.Text = "-"
        '
        'mnuFichierFermer
        '
        Me.mnuFichierFermer.Index = 6
        Me.mnuFichierFermer.MergeOrder = 8
        Me.mnuFichierFermer.Text = "Fermer"
        '
        'mnuFichierQuitter
        '
        Me.mnuFichierQuitter.Index = 7
        Me.mnuFichierQuitter.MergeOrder = 9
        Me.mnuFichierQuitter.Text = "Quitter"
        '
        'MnuAide
        '
        Me.MnuAide.Index = 1
        Me.MnuAide.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAideAPropos, Me.MnuModEmploi})
        Me.MnuAide.MergeOrder = 4
        Me.MnuAide.Text = "Aide ?"
        '
        'MnuAideAPropos
        '
        Me.MnuAideAPropos.Index = 0
        Me.MnuAideAPropos.MergeOrder = 1
        Me.MnuAideAPropos.Text = "à propos de SolveNor"
        '
        'MnuModEmploi
        '
        Me.MnuModEmploi.Index = 1
        Me.MnuModEmploi.Text = "Mode d' emploi"
        '
        'MenuContextuel
        '
        Me.MenuContextuel.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuEffacerListe, Me.MnuOCIA})
        '
        'MnuEffacerListe
        '
        Me.MnuEffacerListe.Index = 0
        Me.MnuEffacerListe.Text = "Effacer la liste des fichiers récents"
        '
        'MnuOCIA
        '
        Me.MnuOCIA.Index = 1
        Me.MnuOCIA.Text = "OCIA"
        '
        'FeuilleMère
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 401)
        Me.ContextMenu = Me.MenuContextuel
        Me.ForeColor = System.Drawing.Color.Black
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.Menu = Me.MenuPrincipal
        Me.Name = "FeuilleMère"
        Me.Text = "CAO"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

    End Sub

End Class
