' Holds the state of the main drawing form: the WinForms controls it owns, plus the drawing
' settings and geometric objects its code works on. The constructor builds the controls through
' InitializeComponent, and Dispose releases the component container before the base form's
' cleanup. Colours, sizes, scale, zoom, offsets and the interaction flags begin at fixed defaults,
' and numeric fields without an initializer start at zero. The Public collections, Graphique,
' GraphLoupe, Echelle and the file path strings can be read and changed by other code, so this
' form's state is not private to it.
Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Imports DESSIN.ModuleGéométrie

''' <summary>
''' Feuille de dessin principale
''' </summary>
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

    ''' <summary>
    ''' The base Form constructor runs first, then InitializeComponent. Every field initializer
    ''' below, including the new Collections and the decoder form, runs between those two steps.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Cet appel est nécessaire au Concepteur Windows Form.
        InitializeComponent()

    End Sub

    'La méthode substituée Dispose du formulaire pour nettoyer la liste des composants.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The flag is True only when disposal is explicit, so managed components are released only
        ' then and not during finalization.
        If disposing Then
            ' The container can be Nothing, and this test keeps disposal from throwing in that
            ' case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call sits outside both tests, so the form's own resources are released on every
        ' call, whatever the flag.
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events with Handles clauses. Assigning a new
    ''' object to one of these fields moves the bound handlers to the new object.
    ''' </summary>
    Friend WithEvents MnuAffichageBarreEtat As System.Windows.Forms.MenuItem
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents MenuText As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuTextePetit As System.Windows.Forms.MenuItem
    Friend WithEvents MnuTexteNormal As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleRepérage As System.Windows.Forms.MenuItem
    Friend WithEvents BarreOutils As System.Windows.Forms.ToolBar
    Friend WithEvents MnuTexteTitre As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointRepérage As System.Windows.Forms.MenuItem
    Friend WithEvents BarreEtat As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents BoutonAjuster As System.Windows.Forms.ToolBarButton
    Friend WithEvents StatusBarPanel2 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents BoutonTrait As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuPointCentre As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroitePerpendiculaire As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteBisectrice As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonTexte As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuAffichage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAffichageBarreOutils As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteParallèle As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonCote As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuAffichageProgression As System.Windows.Forms.MenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MnuDroitePointAngle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuSupCourbes As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroite2points As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointSurDroite As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerCourbe As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointClick As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointIntersect As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTg2CR As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointSurCourbe As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTgCC As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointSurCercle As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTg3D As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointSurEllipse As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTg2DR As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonLimiter As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuCourbeRepérage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCercleTgDC As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonRaccorder As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuCercle3points As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeParallèle As System.Windows.Forms.MenuItem
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents MnuCercleCentreRayon As System.Windows.Forms.MenuItem
    Friend WithEvents MnuPointMilieuDrt As System.Windows.Forms.MenuItem
    Friend WithEvents MnuCourbeLieu As System.Windows.Forms.MenuItem
    Friend WithEvents MenuCercle As System.Windows.Forms.ContextMenu
    Friend WithEvents Séparateur1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonTranslation As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuCourbe As System.Windows.Forms.ContextMenu
    Friend WithEvents BoutonRotation As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuDroitVerticalClick As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonSymétrie As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuEllipseConcentrique As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuDroitVerticalPoint As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteMédiatrice As System.Windows.Forms.MenuItem
    Friend WithEvents MnuGrandAxe As System.Windows.Forms.MenuItem
    Friend WithEvents Séparateur3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonImprimer As System.Windows.Forms.ToolBarButton
    Friend WithEvents Marge As System.Windows.Forms.ToolBar
    Friend WithEvents MnuSupEllipses As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonHachure As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuDroitVerticalX As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteHorizClick As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEffacerEllipse As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonEffacer As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonAnnuler As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuCercleCentreClick As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEllipseACAR As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichierEnregistrer As System.Windows.Forms.MenuItem
    Friend WithEvents MnuFichier As System.Windows.Forms.MenuItem
    Friend WithEvents MnuEllipseRepérage As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroitHorizPoint As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroiteTangente As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEllipse As System.Windows.Forms.ContextMenu
    Friend WithEvents MnuCercleConcentrique As System.Windows.Forms.MenuItem
    Friend WithEvents MnuDroitHorizY As System.Windows.Forms.MenuItem
    Friend WithEvents BoutonCourbe As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuDroite As System.Windows.Forms.ContextMenu
    Friend WithEvents BoutonCercle As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonEllipse As System.Windows.Forms.ToolBarButton
    Friend WithEvents Séparateur4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents BoutonDroite As System.Windows.Forms.ToolBarButton
    Friend WithEvents MnuPointYclick As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The type Loupe comes from outside the Windows Forms namespace, yet it is declared WithEvents
    ''' like the standard controls.
    ''' </summary>
    Friend WithEvents Loupe1 As Loupe
    Friend WithEvents MnuSupCotes As MenuItem
    Friend WithEvents MnuEffacerCotes As MenuItem
    Friend WithEvents MnuSansCopie As MenuItem
    Friend WithEvents MnuAvecCopie As MenuItem
    Friend WithEvents MnuPointXclick As MenuItem
    Friend WithEvents MenuTransforme As ContextMenu
    Friend WithEvents MnuCrayon As MenuItem
    Friend WithEvents MnuFictif As MenuItem
    Friend WithEvents MenuEffacer As ContextMenu
    Friend WithEvents MnuMixte As MenuItem
    Friend WithEvents MnuPointXY As MenuItem
    Friend WithEvents MnuPointillé As MenuItem
    Friend WithEvents MenuPoint As ContextMenu
    Friend WithEvents MnuContinu As MenuItem
    Friend WithEvents MnuEffacerTout As MenuItem
    Friend WithEvents BoutonPoint As ToolBarButton
    Friend WithEvents MenuTrait As ContextMenu
    Friend WithEvents MnuEffacerPoint As MenuItem
    Friend WithEvents MainMenu1 As MainMenu
    Friend WithEvents MnuDroiteRepérage As MenuItem
    Friend WithEvents Séparateur As ToolBarButton
    Friend WithEvents MnuEffacerDroite As MenuItem
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents MnuEffacerCercle As MenuItem
    Friend WithEvents MnuOptions As MenuItem
    Friend WithEvents MnuSupPoints As MenuItem
    Friend WithEvents MnuSupDroites As MenuItem
    Friend WithEvents MnuSupCercles As MenuItem
    Friend WithEvents Séparateur5 As ToolBarButton
    Friend WithEvents BoutonDécoder As ToolBarButton

