' Handles form start-up and the user's choice of tool from context menus and toolbars, then turns
' a mouse click into a point. FeuilleDessin_Load fixes the mm-to-pixel scale, the drawing surface
' and the help file, so the rest of the form relies on it having run. Each menu handler checks its
' item alone among its siblings with Exclusive, and most also call Prépare and set a help keyword.
' DefPoint later reads which item of MenuPoint is checked through Méthode and builds Point1 from
' Pclick, TextBox1 or a located entity. A toolbar click records the new Mode and clears every
' stored selection.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic.Compatibility
Imports DESSIN.ModuleGéométrie
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Partial Public Class FeuilleDessin
	Inherits System.Windows.Forms.Form

#Region " Initialisations "
	''' <summary>
	''' Sets the shared drawing state, which later code that converts between millimetres and pixels
	''' or draws on the sheet depends on.
	''' </summary>
	Private Sub FeuilleDessin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' A numeric Espace still at zero means no sheet width was given, so a width of 297 mm is
		' assumed.
		If Espace = Nothing Then Espace = 297
		PictureBox1.BackColor = CouleurPapier
		' The Graphics object is created once here, so later drawing goes through this one field
		' rather than a fresh one each time.
		Graphique = PictureBox1.CreateGraphics ' zone de dessin indépendante
		' 25.4 mm per inch divided by dots per inch; at 96 dpi this gives about 0.2646 mm per
		' pixel.
		FacteurEcran = 25.4 / Graphique.DpiX ' nb de mm par pixel
		FacteurEpais = 1
		' Pixels per millimetre; a 891-pixel-wide box with Espace 297 gives Echelle 3.
		Echelle = PictureBox1.Width / Espace 'echelle de conversion mm --> pixels
		' The offsets grow with Espace: at Espace 297 they are 4 and 214, and at 594 they double
		' to 8 and 428.
		DécalX = 4 * Espace / 297
		DécalY = 214 * Espace / 297
        ' A tolerance of 8 pixels expressed in millimetres, so it stays 8 pixels on screen
        ' whatever the scale; with Echelle 3 it is about 2.67 mm.
        Précision = 8 / Echelle
        GraphLoupe = Loupe1.CreateGraphics
        ' The help file is looked for in the application's folder, and the empty keyword below
        ' stays until a tool handler sets a specific one.
        HelpProvider1.HelpNamespace = VB6.GetPath() & "\micoplan.chm"
        HelpProvider1.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        HelpProvider1.SetHelpKeyword(Me, "")
    End Sub
	''' <summary>
	''' Gives a group of menu items radio-button behaviour: only the item passed in stays checked,
	''' which is what Méthode later relies on. The item must have a parent menu.
	''' </summary>
	Private Sub Exclusive(ByVal MnuItm As MenuItem)
		Dim OutilMenu As MenuItem
		' Clears every sibling first, including the item itself, so the final assignment leaves
		' exactly one check.
		For Each OutilMenu In MnuItm.Parent.MenuItems
			OutilMenu.Checked = False
		Next
		MnuItm.Checked = True
	End Sub
	''' <summary>
	''' Returns the 1-based position of the first checked item as a string, for example "3" when the
	''' third item is checked. If no item is checked the loop ends without assigning, and the result
	''' stays Nothing.
	''' </summary>
	Private Function Méthode(ByVal Mnu As ContextMenu) As String
		Dim Indice As Integer
		Dim Outil As MenuItem
		Indice = 0
		' The count runs over every item in the menu's list, so inserting or reordering items
		' shifts the codes DefPoint compares against.
		For Each Outil In Mnu.MenuItems()
			Indice += 1
			If (Outil.Checked() = True) Then
				Méthode = CStr(Indice)
				Exit For
			End If
		Next
	End Function
#End Region

#Region " Menus de création  d'objets "

	''' <summary>
	''' Like the handlers below, it makes this item the only checked one in its menu and then calls
	''' Prépare. The locating items set no help keyword, so the previous keyword stays in effect.
	''' </summary>
	Private Sub MnuPointRepérage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointRepérage.Click

		Exclusive(MnuPointRepérage)
		Prépare()
	End Sub
	''' <summary>
	''' The keyword chosen here is what the help index opens on for the current tool.
	''' </summary>
	Private Sub MnuPointClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointClick.Click
		Exclusive(MnuPointClick)
		Prépare()
		HelpProvider1.SetHelpKeyword(Me, "Pointage (création de point)")
    End Sub
	Private Sub MnuPointXY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointXY.Click
		Exclusive(MnuPointXY)
		Prépare()
		HelpProvider1.SetHelpKeyword(Me, "Numérique (création de point)")
    End Sub
	Private Sub MnuPointXclick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointXclick.Click
		Exclusive(MnuPointXclick)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Mixte (création de point)")
    End Sub
	Private Sub MnuPointYclick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointYclick.Click
		Exclusive(MnuPointYclick)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Mixte (création de point)")
    End Sub
	Private Sub MnuPointSurDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointSurDroite.Click
		Exclusive(MnuPointSurDroite)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de point sur une droite")
    End Sub
	Private Sub MnuPointSurCercle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointSurCercle.Click
		Exclusive(MnuPointSurCercle)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de point sur un cercle")
    End Sub
	Private Sub MnuPointSurEllipse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointSurEllipse.Click
		Exclusive(MnuPointSurEllipse)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de point sur une ellipse")
    End Sub
	Private Sub MnuPointSurCourbe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointSurCourbe.Click
		Exclusive(MnuPointSurCourbe)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de point sur une courbe")
    End Sub
	Private Sub MnuPointIntersect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointIntersect.Click
		Exclusive(MnuPointIntersect)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Intersection (Création de point)")
    End Sub
	Private Sub MnuPointCentre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointCentre.Click
		Exclusive(MnuPointCentre)
		Prépare()
		HelpProvider1.SetHelpKeyword(Me, "Centre de cercle")
    End Sub
	Private Sub MnuPointMilieuDrt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointMilieuDrt.Click
		Exclusive(MnuPointMilieuDrt)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Milieu (Point)")
    End Sub


	''' <summary>
	''' Same pattern for line tools: check the item, call Prépare, and set the matching help
	''' keyword.
	''' </summary>
	Private Sub MnuDroiteRepérage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteRepérage.Click
		Exclusive(MnuDroiteRepérage)
		Prépare()
    End Sub
	Private Sub MnuDroite2points_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroite2points.Click
		Exclusive(MnuDroite2points)
		Prépare()
		HelpProvider1.SetHelpKeyword(Me, "Droite")
    End Sub
	Private Sub MnuDroitHorizY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitHorizY.Click
		Exclusive(MnuDroitHorizY)
		Prépare()
		HelpProvider1.SetHelpKeyword(Me, "Horizontale")
    End Sub
	Private Sub MnuDroitHorizPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitHorizPoint.Click
		Exclusive(MnuDroitHorizPoint)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Horizontale")
    End Sub
	Private Sub MnuDroiteHorizClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteHorizClick.Click
		Exclusive(MnuDroiteHorizClick)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Horizontale")
    End Sub
	Private Sub MnuDroitVerticalX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitVerticalX.Click
		Exclusive(MnuDroitVerticalX)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Verticale")
    End Sub
	Private Sub MnuDroitVerticalPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitVerticalPoint.Click
		Exclusive(MnuDroitVerticalPoint)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Verticale")
    End Sub
	Private Sub MnuDroitVerticalClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitVerticalClick.Click
		Exclusive(MnuDroitVerticalClick)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Verticale")
    End Sub
	Private Sub MnuDroitePointAngle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitePointAngle.Click
		Exclusive(MnuDroitePointAngle)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Oblique (Droite)")
    End Sub
	Private Sub MnuDroiteParallèle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteParallèle.Click
		Exclusive(MnuDroiteParallèle)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Parallèle (Droite)")
    End Sub
	Private Sub MnuDroitePerpendiculaire_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroitePerpendiculaire.Click
		Exclusive(MnuDroitePerpendiculaire)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Perpendiculaire")
    End Sub
	Private Sub MnuDroiteBisectrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteBisectrice.Click
		Exclusive(MnuDroiteBisectrice)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Bisectrice")
    End Sub
	Private Sub MnuDroiteMédiatrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteMédiatrice.Click
		Exclusive(MnuDroiteMédiatrice)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Médiatrice")
    End Sub
	Private Sub MnuDroiteTangente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDroiteTangente.Click
		Exclusive(MnuDroiteTangente)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Tangente")
    End Sub

	''' <summary>
	''' Same pattern for circle tools.
	''' </summary>
	Private Sub MnuCercleRepérage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleRepérage.Click
		Exclusive(MnuCercleRepérage)
		Prépare()
    End Sub
	Private Sub MnuCercleCentreRayon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleCentreRayon.Click
		Exclusive(MnuCercleCentreRayon)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle CENTRE + RAYON")
    End Sub
	Private Sub MnuCercleCentreClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleCentreClick.Click
		Exclusive(MnuCercleCentreClick)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle CENTRE + POINT")
    End Sub
	Private Sub MnuCercleConcentrique_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleConcentrique.Click
		Exclusive(MnuCercleConcentrique)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle CONCENTRIQUE")
    End Sub
	Private Sub MnuCercle3points_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercle3points.Click
		Exclusive(MnuCercle3points)
		Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle TROIS POINTS")
    End Sub
	Private Sub MnuCercleTgDC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTgDC.Click
		Exclusive(MnuCercleTgDC)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle DROITE + CENTRE")
    End Sub
	Private Sub MnuCercleTg2DR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTg2DR.Click
		Exclusive(MnuCercleTg2DR)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle TANGENTE 2 DROITES + RAYON")
    End Sub
	Private Sub MnuCercleTg3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTg3D.Click
		Exclusive(MnuCercleTg3D)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle TANGENTE 3 DROITES")
    End Sub
	Private Sub MnuCercleTgCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTgCC.Click
		Exclusive(MnuCercleTgCC)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle TANGENTE CERCLE + CENTRE")
    End Sub
	Private Sub MnuCercleTg2CR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCercleTg2CR.Click
		Exclusive(MnuCercleTg2CR)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de cercle TANGENTE 2 CERCLES + RAYON")
    End Sub

	''' <summary>
	''' The erase items only change which item is checked; they call neither Prépare nor the help
	''' provider.
	''' </summary>
	Private Sub MnuEffacerTout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerTout.Click
		Exclusive(MnuEffacerTout)
    End Sub
	Private Sub MnuEffacerPoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerPoint.Click
		Exclusive(MnuEffacerPoint)
    End Sub
	Private Sub MnuEffacerDroite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerDroite.Click
		Exclusive(MnuEffacerDroite)
    End Sub
	Private Sub MnuEffacerCercle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerCercle.Click
		Exclusive(MnuEffacerCercle)
    End Sub

	Private Sub MnuEffacerEllipse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerEllipse.Click
		Exclusive(MnuEffacerEllipse)
    End Sub

	Private Sub MnuEffacerCourbe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerCourbe.Click
		Exclusive(MnuEffacerCourbe)
    End Sub
	Private Sub MnuEffacerCotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerCotes.Click
		Exclusive(MnuEffacerCotes)
    End Sub

	''' <summary>
	''' Switching tools pushes only the clicked button, across both BarreOutils and Marge, then
	''' forgets any partly built construction.
	''' </summary>
	Private Sub BarreOutils_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles BarreOutils.ButtonClick
		Dim Bouton As ToolBarButton
		' Both toolbars are cleared so that no button stays pushed in either one.
		For Each Bouton In BarreOutils.Buttons
			Bouton.Pushed = False
		Next
		For Each Bouton In Marge.Buttons
			Bouton.Pushed = False
		Next

		e.Button.Pushed = True
        ' OldMode is not overwritten while Mode is "Annuler", so repeated "Annuler" clicks keep
        ' the last real tool.
        If Not (Mode = "Annuler") Then OldMode = Mode
        ' The button's Tag is the mode name, and it also serves as the help keyword below.
        Mode = e.Button.Tag
        HelpProvider1.SetHelpKeyword(Me, Mode)
        ' On annule tous les objets mémorisés
        Point1 = Nothing
        Point2 = Nothing
        Point3 = Nothing
        Droite1 = Nothing
        Droite2 = Nothing
        Droite3 = Nothing
        Cercle1 = Nothing
        Ellipse1 = Nothing
        Courbe1 = Nothing
        ' Lieu gets a new, empty collection rather than Nothing, so code that adds to it after a
        ' tool change still has a collection to work with.
        Lieu = New Collection
        Cote1 = Nothing
        Rep1 = Nothing
        Rep2 = Nothing
        Rep3 = Nothing
        Translat = Nothing
        Centre = Nothing
        ' Prépare runs only after every selection is cleared, then both views are repainted.
        Prépare()
		PictureBox1.Refresh()
		If Loupe1.Visible Then Loupe1.Refresh()
		' Validation is reset so the new tool starts unconfirmed.
		Validation = False
	End Sub
#End Region

	''' <summary>
	''' Builds Point1 by the method checked in MenuPoint, from the click position Pclick, the value
	''' typed in TextBox1, or an entity near the click. The codes "1" to "12" are item positions
	''' returned by Méthode.
	''' </summary>
	Private Sub DefPoint()
		Dim RepèreX As ObjetRepéré
		Dim ModePoint As String
		' If no item is checked, ModePoint is Nothing, so no branch matches and Point1 keeps its
		' previous value.
		ModePoint = Méthode(MenuPoint)
		If ModePoint = "1" Then
			' Code 1: locates an existing point or entity under the click among all object
			' collections.
			Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
		Else
			If ModePoint = "2" Then
				' Code 2: the click position is used as it is.
				Point1 = Pclick
			Else
				If ModePoint = "3" Then
					' Code 3 fills the point in two entries: the first call sets X and the next
					' sets Y. A coordinate equal to 0 counts as not yet entered, so typing 0 for X
					' means the next entry goes to X again. Once both are non-zero, further
					' entries change nothing.
					If Point1.X = 0 Then
						Abscisse = Numcara(TextBox1.Text) : Point1.X = Abscisse
					Else
						If Point1.Y = 0 Then
							Ordonnée = Numcara(TextBox1.Text) : Point1.Y = Ordonnée
						End If
					End If
				Else
					' Codes 4 and 5 mix sources: one coordinate comes from TextBox1 and the other
					' from the click.
					If ModePoint = "4" Then
						Abscisse = Numcara(TextBox1.Text)
						Point1.X = Abscisse
						Point1.Y = Pclick.Y
					Else
						If ModePoint = "5" Then
							Ordonnée = Numcara(TextBox1.Text)
							Point1.X = Pclick.X
							Point1.Y = Ordonnée
						Else
							If ModePoint = "6" Then
								' Codes 6 to 9 pass only one collection to Repère, so only that
								' kind of entity can be found. The click is projected onto it only
								' when the match has the right type; otherwise Point1 is left
								' unchanged.
								RepèreX = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
								If RepèreX.EntitéGéométrique = "Droite" Then
									Point1 = ProjectPointDroite(Pclick, Droites.Item(RepèreX.Indice), False)
								End If
							Else
								If ModePoint = "7" Then
									RepèreX = Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
									If RepèreX.EntitéGéométrique = "Cercle" Then
										Point1 = ProjectPointCercle(Pclick, Cercles.Item(RepèreX.Indice))
									End If
								Else
									If ModePoint = "8" Then
										RepèreX = Repère(Pclick, Nothing, Nothing, Nothing, Ellipses, Nothing, Nothing, Nothing, "", 0)
										If RepèreX.EntitéGéométrique = "Ellipse" Then
											Point1 = ProjectPointEllipse(Pclick, Ellipses.Item(RepèreX.Indice))
										End If
									Else
										If ModePoint = "9" Then
											RepèreX = Repère(Pclick, Nothing, Nothing, Nothing, Nothing, Courbes, Nothing, Nothing, "", 0)
											If RepèreX.EntitéGéométrique = "Courbe" Then
												Point1 = ProjectPointCourbe(Pclick, Courbes.Item(RepèreX.Indice))
											End If
										Else
											' Code 10: takes the intersection of curves near the
											' click.
											If ModePoint = "10" Then
												Point1 = RepèreIntersection(Pclick, Droites, Cercles, Ellipses, Courbes)
											Else
												' Code 11 takes the centre of the circle found near
												' the click; code 12 takes the midpoint of the line
												' found near the click.
												If ModePoint = "11" Then
													RepèreX = Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
													If RepèreX.EntitéGéométrique = "Cercle" Then
														Point1 = Cercles.Item(RepèreX.Indice).Centre
													End If
												Else
													If ModePoint = "12" Then
														RepèreX = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
														If RepèreX.EntitéGéométrique = "Droite" Then
															Point1 = MilieuDroite(Droites.Item(RepèreX.Indice))
														End If
													End If
												End If
											End If
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If
        ' Runs on every path, so a point left unchanged because nothing was found is recoloured as
        ' well.
        Point1.Couleur = CouleurTraits
    End Sub
End Class
