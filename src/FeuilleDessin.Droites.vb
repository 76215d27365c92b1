' Builds the working line Droite1 from the construction chosen in the line menu, using the latest
' click point Pclick, the value typed in TextBox1, and the shared collections of points, lines,
' circles, ellipses and curves. Most constructions take several clicks: between calls, the fields
' Rep1, Rep2 and Droite2 (and the coordinates of Droite1 itself) record how far the current
' construction has got. Each finishing step clears that state so that the next click starts over.
' Every call ends by giving Droite1 the current drawing colour, style and width.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Math
Imports DESSIN.ModuleGéométrie

Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

#Region "Routines des constructions"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub DefDroite()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' DESCRIPTION : Définit une droite dans l'espace géométrique
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim R As ObjetRepéré
        ' Dispatches on the construction chosen in the line menu; each branch handles one click
        ' and leaves Droite1 finished or partly built.
        Select Case Méthode(MenuDroite)
            Case 1
                R = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                If R.EntitéGéométrique = "Droite" Then
                    Droite1 = Droites(R.Indice)
                End If
            Case 2   'par deux points
                ' A zero coordinate means the end is not set yet: the first click fills Pt0, the
                ' second fills Pt1, and later clicks change nothing.
                If Droite1.Pt0.X = 0 Or Droite1.Pt0.Y = 0 Then
                    Droite1.Pt0 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Voir(Droite1.Pt0)
                ElseIf Droite1.Pt1.X = 0 Or Droite1.Pt1.Y = 0 Then
                    Droite1.Pt1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                End If
            Case 3    'Horizontale ordonnée
                Ordonnée = Numcara(TextBox1.Text)
                ' Horizontal lines run from X = 1 to the picture width divided by Echelle, so they
                ' span the visible drawing in drawing units.
                Droite1.Pt0.Y = Ordonnée : Droite1.Pt0.X = 1
                Droite1.Pt1.Y = Ordonnée : Droite1.Pt1.X = PictureBox1.Width / Echelle
            Case 4   'Horizontale point
                ' The snapped point only supplies the height; its X is replaced so the line spans
                ' the drawing like the typed-ordinate case.
                Droite1.Pt0 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                Droite1.Pt0.X = 1
                Droite1.Pt1.Y = Droite1.Pt0.Y
                Droite1.Pt1.X = PictureBox1.Width / Echelle
            Case 5   'Horizontale Click
                Droite1.Pt0.Y = Pclick.Y : Droite1.Pt0.X = 1
                Droite1.Pt1.Y = Pclick.Y : Droite1.Pt1.X = PictureBox1.Width / Echelle
            Case 6   'Verticale Abscisse
                Abscisse = Numcara(TextBox1.Text)
                ' Vertical lines run from Y = 0 to the picture height divided by Echelle.
                Droite1.Pt0.Y = 0 : Droite1.Pt0.X = Abscisse
                Droite1.Pt1.Y = PictureBox1.Height / Echelle : Droite1.Pt1.X = Abscisse
            Case 7 'Verticale Point
                Droite1.Pt0 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                Droite1.Pt0.Y = 0
                Droite1.Pt1.X = Droite1.Pt0.X
                Droite1.Pt1.Y = PictureBox1.Height / Echelle
            Case 8   'Verticale Click
                Droite1.Pt0.X = Pclick.X
                Droite1.Pt0.Y = 0
                Droite1.Pt1.X = Pclick.X
                Droite1.Pt1.Y = PictureBox1.Height / Echelle
            Case 9 'Angle
                ' The angle is typed in degrees. The line is a 2000-unit segment centred on the
                ' picked point; at 90° Pt0 = (x, y−1000) and Pt1 = (x, y+1000).
                Droite1.Pt0 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                Angle = Numcara(TextBox1.Text)
                Droite1.Pt1.X = Droite1.Pt0.X + Cos(Angle * Pi / 180) * 1000
                Droite1.Pt1.Y = Droite1.Pt0.Y + Sin(Angle * Pi / 180) * 1000
                Droite1.Pt0.X = Droite1.Pt0.X - Cos(Angle * Pi / 180) * 1000
                Droite1.Pt0.Y = Droite1.Pt0.Y - Sin(Angle * Pi / 180) * 1000
            Case 10   'Parallèle
                ' Three clicks: pick the reference line, then pick a point, circle or empty spot
                ' to preview the offset, then confirm with the length in TextBox1.
                If Not Rep1.EntitéGéométrique = "Droite" Then
                    Rep1 = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
                Else
                    If Rep2.EntitéGéométrique = "" Then
                        ' Only points and circles are searched here; for an empty spot the click
                        ' is snapped through RepèrePoint instead.
                        Rep2 = Repère(Pclick, Points, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                        Select Case Rep2.EntitéGéométrique
                            Case "Rien"
                                Pclick = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                                ' Translat runs from the foot of the perpendicular on the
                                ' reference line to the target, so adding it moves the line
                                ' through the target.
                                Translat = New Vecteur(ProjectPointDroite(Pclick, Droites(Rep1.Indice), True), Pclick)
                            Case "Point"
                                Pclick = Points(Rep2.Indice)
                                Translat = New Vecteur(ProjectPointDroite(Pclick, Droites(Rep1.Indice), True), Pclick)
                            Case "Cercle"
                                Translat = New Vecteur(ProjectPointDroite(Cercles(Rep2.Indice).Centre, Droites(Rep1.Indice), True), _
                                                        Cercles(Rep2.Indice).Centre)
                                ' The circle's centre lies on the line, so the offset follows the
                                ' line's normal (−dy, dx) with length equal to the radius, which
                                ' gives a tangent.
                                If Translat.Longueur < 0.001 Then
                                    Translat.X = Droites(Rep1.Indice).Pt0.Y - Droites(Rep1.Indice).Pt1.Y
                                    Translat.Y = Droites(Rep1.Indice).Pt1.X - Droites(Rep1.Indice).Pt0.X
                                    Translat.Longueur = Cercles(Rep2.Indice).Rayon
                                Else
                                    ' Chooses the tangent on the side nearest the click. For
                                    ' example, with the centre 10 from the line, radius 3 and the
                                    ' click 12 away: |13−12| = 1 beats |7−12| = 5, so the offset
                                    ' is 13.
                                    If Abs(Translat.Longueur + Cercles(Rep2.Indice).Rayon - DistPD(Pclick, Droites(Rep1.Indice))) < _
                                        Abs(Translat.Longueur - Cercles(Rep2.Indice).Rayon - DistPD(Pclick, Droites(Rep1.Indice))) Then
                                        Translat.Longueur = Translat.Longueur + Cercles(Rep2.Indice).Rayon
                                    Else
                                        Translat.Longueur = Translat.Longueur - Cercles(Rep2.Indice).Rayon
                                    End If
                                End If
                        End Select
                        ' Droite2 holds only the preview; Distance keeps the measured offset.
                        Droite2 = Droites(Rep1.Indice)
                        Droite2.Pt0.X = Droites(Rep1.Indice).Pt0.X + Translat.X
                        Droite2.Pt0.Y = Droites(Rep1.Indice).Pt0.Y + Translat.Y
                        Droite2.Pt1.X = Droites(Rep1.Indice).Pt1.X + Translat.X
                        Droite2.Pt1.Y = Droites(Rep1.Indice).Pt1.Y + Translat.Y
                        Voir(Droite2)
                        Distance = Translat.Longueur
                    Else
                        ' Confirming click: the typed value becomes the length of Translat, its
                        ' direction is kept from the preview step, and all state is cleared.
                        Translat.Longueur = Numcara(TextBox1.Text)
                        Droite1 = Droites(Rep1.Indice)
                        Droite1.Pt0.X = Droites(Rep1.Indice).Pt0.X + Translat.X
                        Droite1.Pt0.Y = Droites(Rep1.Indice).Pt0.Y + Translat.Y
                        Droite1.Pt1.X = Droites(Rep1.Indice).Pt1.X + Translat.X
                        Droite1.Pt1.Y = Droites(Rep1.Indice).Pt1.Y + Translat.Y
                        Droite2 = Nothing
                        Rep1 = Nothing
                        Rep2 = Nothing
                    End If
                End If
            Case 11  'Perpendiculaire
                ' An all-zero Droite2 means no reference line has been picked yet; this first
                ' click only selects and shows it.
                If Droite2.Pt0.X = 0 And Droite2.Pt0.Y = 0 And Droite2.Pt1.X = 0 And Droite2.Pt1.Y = 0 Then
                    R = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If R.EntitéGéométrique = "Droite" Then
                        Droite2 = Droites(R.Indice)
                    End If
                    Voir(Droite2)
                Else
                    Droite1.Pt1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    ' Pt1 is the picked point and Pt0 its foot on the reference line, so the
                    ' result passes through the point at a right angle.
                    Droite1.Pt0 = ProjectPointDroite(Droite1.Pt1, Droite2, True)
                    ' The point lies on the line, so the segment would collapse. It is rebuilt
                    ' along the normal, centred on the foot and as long as Droite2; for Droite2
                    ' (0,0)–(4,0) and foot (2,0) it becomes (2,−2)–(2,2).
                    If DistPP(Droite1.Pt0, Droite1.Pt1) < Précision Then
                        Droite1.Pt1.X = Droite1.Pt0.X - (Droite2.Pt1.Y - Droite2.Pt0.Y) / 2
                        Droite1.Pt1.Y = Droite1.Pt0.Y + (Droite2.Pt1.X - Droite2.Pt0.X) / 2
                        Droite1.Pt0.X = Droite1.Pt0.X + (Droite2.Pt1.Y - Droite2.Pt0.Y) / 2
                        Droite1.Pt0.Y = Droite1.Pt0.Y - (Droite2.Pt1.X - Droite2.Pt0.X) / 2
                    End If
                    Droite2 = Nothing
                End If
            Case 12   'Bissectrice
                ' Two clicks: the first line is stored in Rep1, and the second pick receives
                ' Rep1's kind and index. Bisectrice also uses the point where each line was
                ' picked.
                If Not Rep1.EntitéGéométrique = "Droite" Then
                    Rep1 = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
                Else
                    If Not Rep2.EntitéGéométrique = "Droite" Then
                        Rep2 = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, Rep1.EntitéGéométrique, Rep1.Indice)
                        If Rep2.EntitéGéométrique = "Droite" Then
                            Droite1 = Bisectrice(Droites(Rep1.Indice), Rep1.PointDeRepère, Droites(Rep2.Indice), Rep2.PointDeRepère, 0)
                            Rep1 = Nothing
                            Rep2 = Nothing
                        End If
                    End If
                End If
            Case 13 'Médiatrice
                R = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                If R.EntitéGéométrique = "Droite" Then
                    Droite2 = Droites(R.Indice)
                    ' The same normal construction as the perpendicular case, about the midpoint,
                    ' gives a perpendicular bisector as long as the picked segment.
                    Droite1.Pt0 = MilieuDroite(Droite2)
                    Droite1.Pt1.X = Droite1.Pt0.X - (Droite2.Pt1.Y - Droite2.Pt0.Y) / 2
                    Droite1.Pt1.Y = Droite1.Pt0.Y + (Droite2.Pt1.X - Droite2.Pt0.X) / 2
                    Droite1.Pt0.X = Droite1.Pt0.X + (Droite2.Pt1.Y - Droite2.Pt0.Y) / 2
                    Droite1.Pt0.Y = Droite1.Pt0.Y - (Droite2.Pt1.X - Droite2.Pt0.X) / 2
                    Droite2 = Nothing
                End If
            Case 14 'Par deux cercles Tangents ou un cercle et un point
                ' An index of 0 in Rep1 or Rep2 marks that pick as still empty. An empty spot on
                ' the first click clears Rep1 so the next click retries.
                If Rep1.Indice = 0 Then
                    Rep1 = Repère(Pclick, Points, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Point" Then Voir(Points(Rep1.Indice))
                    If Rep1.EntitéGéométrique = "Cercle" Then Voir(Cercles(Rep1.Indice))
                    If Rep1.EntitéGéométrique = "Rien" Then Rep1 = Nothing
                ElseIf Rep2.Indice = 0 Then
                    Rep2 = Repère(Pclick, Points, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, Rep1.EntitéGéométrique, Rep1.Indice)
                    ' The kinds of the two picks select the builder: two circles give a common
                    ' tangent, a circle and a point give a tangent through the point, and two
                    ' points give the line through both. Other pairs leave Droite1 unchanged.
                    If Rep1.EntitéGéométrique = "Cercle" And Rep2.EntitéGéométrique = "Cercle" Then
                        Droite1 = DrtTang2Crcl(Rep1.PointDeRepère, Rep2.PointDeRepère, Cercles(Rep1.Indice), Cercles(Rep2.Indice))
                    End If
                    If Rep1.EntitéGéométrique = "Cercle" And Rep2.EntitéGéométrique = "Point" Then
                        Droite1 = DrtTangCrcl(Points(Rep2.Indice), Rep1.PointDeRepère, Cercles(Rep1.Indice))
                    End If
                    If Rep1.EntitéGéométrique = "Point" And Rep2.EntitéGéométrique = "Cercle" Then
                        Droite1 = DrtTangCrcl(Points(Rep1.Indice), Rep2.PointDeRepère, Cercles(Rep2.Indice))
                    End If
                    If Rep1.EntitéGéométrique = "Point" And Rep2.EntitéGéométrique = "Point" Then
                        Droite1.Pt0 = Points(Rep1.Indice)
                        Droite1.Pt1 = Points(Rep2.Indice)
                    End If
                    ' Both picks are cleared whatever the result, so the next click starts a new
                    ' construction.
                    Rep1 = Nothing
                    Rep2 = Nothing
                End If
        End Select
        ' Equal values, as on a line just built from bare points, are reset to the pair 0 and 1 so
        ' they never leave equal.
        If Droite1.u0 = Droite1.u1 Then
            Droite1.u0 = 0
            Droite1.u1 = 1
        End If
        ' Applied on every call, even when no branch changed Droite1, so it always carries the
        ' current drawing settings.
        Droite1.Couleur = CouleurTraits
        Droite1.Style = Style
        Droite1.Largeur = Largeur
    End Sub

#End Region

End Class