#End Region

    ''' <summary>
    ''' The three path strings are Public and stay Nothing until some code assigns them.
    ''' </summary>
    Public Fichier, Racine, Chemin As String
    ''' <summary>
    ''' The paper, line and selection colours default to white, black and red.
    ''' </summary>
    Private CouleurPapier As Color = Color.White
    Private CouleurTraits As Color = Color.Black
    Private CouleurSélect As Color = Color.Red
    Private TailleDesPoints As Integer = 1
    ''' <summary>
    ''' Declared as Byte, so any arrow size must stay between 0 and 255, or the assignment
    ''' overflows.
    ''' </summary>
    Private TailleDesFlèches As Byte = 4
    ''' <summary>
    ''' A new Font is created for every form, and it holds a GDI handle.
    ''' </summary>
    Private Police As Font = New Font("Arial", 12)
    ''' <summary>
    ''' Echelle is Public and stays 0 until set. Dividing a Double by it before then gives Infinity
    ''' or NaN, not an exception.
    ''' </summary>
    Public Echelle As Double
    Private Espace As Double
    Private FacteurEcran As Double
    Private FacteurEpais As Double
    ''' <summary>
    ''' Zoom starts at 2. DécalX and DécalY have no initializer, so they start at 0.
    ''' </summary>
    Private Zoom As Double = 2
    Private DécalX, DécalY As Double
    Private Cartouche As Boolean = True
    ''' <summary>
    ''' Opaque light grey, with all three channels at 220.
    ''' </summary>
    Private CouleurCrayon As Color = Color.FromArgb(220, 220, 220)
    Private CouleurEncre As Color = Color.Black
    ''' <summary>
    ''' The array is Nothing until it is allocated, so reading Style before that needs a check.
    ''' </summary>
    Private Style() As Single
    Private Largeur As Single = 1
    Private TailleTexte As Single = 1
    ''' <summary>
    ''' Both Graphics references are Public and remain Nothing until assigned.
    ''' </summary>
    Public Graphique, GraphLoupe As Graphics
    Private Pclick As Po1
    ''' <summary>
    ''' The pointer-state flags Pointage, Annulation, Shift and Mobiloup all start False.
    ''' </summary>
    Private Pointage As Boolean = False
    Private Annulation As Boolean = False
    Private Shift As Boolean = False
    Private Mobiloup As Boolean = False
    ''' <summary>
    ''' The current and previous mode strings are Nothing until the first assignment.
    ''' </summary>
    Private Mode, OldMode As String
    Private Centre As Po1
    ''' <summary>
    ''' Default values are 45 for the angle and 10 for the radius.
    ''' </summary>
    Private Angle As Double = 45
    Private Rayon As Double = 10
    Private Translat As Vecteur
    ''' <summary>
    ''' These are Visual Basic Collection objects, so indexing is 1-based and adding a duplicate key
    ''' raises an exception. Each form gets its own empty set when it is built.
    ''' </summary>
    Public Points As New Collection
    Public Droites As New Collection
    Public Cercles As New Collection
    Public Cotes As New Collection
    Public Ellipses As New Collection
    Public Courbes As New Collection
    Public Textes As New Collection
    Public Plans As New Collection
    ''' <summary>
    ''' These scratch fields (Abscisse, Ordonnée, Distance, Point1 to Point3, Droite1 to Droite3 and
    ''' the single references that follow) are shared by all of the form's methods.
    ''' </summary>
    Private Abscisse, Ordonnée, Distance As Double
    Private Point1, Point2, Point3 As Po1
    Private Droite1, Droite2, Droite3 As Droite
    Private Cercle1 As Cercle
    Private Ellipse1 As Ellipse
    Private Courbe1 As Courbe
    Private Cote1 As Cote
    Private Texte1 As Texte
    Private Rep1, Rep2, Rep3 As ObjetRepéré
    ''' <summary>
    ''' Unlike the object collections above, Lieu is private to the form.
    ''' </summary>
    Private Lieu As New Collection
    ''' <summary>
    ''' Validation starts False.
    ''' </summary>
    Private Validation As Boolean = False
    ''' <summary>
    ''' A FeuilleDécodeur is built once with each FeuilleDessin, during field initialization, and
    ''' the reference is Public.
    ''' </summary>
    Public Fdcd As New FeuilleDécodeur

#Region "CONSTANTES"
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so an unqualified Pi inside this class means this
    ''' constant and not the imported Math.PI. Its value agrees with Math.PI to 14 decimal places.
    ''' </summary>
    Private Const Pi As Double = 3.14159265358979
#End Region

End Class
