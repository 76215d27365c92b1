Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Public Class FeuilleDessin
	Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FeuilleDessin))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MnuAffichage = New System.Windows.Forms.MenuItem
        Me.MnuAffichageBarreOutils = New System.Windows.Forms.MenuItem
        Me.MnuAffichageBarreEtat = New System.Windows.Forms.MenuItem
        Me.MnuAffichageProgression = New System.Windows.Forms.MenuItem
        Me.MnuOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MnuFichier = New System.Windows.Forms.MenuItem
        Me.MnuFichierEnregistrer = New System.Windows.Forms.MenuItem
        Me.BarreOutils = New System.Windows.Forms.ToolBar
        Me.BoutonPoint = New System.Windows.Forms.ToolBarButton
        Me.MenuPoint = New System.Windows.Forms.ContextMenu
        Me.MnuPointRepérage = New System.Windows.Forms.MenuItem
        Me.MnuPointClick = New System.Windows.Forms.MenuItem
        Me.MnuPointXY = New System.Windows.Forms.MenuItem
        Me.MnuPointXclick = New System.Windows.Forms.MenuItem
        Me.MnuPointYclick = New System.Windows.Forms.MenuItem
        Me.MnuPointSurDroite = New System.Windows.Forms.MenuItem
        Me.MnuPointSurCercle = New System.Windows.Forms.MenuItem
        Me.MnuPointSurEllipse = New System.Windows.Forms.MenuItem
        Me.MnuPointSurCourbe = New System.Windows.Forms.MenuItem
        Me.MnuPointIntersect = New System.Windows.Forms.MenuItem
        Me.MnuPointCentre = New System.Windows.Forms.MenuItem
        Me.MnuPointMilieuDrt = New System.Windows.Forms.MenuItem
        Me.BoutonDroite = New System.Windows.Forms.ToolBarButton
        Me.MenuDroite = New System.Windows.Forms.ContextMenu
        Me.MnuDroiteRepérage = New System.Windows.Forms.MenuItem
        Me.MnuDroite2points = New System.Windows.Forms.MenuItem
        Me.MnuDroitHorizY = New System.Windows.Forms.MenuItem
        Me.MnuDroitHorizPoint = New System.Windows.Forms.MenuItem
        Me.MnuDroiteHorizClick = New System.Windows.Forms.MenuItem
        Me.MnuDroitVerticalX = New System.Windows.Forms.MenuItem
        Me.MnuDroitVerticalPoint = New System.Windows.Forms.MenuItem
        Me.MnuDroitVerticalClick = New System.Windows.Forms.MenuItem
        Me.MnuDroitePointAngle = New System.Windows.Forms.MenuItem
        Me.MnuDroiteParallèle = New System.Windows.Forms.MenuItem
        Me.MnuDroitePerpendiculaire = New System.Windows.Forms.MenuItem
        Me.MnuDroiteBisectrice = New System.Windows.Forms.MenuItem
        Me.MnuDroiteMédiatrice = New System.Windows.Forms.MenuItem
        Me.MnuDroiteTangente = New System.Windows.Forms.MenuItem
        Me.BoutonCercle = New System.Windows.Forms.ToolBarButton
        Me.MenuCercle = New System.Windows.Forms.ContextMenu
        Me.MnuCercleRepérage = New System.Windows.Forms.MenuItem
        Me.MnuCercleCentreRayon = New System.Windows.Forms.MenuItem
        Me.MnuCercleCentreClick = New System.Windows.Forms.MenuItem
        Me.MnuCercleConcentrique = New System.Windows.Forms.MenuItem
        Me.MnuCercle3points = New System.Windows.Forms.MenuItem
        Me.MnuCercleTgDC = New System.Windows.Forms.MenuItem
        Me.MnuCercleTg2DR = New System.Windows.Forms.MenuItem
        Me.MnuCercleTg3D = New System.Windows.Forms.MenuItem
        Me.MnuCercleTgCC = New System.Windows.Forms.MenuItem
        Me.MnuCercleTg2CR = New System.Windows.Forms.MenuItem
        Me.BoutonEllipse = New System.Windows.Forms.ToolBarButton
        Me.BoutonCourbe = New System.Windows.Forms.ToolBarButton
        Me.Séparateur = New System.Windows.Forms.ToolBarButton
        Me.BoutonCote = New System.Windows.Forms.ToolBarButton
        Me.BoutonTexte = New System.Windows.Forms.ToolBarButton
        Me.MenuTrait = New System.Windows.Forms.ContextMenu
        Me.MnuContinu = New System.Windows.Forms.MenuItem
        Me.MnuPointillé = New System.Windows.Forms.MenuItem
        Me.MnuMixte = New System.Windows.Forms.MenuItem
        Me.MnuFictif = New System.Windows.Forms.MenuItem
        Me.MnuCrayon = New System.Windows.Forms.MenuItem
        Me.BarreEtat = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.StatusBarPanel2 = New System.Windows.Forms.StatusBarPanel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Marge = New System.Windows.Forms.ToolBar
        Me.BoutonLimiter = New System.Windows.Forms.ToolBarButton
        Me.BoutonAjuster = New System.Windows.Forms.ToolBarButton
        Me.BoutonRaccorder = New System.Windows.Forms.ToolBarButton
        Me.Séparateur1 = New System.Windows.Forms.ToolBarButton
        Me.BoutonTranslation = New System.Windows.Forms.ToolBarButton
        Me.BoutonRotation = New System.Windows.Forms.ToolBarButton
        Me.BoutonSymétrie = New System.Windows.Forms.ToolBarButton
        Me.Séparateur2 = New System.Windows.Forms.ToolBarButton
        Me.BoutonTrait = New System.Windows.Forms.ToolBarButton
        Me.BoutonHachure = New System.Windows.Forms.ToolBarButton
        Me.Séparateur3 = New System.Windows.Forms.ToolBarButton
        Me.BoutonEffacer = New System.Windows.Forms.ToolBarButton
        Me.BoutonAnnuler = New System.Windows.Forms.ToolBarButton
        Me.Séparateur4 = New System.Windows.Forms.ToolBarButton
        Me.BoutonImprimer = New System.Windows.Forms.ToolBarButton
        Me.Séparateur5 = New System.Windows.Forms.ToolBarButton
        Me.BoutonDécoder = New System.Windows.Forms.ToolBarButton
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.MenuEffacer = New System.Windows.Forms.ContextMenu
        Me.MnuEffacerTout = New System.Windows.Forms.MenuItem
        Me.MnuEffacerPoint = New System.Windows.Forms.MenuItem
        Me.MnuEffacerDroite = New System.Windows.Forms.MenuItem
        Me.MnuEffacerCercle = New System.Windows.Forms.MenuItem
        Me.MnuEffacerEllipse = New System.Windows.Forms.MenuItem
        Me.MnuEffacerCourbe = New System.Windows.Forms.MenuItem
        Me.MnuEffacerCotes = New System.Windows.Forms.MenuItem
        Me.MnuSupPoints = New System.Windows.Forms.MenuItem
        Me.MnuSupDroites = New System.Windows.Forms.MenuItem
        Me.MnuSupCercles = New System.Windows.Forms.MenuItem
        Me.MnuSupEllipses = New System.Windows.Forms.MenuItem
        Me.MnuSupCourbes = New System.Windows.Forms.MenuItem
        Me.MnuSupCotes = New System.Windows.Forms.MenuItem
        Me.MenuTransforme = New System.Windows.Forms.ContextMenu
        Me.MnuSansCopie = New System.Windows.Forms.MenuItem
        Me.MnuAvecCopie = New System.Windows.Forms.MenuItem
        Me.Loupe1 = New Loupe
        Me.MenuEllipse = New System.Windows.Forms.ContextMenu
        Me.MnuEllipseRepérage = New System.Windows.Forms.MenuItem
        Me.MnuEllipseACAR = New System.Windows.Forms.MenuItem
        Me.MnuGrandAxe = New System.Windows.Forms.MenuItem
        Me.MnuEllipseConcentrique = New System.Windows.Forms.MenuItem
        Me.MenuCourbe = New System.Windows.Forms.ContextMenu
        Me.MnuCourbeRepérage = New System.Windows.Forms.MenuItem
        Me.MnuCourbeLieu = New System.Windows.Forms.MenuItem
        Me.MnuCourbeParallèle = New System.Windows.Forms.MenuItem
        Me.MenuText = New System.Windows.Forms.ContextMenu
        Me.MnuTexteTitre = New System.Windows.Forms.MenuItem
        Me.MnuTexteNormal = New System.Windows.Forms.MenuItem
        Me.MnuTextePetit = New System.Windows.Forms.MenuItem
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(16, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(376, 216)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAffichage, Me.MnuOptions, Me.MenuItem2, Me.MnuFichier})
        '
        'MnuAffichage
        '
        Me.MnuAffichage.Index = 0
        Me.MnuAffichage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAffichageBarreOutils, Me.MnuAffichageBarreEtat, Me.MnuAffichageProgression})
        Me.MnuAffichage.MergeOrder = 1
        Me.MnuAffichage.Text = "Affichage"
        Me.MnuAffichage.Visible = False
        '
        'MnuAffichageBarreOutils
        '
        Me.MnuAffichageBarreOutils.Index = 0
        Me.MnuAffichageBarreOutils.Text = "Barre d'outils"
        '
        'MnuAffichageBarreEtat
        '
        Me.MnuAffichageBarreEtat.Index = 1
        Me.MnuAffichageBarreEtat.Text = "Barre d'état"
        '
        'MnuAffichageProgression
        '
        Me.MnuAffichageProgression.Index = 2
        Me.MnuAffichageProgression.Text = "Barre de progression"
        '
        'MnuOptions
        '
        Me.MnuOptions.Index = 1
        Me.MnuOptions.MergeOrder = 2
        Me.MnuOptions.Text = "Options"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.MdiList = True
        Me.MenuItem2.MergeOrder = 3
        Me.MenuItem2.Text = "Fenêtre"
        '
        'MnuFichier
        '
        Me.MnuFichier.Index = 3
        Me.MnuFichier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFichierEnregistrer})
        Me.MnuFichier.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.MnuFichier.Text = "Fichier"
        '
        'MnuFichierEnregistrer
        '
        Me.MnuFichierEnregistrer.Index = 0
        Me.MnuFichierEnregistrer.MergeOrder = 7
        Me.MnuFichierEnregistrer.Text = "Enregistrer"
        '
        'BarreOutils
        '
        Me.BarreOutils.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BarreOutils.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.BoutonPoint, Me.BoutonDroite, Me.BoutonCercle, Me.BoutonEllipse, Me.BoutonCourbe, Me.Séparateur, Me.BoutonCote, Me.BoutonTexte})
        Me.BarreOutils.ButtonSize = New System.Drawing.Size(80, 10)
        Me.BarreOutils.DropDownArrows = True
        Me.BarreOutils.Location = New System.Drawing.Point(0, 0)
        Me.BarreOutils.Name = "BarreOutils"
        Me.BarreOutils.ShowToolTips = True
        Me.BarreOutils.Size = New System.Drawing.Size(704, 30)
        Me.BarreOutils.TabIndex = 1
        Me.BarreOutils.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'BoutonPoint
        '
        Me.BoutonPoint.DropDownMenu = Me.MenuPoint
        Me.BoutonPoint.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonPoint.Tag = "Point"
        Me.BoutonPoint.Text = "Point"
        Me.BoutonPoint.ToolTipText = "Création de point"
        '
        'MenuPoint
        '
        Me.MenuPoint.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuPointRepérage, Me.MnuPointClick, Me.MnuPointXY, Me.MnuPointXclick, Me.MnuPointYclick, Me.MnuPointSurDroite, Me.MnuPointSurCercle, Me.MnuPointSurEllipse, Me.MnuPointSurCourbe, Me.MnuPointIntersect, Me.MnuPointCentre, Me.MnuPointMilieuDrt})
        '
        'MnuPointRepérage
        '
        Me.MnuPointRepérage.Checked = True
        Me.MnuPointRepérage.Index = 0
        Me.MnuPointRepérage.RadioCheck = True
        Me.MnuPointRepérage.Text = "Repérage"
        Me.MnuPointRepérage.Visible = False
        '
        'MnuPointClick
        '
        Me.MnuPointClick.Index = 1
        Me.MnuPointClick.RadioCheck = True
        Me.MnuPointClick.Text = "Pointage"
        '
        'MnuPointXY
        '
        Me.MnuPointXY.Index = 2
        Me.MnuPointXY.RadioCheck = True
        Me.MnuPointXY.Text = "X Y numériques"
        '
        'MnuPointXclick
        '
        Me.MnuPointXclick.Index = 3
        Me.MnuPointXclick.RadioCheck = True
        Me.MnuPointXclick.Text = "X numérique + Click Y"
        '
        'MnuPointYclick
        '
        Me.MnuPointYclick.Index = 4
        Me.MnuPointYclick.RadioCheck = True
        Me.MnuPointYclick.Text = "Click X + Y numérique"
        '
        'MnuPointSurDroite
        '
        Me.MnuPointSurDroite.Index = 5
        Me.MnuPointSurDroite.RadioCheck = True
        Me.MnuPointSurDroite.Text = "Sur une droite"
        '
        'MnuPointSurCercle
        '
        Me.MnuPointSurCercle.Index = 6
        Me.MnuPointSurCercle.RadioCheck = True
        Me.MnuPointSurCercle.Text = "Sur un cercle"
        '
        'MnuPointSurEllipse
        '
        Me.MnuPointSurEllipse.Index = 7
        Me.MnuPointSurEllipse.Text = "Sur une ellipse"
        '
        'MnuPointSurCourbe
        '
        Me.MnuPointSurCourbe.Index = 8
        Me.MnuPointSurCourbe.Text = "Sur une courbe"
        '
        'MnuPointIntersect
        '
        Me.MnuPointIntersect.Index = 9
        Me.MnuPointIntersect.RadioCheck = True
        Me.MnuPointIntersect.Text = "Intersection"
        '
        'MnuPointCentre
        '
        Me.MnuPointCentre.Index = 10
        Me.MnuPointCentre.RadioCheck = True
        Me.MnuPointCentre.Text = "Centre de Cercle"
        '
        'MnuPointMilieuDrt
        '
        Me.MnuPointMilieuDrt.Index = 11
        Me.MnuPointMilieuDrt.RadioCheck = True
        Me.MnuPointMilieuDrt.Text = "Milieu de droite"
        '
        'BoutonDroite
        '
        Me.BoutonDroite.DropDownMenu = Me.MenuDroite
        Me.BoutonDroite.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonDroite.Tag = "Droite"
        Me.BoutonDroite.Text = "Droite"
        Me.BoutonDroite.ToolTipText = "Création de droite"
        '
        'MenuDroite
        '
        Me.MenuDroite.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuDroiteRepérage, Me.MnuDroite2points, Me.MnuDroitHorizY, Me.MnuDroitHorizPoint, Me.MnuDroiteHorizClick, Me.MnuDroitVerticalX, Me.MnuDroitVerticalPoint, Me.MnuDroitVerticalClick, Me.MnuDroitePointAngle, Me.MnuDroiteParallèle, Me.MnuDroitePerpendiculaire, Me.MnuDroiteBisectrice, Me.MnuDroiteMédiatrice, Me.MnuDroiteTangente})
        '
        'MnuDroiteRepérage
        '
        Me.MnuDroiteRepérage.Index = 0
        Me.MnuDroiteRepérage.RadioCheck = True
        Me.MnuDroiteRepérage.Text = "Repérage"
        Me.MnuDroiteRepérage.Visible = False
        '
        'MnuDroite2points
        '
        Me.MnuDroite2points.Checked = True
        Me.MnuDroite2points.Index = 1
        Me.MnuDroite2points.RadioCheck = True
        Me.MnuDroite2points.Text = "Deux points"
        '
        'MnuDroitHorizY
        '
        Me.MnuDroitHorizY.Index = 2
        Me.MnuDroitHorizY.RadioCheck = True
        Me.MnuDroitHorizY.Text = "Horizontale Y numérique"
        '
        'MnuDroitHorizPoint
        '
        Me.MnuDroitHorizPoint.Index = 3
        Me.MnuDroitHorizPoint.RadioCheck = True
        Me.MnuDroitHorizPoint.Text = "Horizontale / Point"
        '
        'MnuDroiteHorizClick
        '
        Me.MnuDroiteHorizClick.Index = 4
        Me.MnuDroiteHorizClick.RadioCheck = True
        Me.MnuDroiteHorizClick.Text = "Horizontale / Click"
        Me.MnuDroiteHorizClick.Visible = False
        '
        'MnuDroitVerticalX
        '
        Me.MnuDroitVerticalX.Index = 5
        Me.MnuDroitVerticalX.RadioCheck = True
        Me.MnuDroitVerticalX.Text = "Verticale X numérique"
        '
        'MnuDroitVerticalPoint
        '
        Me.MnuDroitVerticalPoint.Index = 6
        Me.MnuDroitVerticalPoint.RadioCheck = True
        Me.MnuDroitVerticalPoint.Text = "Verticale / Point"
        '
        'MnuDroitVerticalClick
        '
        Me.MnuDroitVerticalClick.Index = 7
        Me.MnuDroitVerticalClick.RadioCheck = True
        Me.MnuDroitVerticalClick.Text = "Verticale / Click"
        Me.MnuDroitVerticalClick.Visible = False
        '
        'MnuDroitePointAngle
        '
        Me.MnuDroitePointAngle.Index = 8
        Me.MnuDroitePointAngle.RadioCheck = True
        Me.MnuDroitePointAngle.Text = "Point/Angle"
        '
        'MnuDroiteParallèle
        '
        Me.MnuDroiteParallèle.Index = 9
        Me.MnuDroiteParallèle.RadioCheck = True
        Me.MnuDroiteParallèle.Text = "Parallèle"
        '
        'MnuDroitePerpendiculaire
        '
        Me.MnuDroitePerpendiculaire.Index = 10
        Me.MnuDroitePerpendiculaire.RadioCheck = True
        Me.MnuDroitePerpendiculaire.Text = "Perpendiculaire"
        '
        'MnuDroiteBisectrice
        '
        Me.MnuDroiteBisectrice.Index = 11
        Me.MnuDroiteBisectrice.RadioCheck = True
        Me.MnuDroiteBisectrice.Text = "Bissectrice"
        '
        'MnuDroiteMédiatrice
        '
        Me.MnuDroiteMédiatrice.Index = 12
        Me.MnuDroiteMédiatrice.RadioCheck = True
        Me.MnuDroiteMédiatrice.Text = "Médiatrice"
        '
        'MnuDroiteTangente
        '
        Me.MnuDroiteTangente.Index = 13
        Me.MnuDroiteTangente.RadioCheck = True
        Me.MnuDroiteTangente.Text = "Tangente"
        '
        'BoutonCercle
        '
        Me.BoutonCercle.DropDownMenu = Me.MenuCercle
        Me.BoutonCercle.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonCercle.Tag = "Cercle"
        Me.BoutonCercle.Text = "Cercle"
        Me.BoutonCercle.ToolTipText = "Création de cercle"
        '
        'MenuCercle
        '
        Me.MenuCercle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCercleRepérage, Me.MnuCercleCentreRayon, Me.MnuCercleCentreClick, Me.MnuCercleConcentrique, Me.MnuCercle3points, Me.MnuCercleTgDC, Me.MnuCercleTg2DR, Me.MnuCercleTg3D, Me.MnuCercleTgCC, Me.MnuCercleTg2CR})
        '
        'MnuCercleRepérage
        '
        Me.MnuCercleRepérage.Index = 0
        Me.MnuCercleRepérage.RadioCheck = True
        Me.MnuCercleRepérage.Text = "Repérage"
        Me.MnuCercleRepérage.Visible = False
        '
        'MnuCercleCentreRayon
        '
        Me.MnuCercleCentreRayon.Index = 1
        Me.MnuCercleCentreRayon.RadioCheck = True
        Me.MnuCercleCentreRayon.Text = "Centre + Rayon"
        '
        'MnuCercleCentreClick
        '
        Me.MnuCercleCentreClick.Checked = True
        Me.MnuCercleCentreClick.Index = 2
        Me.MnuCercleCentreClick.RadioCheck = True
        Me.MnuCercleCentreClick.Text = "Centre + Point"
        '
        'MnuCercleConcentrique
        '
        Me.MnuCercleConcentrique.Index = 3
        Me.MnuCercleConcentrique.Text = "Concentrique"
        '
        'MnuCercle3points
        '
        Me.MnuCercle3points.Index = 4
        Me.MnuCercle3points.RadioCheck = True
        Me.MnuCercle3points.Text = "3 points"
        '
        'MnuCercleTgDC
        '
        Me.MnuCercleTgDC.Index = 5
        Me.MnuCercleTgDC.RadioCheck = True
        Me.MnuCercleTgDC.Text = "Tangent Droite + Centre"
        '
        'MnuCercleTg2DR
        '
        Me.MnuCercleTg2DR.Index = 6
        Me.MnuCercleTg2DR.RadioCheck = True
        Me.MnuCercleTg2DR.Text = "Tangent 2 Droites + Rayon"
        '
        'MnuCercleTg3D
        '
        Me.MnuCercleTg3D.Index = 7
        Me.MnuCercleTg3D.RadioCheck = True
        Me.MnuCercleTg3D.Text = "Tangent 3 Droites"
        '
        'MnuCercleTgCC
        '
        Me.MnuCercleTgCC.Index = 8
        Me.MnuCercleTgCC.RadioCheck = True
        Me.MnuCercleTgCC.Text = "Tangent Cercle + Centre"
        '
        'MnuCercleTg2CR
        '
        Me.MnuCercleTg2CR.Index = 9
        Me.MnuCercleTg2CR.RadioCheck = True
        Me.MnuCercleTg2CR.Text = "Tangent 2 Cercles + Rayon"
        '
        'BoutonEllipse
        '
        Me.BoutonEllipse.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonEllipse.Tag = "Ellipse"
        Me.BoutonEllipse.Text = "Ellipse"
        Me.BoutonEllipse.ToolTipText = "Création d' ellipse"
        '
        'BoutonCourbe
        '
        Me.BoutonCourbe.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonCourbe.Tag = "Courbe"
        Me.BoutonCourbe.Text = "Courbe"
        Me.BoutonCourbe.ToolTipText = "Création de courbe "
        '
        'Séparateur
        '
        Me.Séparateur.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BoutonCote
        '
        Me.BoutonCote.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonCote.Tag = "Cote"
        Me.BoutonCote.Text = "Cote"
        Me.BoutonCote.ToolTipText = "Cotation: Distance, Angle, Rayon, Diamètre"
        '
        'BoutonTexte
        '
        Me.BoutonTexte.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonTexte.Tag = "Texte"
        Me.BoutonTexte.Text = "Texte"
        Me.BoutonTexte.ToolTipText = "Ajouter du texte"
        '
        'MenuTrait
        '
        Me.MenuTrait.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuContinu, Me.MnuPointillé, Me.MnuMixte, Me.MnuFictif, Me.MnuCrayon})
        '
        'MnuContinu
        '
        Me.MnuContinu.Index = 0
        Me.MnuContinu.RadioCheck = True
        Me.MnuContinu.Text = "Fort"
        '
        'MnuPointillé
        '
        Me.MnuPointillé.Index = 1
        Me.MnuPointillé.RadioCheck = True
        Me.MnuPointillé.Text = "Pointillé"
        '
        'MnuMixte
        '
        Me.MnuMixte.Index = 2
        Me.MnuMixte.RadioCheck = True
        Me.MnuMixte.Text = "Mixte"
        '
        'MnuFictif
        '
        Me.MnuFictif.Checked = True
        Me.MnuFictif.Index = 3
        Me.MnuFictif.RadioCheck = True
        Me.MnuFictif.Text = "Fictif"
        '
        'MnuCrayon
        '
        Me.MnuCrayon.Index = 4
        Me.MnuCrayon.RadioCheck = True
        Me.MnuCrayon.Text = "Crayon"
        '
        'BarreEtat
        '
        Me.BarreEtat.Location = New System.Drawing.Point(0, 334)
        Me.BarreEtat.Name = "BarreEtat"
        Me.BarreEtat.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1, Me.StatusBarPanel2})
        Me.BarreEtat.ShowPanels = True
        Me.BarreEtat.Size = New System.Drawing.Size(704, 22)
        Me.BarreEtat.SizingGrip = False
        Me.BarreEtat.TabIndex = 4
        Me.BarreEtat.Text = "ETAT"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.StatusBarPanel1.Width = 10
        '
        'StatusBarPanel2
        '
        Me.StatusBarPanel2.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.StatusBarPanel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel2.Width = 694
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(0, 314)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(704, 20)
        Me.TextBox1.TabIndex = 5
        Me.TextBox1.Text = ""
        '
        'Marge
        '
        Me.Marge.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Marge.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.BoutonLimiter, Me.BoutonAjuster, Me.BoutonRaccorder, Me.Séparateur1, Me.BoutonTranslation, Me.BoutonRotation, Me.BoutonSymétrie, Me.Séparateur2, Me.BoutonTrait, Me.BoutonHachure, Me.Séparateur3, Me.BoutonEffacer, Me.BoutonAnnuler, Me.Séparateur4, Me.BoutonImprimer, Me.Séparateur5, Me.BoutonDécoder})
        Me.Marge.ButtonSize = New System.Drawing.Size(80, 22)
        Me.Marge.Dock = System.Windows.Forms.DockStyle.Right
        Me.Marge.DropDownArrows = True
        Me.Marge.Location = New System.Drawing.Point(617, 30)
        Me.Marge.Name = "Marge"
        Me.Marge.ShowToolTips = True
        Me.Marge.Size = New System.Drawing.Size(87, 284)
        Me.Marge.TabIndex = 6
        Me.Marge.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        '
        'BoutonLimiter
        '
        Me.BoutonLimiter.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonLimiter.Tag = "Limiter"
        Me.BoutonLimiter.Text = "Limiter"
        Me.BoutonLimiter.ToolTipText = "Modifier les limites d'un élément par un autre"
        '
        'BoutonAjuster
        '
        Me.BoutonAjuster.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonAjuster.Tag = "Ajuster"
        Me.BoutonAjuster.Text = "Ajuster"
        Me.BoutonAjuster.ToolTipText = "Ajuste 2 éléments (droites ou cercles)"
        Me.BoutonAjuster.Visible = False
        '
        'BoutonRaccorder
        '
        Me.BoutonRaccorder.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonRaccorder.Tag = "Raccorder"
        Me.BoutonRaccorder.Text = "Raccorder"
        Me.BoutonRaccorder.ToolTipText = "Raccorde 2 droites par un congé"
        '
        'Séparateur1
        '
        Me.Séparateur1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BoutonTranslation
        '
        Me.BoutonTranslation.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonTranslation.Tag = "Translation"
        Me.BoutonTranslation.Text = "Translation"
        Me.BoutonTranslation.ToolTipText = "Translater avec ou sans copie"
        '
        'BoutonRotation
        '
        Me.BoutonRotation.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonRotation.Tag = "Rotation"
        Me.BoutonRotation.Text = "Rotation"
        Me.BoutonRotation.ToolTipText = "Tourner d' un angle, autour d' un point"
        '
        'BoutonSymétrie
        '
        Me.BoutonSymétrie.Enabled = False
        Me.BoutonSymétrie.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonSymétrie.Tag = "Symétrie"
        Me.BoutonSymétrie.Text = "Symétrie"
        Me.BoutonSymétrie.Visible = False
        '
        'Séparateur2
        '
        Me.Séparateur2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BoutonTrait
        '
        Me.BoutonTrait.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonTrait.Tag = "Trait"
        Me.BoutonTrait.Text = "Trait"
        Me.BoutonTrait.ToolTipText = "Nature de trait fort, pointillé,  mixte..."
        '
        'BoutonHachure
        '
        Me.BoutonHachure.Enabled = False
        Me.BoutonHachure.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonHachure.Tag = "Hachures"
        Me.BoutonHachure.Text = "Hachures"
        Me.BoutonHachure.Visible = False
        '
        'Séparateur3
        '
        Me.Séparateur3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BoutonEffacer
        '
        Me.BoutonEffacer.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonEffacer.Tag = "Effacer"
        Me.BoutonEffacer.Text = "Effacer"
        Me.BoutonEffacer.ToolTipText = "Supprime un élément"
        '
        'BoutonAnnuler
        '
        Me.BoutonAnnuler.Tag = "Annuler"
        Me.BoutonAnnuler.Text = "Annuler"
        Me.BoutonAnnuler.ToolTipText = "Revient au plan précédent la dernière modification"
        '
        'Séparateur4
        '
        Me.Séparateur4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BoutonImprimer
        '
        Me.BoutonImprimer.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonImprimer.Tag = "Imprimer"
        Me.BoutonImprimer.Text = "Imprimer"
        Me.BoutonImprimer.ToolTipText = "Envoie le dessin à l'imprimante"
        '
        'Séparateur5
        '
        Me.Séparateur5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'BoutonDécoder
        '
        Me.BoutonDécoder.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.BoutonDécoder.Tag = "Décoder"
        Me.BoutonDécoder.Text = "Décoder"
        Me.BoutonDécoder.Visible = False
        '
        'MenuEffacer
        '
        Me.MenuEffacer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuEffacerTout, Me.MnuEffacerPoint, Me.MnuEffacerDroite, Me.MnuEffacerCercle, Me.MnuEffacerEllipse, Me.MnuEffacerCourbe, Me.MnuEffacerCotes, Me.MnuSupPoints, Me.MnuSupDroites, Me.MnuSupCercles, Me.MnuSupEllipses, Me.MnuSupCourbes, Me.MnuSupCotes})
        '
        'MnuEffacerTout
        '
        Me.MnuEffacerTout.Checked = True
        Me.MnuEffacerTout.Index = 0
        Me.MnuEffacerTout.RadioCheck = True
        Me.MnuEffacerTout.Text = "Effaccer tout ce qui sera sélectionné"
        '
        'MnuEffacerPoint
        '
        Me.MnuEffacerPoint.Index = 1
        Me.MnuEffacerPoint.RadioCheck = True
        Me.MnuEffacerPoint.Text = "Ne sélectionner que les points"
        '
        'MnuEffacerDroite
        '
        Me.MnuEffacerDroite.Index = 2
        Me.MnuEffacerDroite.RadioCheck = True
        Me.MnuEffacerDroite.Text = "Ne sélectionner que les droites"
        '
        'MnuEffacerCercle
        '
        Me.MnuEffacerCercle.Index = 3
        Me.MnuEffacerCercle.RadioCheck = True
        Me.MnuEffacerCercle.Text = "Ne sélectionner que les cercles"
        '
        'MnuEffacerEllipse
        '
        Me.MnuEffacerEllipse.Index = 4
        Me.MnuEffacerEllipse.Text = "Ne sélectionner que les ellipses"
        '
        'MnuEffacerCourbe
        '
        Me.MnuEffacerCourbe.Index = 5
        Me.MnuEffacerCourbe.Text = "Ne sélectionner que les courbes"
        '
        'MnuEffacerCotes
        '
        Me.MnuEffacerCotes.Index = 6
        Me.MnuEffacerCotes.Text = "Ne sélectionner que les cotes"
        '
        'MnuSupPoints
        '
        Me.MnuSupPoints.Index = 7
        Me.MnuSupPoints.Text = "Effacer tous les points"
        '
        'MnuSupDroites
        '
        Me.MnuSupDroites.Index = 8
        Me.MnuSupDroites.Text = "Effacer toutes les droites"
        '
        'MnuSupCercles
        '
        Me.MnuSupCercles.Index = 9
        Me.MnuSupCercles.Text = "Effacer tous les cercles"
        '
        'MnuSupEllipses
        '
        Me.MnuSupEllipses.Index = 10
        Me.MnuSupEllipses.Text = "Effacer toutes les ellipses"
        '
        'MnuSupCourbes
        '
        Me.MnuSupCourbes.Index = 11
        Me.MnuSupCourbes.Text = "Effacer toutes les courbes"
        '
        'MnuSupCotes
        '
        Me.MnuSupCotes.Index = 12
        Me.MnuSupCotes.Text = "Effacer toutes les cotes"
        '
        'MenuTransforme
        '
        Me.MenuTransforme.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuSansCopie, Me.MnuAvecCopie})
        '
        'MnuSansCopie
        '
        Me.MnuSansCopie.Checked = True
        Me.MnuSansCopie.Index = 0
        Me.MnuSansCopie.Text = "Sans copie"
        '
        'MnuAvecCopie
        '
        Me.MnuAvecCopie.Index = 1
        Me.MnuAvecCopie.Text = "Avec Copie"
        '
        'Loupe1
        '
        Me.Loupe1.BackColor = System.Drawing.Color.White
        Me.Loupe1.Location = New System.Drawing.Point(408, 64)
        Me.Loupe1.Name = "Loupe1"
        Me.Loupe1.Size = New System.Drawing.Size(200, 200)
        Me.Loupe1.TabIndex = 7
        Me.Loupe1.Visible = False
        '
        'MenuEllipse
        '
        Me.MenuEllipse.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuEllipseRepérage, Me.MnuEllipseACAR, Me.MnuGrandAxe, Me.MnuEllipseConcentrique})
        '
        'MnuEllipseRepérage
        '
        Me.MnuEllipseRepérage.Index = 0
        Me.MnuEllipseRepérage.RadioCheck = True
        Me.MnuEllipseRepérage.Text = "Repérage"
        Me.MnuEllipseRepérage.Visible = False
        '
        'MnuEllipseACAR
        '
        Me.MnuEllipseACAR.Checked = True
        Me.MnuEllipseACAR.Index = 1
        Me.MnuEllipseACAR.RadioCheck = True
        Me.MnuEllipseACAR.Text = "Axe Centre Angle Rayon"
        '
        'MnuGrandAxe
        '
        Me.MnuGrandAxe.Index = 2
        Me.MnuGrandAxe.RadioCheck = True
        Me.MnuGrandAxe.Text = "Grand axe + Rayon"
        '
        'MnuEllipseConcentrique
        '
        Me.MnuEllipseConcentrique.Index = 3
        Me.MnuEllipseConcentrique.RadioCheck = True
        Me.MnuEllipseConcentrique.Text = "Concentrique"
        '
        'MenuCourbe
        '
        Me.MenuCourbe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCourbeRepérage, Me.MnuCourbeLieu, Me.MnuCourbeParallèle})
        '
        'MnuCourbeRepérage
        '
        Me.MnuCourbeRepérage.Index = 0
        Me.MnuCourbeRepérage.RadioCheck = True
        Me.MnuCourbeRepérage.Text = "Repérage"
        Me.MnuCourbeRepérage.Visible = False
        '
        'MnuCourbeLieu
        '
        Me.MnuCourbeLieu.Checked = True
        Me.MnuCourbeLieu.Index = 1
        Me.MnuCourbeLieu.RadioCheck = True
        Me.MnuCourbeLieu.Text = "Lieu de points"
        '
        'MnuCourbeParallèle
        '
        Me.MnuCourbeParallèle.Index = 2
        Me.MnuCourbeParallèle.RadioCheck = True
        Me.MnuCourbeParallèle.Text = "Parallèle"
        '
        'MenuText
        '
        Me.MenuText.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuTexteTitre, Me.MnuTexteNormal, Me.MnuTextePetit})
        '
        'MnuTexteTitre
        '
        Me.MnuTexteTitre.Index = 0
        Me.MnuTexteTitre.Text = "Titre"
        '
        'MnuTexteNormal
        '
        Me.MnuTexteNormal.Index = 1
        Me.MnuTexteNormal.Text = "Normal"
        '
        'MnuTextePetit
        '
        Me.MnuTextePetit.Index = 2
        Me.MnuTextePetit.Text = "Petit"
        '
        'FeuilleDessin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(704, 356)
        Me.Controls.Add(Me.Loupe1)
        Me.Controls.Add(Me.Marge)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.BarreEtat)
        Me.Controls.Add(Me.BarreOutils)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "FeuilleDessin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBarPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
