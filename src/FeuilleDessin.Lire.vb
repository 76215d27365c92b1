' Loads a drawing saved as a sequential text file, read with the Visual Basic FileOpen and Input
' calls, into the form's shape collections. Lire empties the points, lines, circles, dimensions,
' ellipses, curves and texts collections, then reads the first field as a format name. That name
' picks one of three fixed read orders. Each section in those orders is a count followed by that
' many records. The values must be read in exactly the order they were written, because Input
' keeps no field names and a single skipped value shifts every later read.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Partial Public Class FeuilleDessin
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Leaves the current drawing untouched when the file is missing. Otherwise it replaces the
	''' drawing with the file's contents. Reading stops at the first failed Input, and any records
	''' already added stay in the collections. A format name other than micoplan1, micoplan2,
	''' micoplan3 or micoplan3.1 leaves all seven collections empty.
	''' </summary>
	Public Sub Lire(ByVal Fichier As String)
		Dim Titre As String
		Dim i, j, k, l, m As Integer
		Dim FichierEntrée As Integer
		Dim Contour As Integer
		Dim Style() As Single
		Dim CTexte As ModuleGéométrie.Texte
		Dim CCercle As ModuleGéométrie.Cercle
		Dim CPoint As ModuleGéométrie.Po1
		Dim CDroite As ModuleGéométrie.Droite
		Dim CEllipse As ModuleGéométrie.Ellipse
		Dim CCote As ModuleGéométrie.Cote
		Dim CCourbe As ModuleGéométrie.Courbe
		Dim Point As ModuleGéométrie.Coordonnées
		Dim Ux As Double, Uy As Double
		Dim FStyle As FontStyle
		Dim TailleFont As Single
		Dim FFont As String
		Dim UnitéFont As GraphicsUnit
		' Dir returns an empty string when no file matches, so the method exits before any
		' collection is cleared.
		If Dir(Fichier) = "" Then Exit Sub
		' The collections are rebuilt here, after the existence check but before the file is read,
		' so a file that fails part way leaves only the shapes read so far.
		Points = New Collection()
		Droites = New Collection()
		Cercles = New Collection()
		Cotes = New Collection()
		Ellipses = New Collection()
		Courbes = New Collection()
		Textes = New Collection()
		' FreeFile supplies an unused file number, and every later Input and the final FileClose
		' use that number.
		FichierEntrée = FreeFile
		FileOpen(FichierEntrée, Fichier, OpenMode.Input)
		' The handler is set after FileOpen, so an error while opening the file is not routed to
		' the Erreur label.
		On Error GoTo Erreur
		Input(FichierEntrée, Titre)
		' The raw format name is shown in the first status bar panel.
		BarreEtat.Panels(0).Text = Titre
		If Titre = "micoplan1" Then 'Vieille syntaxe de Micoplan
			' This oldest layout carries no title block flag and no font or arrow settings; its
			' lines and circles carry no dash style or width.
			Cartouche = False
			Input(FichierEntrée, Espace)
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CPoint.X)
				Input(FichierEntrée, CPoint.Y)
				Input(FichierEntrée, Contour)
				' Color.FromArgb with one Integer unpacks alpha, red, green and blue from that
				' single packed value.
				CPoint.Couleur = Color.FromArgb(Contour)
				Points.Add(CPoint)
			Next i
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CDroite.Pt0.X)
				Input(FichierEntrée, CDroite.Pt0.Y)
				Input(FichierEntrée, CDroite.Pt1.X)
				Input(FichierEntrée, CDroite.Pt1.Y)
				' u0 and u1 are read straight after the two end points; the circle records below
				' store the same pair after the radius.
				Input(FichierEntrée, CDroite.u0)
				Input(FichierEntrée, CDroite.u1)
				Input(FichierEntrée, Contour)
				CDroite.Couleur = Color.FromArgb(Contour)
				Droites.Add(CDroite)
			Next i
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CCercle.Centre.X)
				Input(FichierEntrée, CCercle.Centre.Y)
				Input(FichierEntrée, CCercle.Rayon)
				Input(FichierEntrée, CCercle.u0)
				Input(FichierEntrée, CCercle.u1)
				Input(FichierEntrée, Contour)
				CCercle.Couleur = Color.FromArgb(Contour)
				Cercles.Add(CCercle)
			Next i
		End If
		If Titre = "micoplan2" Then 'Vieille syntaxe de Micoplan
			' Same order as micoplan1 for points, but each line and circle record adds a dash
			' style and a width, and a dimensions section follows.
			Cartouche = False
			Input(FichierEntrée, Espace)
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CPoint.X)
				Input(FichierEntrée, CPoint.Y)
				Input(FichierEntrée, Contour)
				CPoint.Couleur = Color.FromArgb(Contour)
				Points.Add(CPoint)
			Next i
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CDroite.Pt0.X)
				Input(FichierEntrée, CDroite.Pt0.Y)
				Input(FichierEntrée, CDroite.Pt1.X)
				Input(FichierEntrée, CDroite.Pt1.Y)
				Input(FichierEntrée, CDroite.u0)
				Input(FichierEntrée, CDroite.u1)
				Input(FichierEntrée, Contour)
				CDroite.Couleur = Color.FromArgb(Contour)
				' j is the highest index of the dash pattern, and 0 means no pattern. ReDim
				' Style(j) makes j + 1 slots and the loop fills all of them, so j = 2 reads three
				' Single values.
				Input(FichierEntrée, j)
				If j = 0 Then
					CDroite.Style = Nothing
				Else
					' ReDim without Preserve allocates a new array each time, so the array stored
					' in an earlier record is not overwritten by the next record's pattern.
					ReDim Style(j)
					For l = 0 To j
						Input(FichierEntrée, Style(l))
					Next l
					CDroite.Style = Style
				End If
				Input(FichierEntrée, CDroite.Largeur)
				Droites.Add(CDroite)
			Next i
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CCercle.Centre.X)
				Input(FichierEntrée, CCercle.Centre.Y)
				Input(FichierEntrée, CCercle.Rayon)
				Input(FichierEntrée, CCercle.u0)
				Input(FichierEntrée, CCercle.u1)
				Input(FichierEntrée, Contour)
				CCercle.Couleur = Color.FromArgb(Contour)
				Input(FichierEntrée, j)
				If j = 0 Then
					CCercle.Style = Nothing
				Else
					ReDim Style(j)
					For l = 0 To j
						Input(FichierEntrée, Style(l))
					Next l
					CCercle.Style = Style
				End If
				Input(FichierEntrée, CCercle.Largeur)
				Cercles.Add(CCercle)
			Next i
			'Lecture des Cotes
			On Error GoTo Erreur
			
			' On Error GoTo Erreur is set from the opening of the file, so a failed read, such as
			' the end of a file saved without dimensions, jumps to closing the file and keeps what
			' was read.
			Input(FichierEntrée, k)
			For i = 1 To k
				' Type selects which geometry fields follow. Fields not read for that type keep
				' whatever the previous dimension record left in CCote.
				Input(FichierEntrée, CCote.Type)
				Select Case CCote.Type
					Case 1
						Input(FichierEntrée, CCote.Point1.X)
						Input(FichierEntrée, CCote.Point1.Y)
						Input(FichierEntrée, CCote.Point2.X)
						Input(FichierEntrée, CCote.Point2.Y)
					Case 2
						Input(FichierEntrée, CCote.Point1.X)
						Input(FichierEntrée, CCote.Point1.Y)
						Input(FichierEntrée, CCote.Droite2.Pt0.X)
						Input(FichierEntrée, CCote.Droite2.Pt0.Y)
						Input(FichierEntrée, CCote.Droite2.Pt1.X)
						Input(FichierEntrée, CCote.Droite2.Pt1.Y)
						Input(FichierEntrée, CCote.Droite2.u0)
						Input(FichierEntrée, CCote.Droite2.u1)
					Case 3
						Input(FichierEntrée, CCote.Droite1.Pt0.X)
						Input(FichierEntrée, CCote.Droite1.Pt0.Y)
						Input(FichierEntrée, CCote.Droite1.Pt1.X)
						Input(FichierEntrée, CCote.Droite1.Pt1.Y)
						Input(FichierEntrée, CCote.Droite1.u0)
						Input(FichierEntrée, CCote.Droite1.u1)
						Input(FichierEntrée, CCote.Point2.X)
						Input(FichierEntrée, CCote.Point2.Y)
					Case 4
						Input(FichierEntrée, CCote.Droite1.Pt0.X)
						Input(FichierEntrée, CCote.Droite1.Pt0.Y)
						Input(FichierEntrée, CCote.Droite1.Pt1.X)
						Input(FichierEntrée, CCote.Droite1.Pt1.Y)
						Input(FichierEntrée, CCote.Droite1.u0)
						Input(FichierEntrée, CCote.Droite1.u1)
						Input(FichierEntrée, CCote.Point1.X)
						Input(FichierEntrée, CCote.Point1.Y)
						Input(FichierEntrée, CCote.Droite2.Pt0.X)
						Input(FichierEntrée, CCote.Droite2.Pt0.Y)
						Input(FichierEntrée, CCote.Droite2.Pt1.X)
						Input(FichierEntrée, CCote.Droite2.Pt1.Y)
						Input(FichierEntrée, CCote.Droite2.u0)
						Input(FichierEntrée, CCote.Droite2.u1)
						Input(FichierEntrée, CCote.Point2.X)
						Input(FichierEntrée, CCote.Point2.Y)
					Case 5
						Input(FichierEntrée, CCote.Cercle.Centre.X)
						Input(FichierEntrée, CCote.Cercle.Centre.Y)
						Input(FichierEntrée, CCote.Cercle.Rayon)
						' Type 5 stores only centre and radius, so its arc is set to a full turn
						' from 0 to 2 * Pi. Type 6 reads explicit arc bounds instead.
						CCote.Cercle.u0 = 0
						CCote.Cercle.u1 = 2 * Pi
					Case 6
						Input(FichierEntrée, CCote.Cercle.Centre.X)
						Input(FichierEntrée, CCote.Cercle.Centre.Y)
						Input(FichierEntrée, CCote.Cercle.Rayon)
						Input(FichierEntrée, CCote.Cercle.u0)
						Input(FichierEntrée, CCote.Cercle.u1)
				End Select
				' Every dimension type ends with the dimension line position, the text position
				' and the displayed text, in that order.
				Input(FichierEntrée, CCote.PointCote.X)
				Input(FichierEntrée, CCote.PointCote.Y)
				Input(FichierEntrée, CCote.PointTexte.X)
				Input(FichierEntrée, CCote.PointTexte.Y)
				Input(FichierEntrée, CCote.Text)
				' micoplan2 dimension records have no colour field, so Couleur keeps its earlier
				' value.
				Cotes.Add(CCote)
			Next i
		End If
		' Both version 3 names share one read order. Version 3.1 adds a title block flag after the
		' arrow size and a texts section at the end.
		If Titre = "micoplan3" Or Titre = "micoplan3.1" Then 'Lecture d'un fichier micoplan 3
			'Lecture des paramètres généraux
			Input(FichierEntrée, Espace)
			Input(FichierEntrée, FFont)
			Input(FichierEntrée, TailleFont)
			' With Option Strict Off, the style and unit read here are converted to the FontStyle
			' and GraphicsUnit enumerations from their stored numbers.
			Input(FichierEntrée, FStyle)
			Input(FichierEntrée, UnitéFont)
			' The drawing's default font is built from the four values just read, in the order
			' family, size, style and unit.
			Police = New Font(FFont, TailleFont, FStyle, UnitéFont)
			' The arrow size comes before the optional 3.1 flag, so the order of these two reads
			' must match the writer for both versions.
			Input(FichierEntrée, TailleDesFlèches)
			If Titre = "micoplan3.1" Then 'Nouvelle version 3.1
				Input(FichierEntrée, Cartouche)
			End If
			'Lecture des points
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CPoint.X)
				Input(FichierEntrée, CPoint.Y)
				Input(FichierEntrée, Contour)
				CPoint.Couleur = Color.FromArgb(Contour)
				Points.Add(CPoint)
			Next i
			'Lecture des droites
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CDroite.Pt0.X)
				Input(FichierEntrée, CDroite.Pt0.Y)
				Input(FichierEntrée, CDroite.Pt1.X)
				Input(FichierEntrée, CDroite.Pt1.Y)
				Input(FichierEntrée, CDroite.u0)
				Input(FichierEntrée, CDroite.u1)
				Input(FichierEntrée, Contour)
				CDroite.Couleur = Color.FromArgb(Contour)
				Input(FichierEntrée, j)
				If j = 0 Then
					CDroite.Style = Nothing
				Else
					ReDim Style(j)
					For l = 0 To j
						Input(FichierEntrée, Style(l))
					Next l
					CDroite.Style = Style
				End If
				Input(FichierEntrée, CDroite.Largeur)
				Droites.Add(CDroite)
			Next i
			'Lecture des cercles
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CCercle.Centre.X)
				Input(FichierEntrée, CCercle.Centre.Y)
				Input(FichierEntrée, CCercle.Rayon)
				Input(FichierEntrée, CCercle.u0)
				Input(FichierEntrée, CCercle.u1)
				Input(FichierEntrée, Contour)
				CCercle.Couleur = Color.FromArgb(Contour)
				Input(FichierEntrée, j)
				If j = 0 Then
					CCercle.Style = Nothing
				Else
					ReDim Style(j)
					For l = 0 To j
						Input(FichierEntrée, Style(l))
					Next l
					CCercle.Style = Style
				End If
				Input(FichierEntrée, CCercle.Largeur)
				Cercles.Add(CCercle)
			Next i
			'Lecture des Cotes
			On Error GoTo Erreur
			
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CCote.Type)
				Select Case CCote.Type
					Case 1
						Input(FichierEntrée, CCote.Point1.X)
						Input(FichierEntrée, CCote.Point1.Y)
						Input(FichierEntrée, CCote.Point2.X)
						Input(FichierEntrée, CCote.Point2.Y)
					Case 2
						Input(FichierEntrée, CCote.Point1.X)
						Input(FichierEntrée, CCote.Point1.Y)
						Input(FichierEntrée, CCote.Droite2.Pt0.X)
						Input(FichierEntrée, CCote.Droite2.Pt0.Y)
						Input(FichierEntrée, CCote.Droite2.Pt1.X)
						Input(FichierEntrée, CCote.Droite2.Pt1.Y)
						Input(FichierEntrée, CCote.Droite2.u0)
						Input(FichierEntrée, CCote.Droite2.u1)
					Case 3
						Input(FichierEntrée, CCote.Droite1.Pt0.X)
						Input(FichierEntrée, CCote.Droite1.Pt0.Y)
						Input(FichierEntrée, CCote.Droite1.Pt1.X)
						Input(FichierEntrée, CCote.Droite1.Pt1.Y)
						Input(FichierEntrée, CCote.Droite1.u0)
						Input(FichierEntrée, CCote.Droite1.u1)
						Input(FichierEntrée, CCote.Point2.X)
						Input(FichierEntrée, CCote.Point2.Y)
					Case 4
						Input(FichierEntrée, CCote.Droite1.Pt0.X)
						Input(FichierEntrée, CCote.Droite1.Pt0.Y)
						Input(FichierEntrée, CCote.Droite1.Pt1.X)
						Input(FichierEntrée, CCote.Droite1.Pt1.Y)
						Input(FichierEntrée, CCote.Droite1.u0)
						Input(FichierEntrée, CCote.Droite1.u1)
						Input(FichierEntrée, CCote.Point1.X)
						Input(FichierEntrée, CCote.Point1.Y)
						Input(FichierEntrée, CCote.Droite2.Pt0.X)
						Input(FichierEntrée, CCote.Droite2.Pt0.Y)
						Input(FichierEntrée, CCote.Droite2.Pt1.X)
						Input(FichierEntrée, CCote.Droite2.Pt1.Y)
						Input(FichierEntrée, CCote.Droite2.u0)
						Input(FichierEntrée, CCote.Droite2.u1)
						Input(FichierEntrée, CCote.Point2.X)
						Input(FichierEntrée, CCote.Point2.Y)
					Case 5
						Input(FichierEntrée, CCote.Cercle.Centre.X)
						Input(FichierEntrée, CCote.Cercle.Centre.Y)
						Input(FichierEntrée, CCote.Cercle.Rayon)
						CCote.Cercle.u0 = 0
						CCote.Cercle.u1 = 2 * Pi
					Case 6
						Input(FichierEntrée, CCote.Cercle.Centre.X)
						Input(FichierEntrée, CCote.Cercle.Centre.Y)
						Input(FichierEntrée, CCote.Cercle.Rayon)
						Input(FichierEntrée, CCote.Cercle.u0)
						Input(FichierEntrée, CCote.Cercle.u1)
				End Select
				Input(FichierEntrée, CCote.PointCote.X)
				Input(FichierEntrée, CCote.PointCote.Y)
				Input(FichierEntrée, CCote.PointTexte.X)
				Input(FichierEntrée, CCote.PointTexte.Y)
				Input(FichierEntrée, CCote.Text)
				' Unlike micoplan2, version 3 stores a colour after each dimension's text.
				Input(FichierEntrée, Contour)
				CCote.Couleur = Color.FromArgb(Contour)
				Cotes.Add(CCote)
			Next i
			'Lecture des Ellipses
			Input(FichierEntrée, k)
			For i = 1 To k
				Input(FichierEntrée, CEllipse.Centre.X)
				Input(FichierEntrée, CEllipse.Centre.Y)
				' An ellipse record reads, in order, its centre, orientation, ratio, radius, arc
				' bounds u0 and u1, colour, dash style and width.
				Input(FichierEntrée, CEllipse.Orientation)
				Input(FichierEntrée, CEllipse.Rapport)
				Input(FichierEntrée, CEllipse.Rayon)
				Input(FichierEntrée, CEllipse.u0)
				Input(FichierEntrée, CEllipse.u1)
				Input(FichierEntrée, Contour)
				CEllipse.Couleur = Color.FromArgb(Contour)
				Input(FichierEntrée, j)
				If j = 0 Then
					CEllipse.Style = Nothing
				Else
					ReDim Style(j)
					For l = 0 To j
						Input(FichierEntrée, Style(l))
					Next l
					CEllipse.Style = Style
				End If
				Input(FichierEntrée, CEllipse.Largeur)
				Ellipses.Add(CEllipse)
			Next i
			'Lecture des Courbes
			Input(FichierEntrée, k)
			For i = 1 To k
				' A new Courbe is created for each curve so its points are added to a fresh object
				' rather than to the previous curve.
				CCourbe = New Courbe
				' l first holds the curve's point count. It is reused as the dash loop index
				' below, which is harmless because the point loop has already ended.
				Input(FichierEntrée, l)
				For m = 1 To l
					Input(FichierEntrée, Ux)
					Input(FichierEntrée, Uy)
					' Each curve point is stored as a Ux, Uy pair and wrapped in a Coordonnées
					' before being appended.
					Point = New ModuleGéométrie.Coordonnées(Ux, Uy)
					CCourbe.Ajouter(Point)
				Next m
				Input(FichierEntrée, Contour)
				CCourbe.Couleur = Color.FromArgb(Contour)
				Input(FichierEntrée, j)
				If j = 0 Then
					CCourbe.Style = Nothing
				Else
					ReDim Style(j)
					For l = 0 To j
						Input(FichierEntrée, Style(l))
					Next l
					CCourbe.Style = Style
				End If
				Input(FichierEntrée, CCourbe.Largeur)
				Courbes.Add(CCourbe)
			Next i
			If Titre = "micoplan3.1" Then 'Nouvelle version 3.1
				' Texts exist only in version 3.1. Each text stores its string, colour, a full
				' font in the same four-field order as the default font, and its position.
				Input(FichierEntrée, k)
				For i = 1 To k
					Input(FichierEntrée, CTexte.Chaine)
					Input(FichierEntrée, Contour)
					CTexte.Couleur = Color.FromArgb(Contour)
					Input(FichierEntrée, FFont)
					Input(FichierEntrée, TailleFont)
					Input(FichierEntrée, FStyle)
					Input(FichierEntrée, UnitéFont)
					CTexte.Police = New Font(FFont, TailleFont, FStyle, UnitéFont)
					Input(FichierEntrée, CTexte.Position.X)
					Input(FichierEntrée, CTexte.Position.Y)
					Textes.Add(CTexte)
				Next i
			End If
		End If
' Normal flow also reaches this label, so every layout, and any failed read, ends by closing
' the file.
Erreur: 
		' The file number is released here whether reading finished or stopped on an error.
		FileClose(FichierEntrée)
	End Sub
	
End Class
