' Turns successive mouse clicks into a circle, an ellipse or a curve. Each Def routine runs once
' per click, reads the construction method chosen through Méthode for its menu, and advances one
' step using the form's shared fields (Pclick, Point1 to Point3, Rep1 to Rep3, Cercle1, Ellipse1,
' Courbe1, Lieu). A step counts as done once its field is no longer empty, meaning a point other
' than (0,0) or a Rep that holds an entity, and the last step clears those fields so the next
' click starts over. Intermediate picks are drawn with Voir, numeric inputs come from TextBox1
' through Numcara, and each routine ends by stamping the current colour, style and width on its
' result.
Imports System
 
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

#Region "Définition des Cercles"

    ''' <summary>
    ''' Builds Cercle1 by steps. A Cercle1 centre at (0,0) means the centre is still to be chosen,
    ''' so the same click alternates between picking the centre and fixing the radius.
    ''' </summary>
    Private Sub DefCercle()
        Dim Loc As ObjetRepéré
        Select Case Méthode(MenuCercle)
            Case 1
                ' Method 1 copies an existing circle that was clicked on into Cercle1. A click
                ' away from any circle leaves Cercle1 unchanged.
                Loc = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                If Loc.EntitéGéométrique = "Cercle" Then Cercle1 = Cercles(Loc.Indice)
            Case 2 'Centre , Point ou Rayon Numérique
                If Cercle1.Centre.X = 0 And Cercle1.Centre.Y = 0 Then
                    Cercle1.Centre = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Voir(Cercle1.Centre)
                Else
                    ' Once the centre is set, every later click reads the radius from the text
                    ' box, so the radius can be changed again and again without picking the centre
                    ' anew.
                    Rayon = Numcara(TextBox1.Text)
                    Cercle1.Rayon = Rayon
                End If
            Case 3 'Centre , Point ou Rayon Point
                If Cercle1.Centre.X = 0 And Cercle1.Centre.Y = 0 Then
                    Cercle1.Centre = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Voir(Cercle1.Centre)
                Else
                    Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Cercle1.Rayon = DistPP(Cercle1.Centre, Point1)
                    ' Clearing Point1 lets the next click pick another rim point and resize the
                    ' same circle.
                    Point1 = New Po1
                End If
            Case 4 'Centre , Point ou Rayon Cercle
                If Cercle1.Centre.X = 0 And Cercle1.Centre.Y = 0 Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Cercle" Then
                        Voir(Cercles(Rep1.Indice))
                        ' The picked circle supplies the centre. Its radius is zeroed so that the
                        ' later steps set a new one.
                        Cercle1 = Cercles(Rep1.Indice)
                        Cercle1.Rayon = 0
                    End If
                Else

                    If Point1.X = 0 And Point1.Y = 0 Then
                        Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                        ' The clicked point previews the radius: Voir draws the circle at that
                        ' distance, then the radius goes back to 0 while Point1 stays set, so the
                        ' next click takes the final radius from the text box.
                        Rayon = DistPP(Point1, Cercle1.Centre)
                        Cercle1.Rayon = Rayon
                        Voir(Cercle1)
                        Cercle1.Rayon = 0
                    Else
                        Rayon = Numcara(TextBox1.Text)
                        Cercle1.Rayon = Rayon
                        Rep1 = New ObjetRepéré
                        Point1 = New Po1
                    End If
                End If

            Case 5 'Cercle en 3 points
                ' Each click fills the first of Point1, Point2 and Point3 still at (0,0). The
                ' third click builds the circle through all three and clears them for the next
                ' circle.
                If Point1.X = 0 And Point1.Y = 0 Then
                    Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Voir(Point1)
                ElseIf Point2.X = 0 And Point2.Y = 0 Then
                    Point2 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Voir(Point2)
                ElseIf Point3.X = 0 And Point3.Y = 0 Then
                    Point3 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Cercle1 = Cercle3Points(Point1, Point2, Point3)
                    Point1 = New Po1
                    Point2 = New Po1
                    Point3 = New Po1
                End If

            Case 6
                ' Here an Indice of 0 marks the line as not yet picked, whereas the other methods
                ' test EntitéGéométrique.
                If Rep1.Indice = 0 Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
                Else
                    If Cercle1.Centre.X = 0 And Cercle1.Centre.Y = 0 Then
                        Cercle1.Centre = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                        ' The radius is the distance from the clicked centre to the picked line,
                        ' so the circle touches that line.
                        Cercle1.Rayon = DistPD(Cercle1.Centre, Droites(Rep1.Indice))
                        Rep1 = New ObjetRepéré
                    End If
                End If

            Case 7
                '*** si 1er bouton inactif puis Clic sur droite
                If Rep1.EntitéGéométrique <> "Droite" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
                    '*** si 1er bouton inactif puis Clic sur droite
                ElseIf Rep2.EntitéGéométrique <> "Droite" Then
                    ' The trailing arguments keep the first line out of this search, so the two
                    ' picked lines differ.
                    Rep2 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "Droite", Rep1.Indice)
                    If Rep2.EntitéGéométrique = "Droite" Then Voir(Droites(Rep2.Indice))
                    '*** si 1er bouton inactif puis Clic sur Valeur Numérique
                Else
                    Rayon = Numcara(TextBox1.Text)
                    ' This branch runs only once both lines are held. The typed radius fixes the
                    ' size, and both Rep fields are cleared so the next click starts a new pair.
                    Cercle1 = ModuleGéométrie.CrclTang2DrtR(Droites(Rep1.Indice), Rep1.PointDeRepère, Droites(Rep2.Indice), Rep2.PointDeRepère, Rayon)
                    Rep1 = New ObjetRepéré
                    Rep2 = New ObjetRepéré
                End If

            Case 8
                '*** si 1er bouton inactif puis Clic sur droite
                If Rep1.EntitéGéométrique <> "Droite" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
                    '*** si 1er bouton inactif puis Clic sur droite
                ElseIf Rep2.EntitéGéométrique <> "Droite" Then
                    Rep2 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "Droite", Rep1.Indice)
                    If Rep2.EntitéGéométrique = "Droite" Then Voir(Droites(Rep2.Indice))
                ElseIf Rep3.EntitéGéométrique <> "Droite" Then
                    Rep3 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "Droite", Rep2.Indice)
                    ' The search skips only the second line; the first one picked again is refused.
                    If Rep3.Indice = Rep1.Indice Then Rep3 = New ObjetRepéré
                    If Rep3.EntitéGéométrique = "Droite" Then
                        ' A circle is built only when a third line other than the first two is
                        ' found. Otherwise Rep3 stays empty and the next click tries again.
                        Cercle1 = ModuleGéométrie.CrclTang3drt(Droites(Rep1.Indice), Rep1.PointDeRepère, Droites(Rep2.Indice), Rep2.PointDeRepère, Droites(Rep3.Indice), Rep3.PointDeRepère)
                        Rep1 = New ObjetRepéré
                        Rep2 = New ObjetRepéré
                        Rep3 = New ObjetRepéré
                    End If
                End If

            Case 9
                If Rep1.EntitéGéométrique <> "Cercle" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Cercle" Then Voir(Cercles(Rep1.Indice))
                Else
                    If Cercle1.Centre.X = 0 And Cercle1.Centre.Y = 0 Then
                        Cercle1.Centre = ModuleGéométrie.RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                        ' The radius reaches from the new centre to the edge of the picked circle.
                        ' With centres 10 apart and a picked radius of 3, it is 7. A centre inside
                        ' the picked circle gives the inner tangent: 3 apart and a picked radius
                        ' of 10 also give 7.
                        Cercle1.Rayon = Math.Abs(DistPP(Cercle1.Centre, Cercles(Rep1.Indice).Centre) - Cercles(Rep1.Indice).Rayon)
                        Rep1 = New ObjetRepéré
                    End If
                End If

            Case 10 'Tangent à 2 cercles
                ' Method 10 follows the steps of method 7, with two distinct circles in place of
                ' lines.
                If Rep1.EntitéGéométrique <> "Cercle" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Cercle" Then Voir(Cercles(Rep1.Indice))
                ElseIf Rep2.EntitéGéométrique <> "Cercle" Then
                    Rep2 = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "Cercle", Rep1.Indice)
                    If Rep2.EntitéGéométrique = "Cercle" Then Voir(Cercles(Rep2.Indice))
                Else
                    ' Math.Abs turns a negative entry into its size, so -5 gives a radius of 5.
                    Rayon = Math.Abs(Numcara(TextBox1.Text))
                    Cercle1 = ModuleGéométrie.CrclTang2CrclR(Cercles(Rep1.Indice), Rep1.PointDeRepère, Cercles(Rep2.Indice), Rep2.PointDeRepère, Rayon)
                    Rep1 = New ObjetRepéré
                    Rep2 = New ObjetRepéré
                End If

        End Select
        ' Equal arc bounds, for example both 0, are widened to a full turn from 0 to 2π so the
        ' circle is drawn whole.
        If Cercle1.u0 = Cercle1.u1 Then
            Cercle1.u0 = 0
            Cercle1.u1 = 2 * Pi
        End If
        ' The style fields are applied after every click, even one that changed nothing else.
        Cercle1.Couleur = CouleurTraits
        Cercle1.Style = Style
        Cercle1.Largeur = Largeur
    End Sub
#End Region

#Region "Définition des Ellipses"
    ''' <summary>
    ''' Builds Ellipse1 by steps in the same way as DefCercle. An empty Rep1, a (0,0) centre, and a
    ''' zero Rapport or Rayon mark the steps still to do.
    ''' </summary>
    Private Sub DefEllipse()
        Select Case Méthode(MenuEllipse)
            Case 1
                Dim Loc As ObjetRepéré
                Loc = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Nothing, Ellipses, Nothing, Nothing, Nothing, "", 0)
                If Loc.EntitéGéométrique = "Ellipse" Then Ellipse1 = Ellipses(Loc.Indice)
            Case 2
                ' Method 2 takes, in order, a line whose direction sets the orientation, then the
                ' centre, then an angle from the text box and finally a radius from the text box.
                If Rep1.EntitéGéométrique <> "Droite" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
                ElseIf Ellipse1.Centre.X = 0 And Ellipse1.Centre.Y = 0 Then
                    Ellipse1.Centre = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                    Voir(Ellipse1.Centre)
                ElseIf Ellipse1.Rapport = 0 Then
                    ' The angle is in degrees and becomes the ratio through its sine: 30 gives 0.5
                    ' and 90 gives 1. Math.Abs makes it non-negative, so any entry above 90 falls
                    ' back to a ratio of 1.
                    Angle = Math.Abs(Numcara(TextBox1.Text))
                    If (Angle >= 0) And (Angle <= 90) Then
                        Ellipse1.Rapport = Math.Sin(Pi * Angle / 180)
                    Else
                        Ellipse1.Rapport = 1
                    End If
                ElseIf Ellipse1.Rayon = 0 Then 'Si on a bien choisit toutes les valeurs
                    Rayon = Numcara(TextBox1.Text)
                    Ellipse1.Rayon = Rayon
                    ' Pt0 and Pt1 pass through Point1 and Point2, which are cleared afterwards so
                    ' the point fields are empty for the next construction.
                    Point1 = Droites(Rep1.Indice).Pt0
                    Point2 = Droites(Rep1.Indice).Pt1
                    Dim VectDrt As Vecteur = New Vecteur(Point1, Point2)
                    ' Atan of X / -Y of the line vector gives an angle in (-π/2, π/2). The vector
                    ' (1,-1) gives π/4, and (1,1) gives -π/4, which the next line moves to 7π/4.
                    ' Opposite directions give the same angle.
                    Ellipse1.Orientation = Math.Atan((VectDrt.X) / (-VectDrt.Y))
                    If Ellipse1.Orientation < 0 Then Ellipse1.Orientation = Ellipse1.Orientation + 2 * Pi
                    Rep1 = New ObjetRepéré
                    Point1 = New Po1
                    Point2 = New Po1
                End If
            Case 3
                If Rep1.EntitéGéométrique <> "Droite" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Droite" Then
                        Voir(Droites(Rep1.Indice))
                        Point1 = Droites(Rep1.Indice).Pt0
                        Point2 = Droites(Rep1.Indice).Pt1
                        Dim VectDroite As Vecteur = New Vecteur(Point1, Point2)
                        Ellipse1.Orientation = Math.Atan((VectDroite.X) / (-VectDroite.Y))
                        ' Method 3 centres the ellipse on the middle of the picked segment and
                        ' orients it along that segment.
                        Ellipse1.Centre = Milieu(Droites(Rep1.Indice).Origine, Droites(Rep1.Indice).Extrémité)
                    End If
                Else
                    Rayon = Math.Abs(Numcara(TextBox1.Text))
                    Ellipse1.Rayon = Rayon
                    ' The ratio makes the segment length equal 2 × Rayon × Rapport: a segment of
                    ' length 10 and a typed radius of 4 give 1.25.
                    Ellipse1.Rapport = DistPP(Droites(Rep1.Indice).Origine, Droites(Rep1.Indice).Extrémité) / (2 * Rayon)
                    Rep1 = New ObjetRepéré
                    Point1 = New Po1
                    Point2 = New Po1
                End If
            Case 4
                If Rep1.EntitéGéométrique <> "Ellipse" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Nothing, Ellipses, Nothing, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Ellipse" Then Voir(Ellipses(Rep1.Indice))
                Else
                    If Point1.X = 0 And Point1.Y = 0 Then
                        Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                        ' The radius is scaled by the click's distance from the centre compared
                        ' with the distance of the ellipse point that Pointu returns for the
                        ' click's Upoint parameter. A radius of 5, a click 6 from the centre and
                        ' that ellipse point 3 from it give 10.
                        Rayon = Ellipses(Rep1.Indice).Rayon * DistPP(Point1, Ellipses(Rep1.Indice).Centre) / DistPP(Ellipses(Rep1.Indice).Pointu(Ellipses(Rep1.Indice).Upoint(Point1)), Ellipses(Rep1.Indice).Centre)
                        ' Ellipse2 only carries the previewed radius to Voir. Ellipse1 is set on
                        ' the next click, from the picked ellipse and the text box value.
                        Dim Ellipse2 As Ellipse = Ellipses(Rep1.Indice)
                        Ellipse2.Rayon = Rayon
                        Voir(Ellipse2)
                        Voir(Point1)
                    Else
                        Ellipse1 = Ellipses(Rep1.Indice)
                        Rayon = Math.Abs(Numcara(TextBox1.Text))
                        Ellipse1.Rayon = Rayon
                        Rep1 = New ObjetRepéré
                        Point1 = New Po1
                    End If
                End If
        End Select
        If Ellipse1.u0 = Ellipse1.u1 Then
            Ellipse1.u0 = 0
            Ellipse1.u1 = 2 * Pi
        End If
        Ellipse1.Couleur = CouleurTraits
        Ellipse1.Style = Style
        Ellipse1.Largeur = Largeur
    End Sub
#End Region

#Region "Définition des Courbes"

    ''' <summary>
    ''' Builds Courbe1 either from points clicked one by one or as a parallel to an existing curve.
    ''' Method 1 does nothing beyond applying the style.
    ''' </summary>
    Private Sub DefCourbe()
        Select Case Méthode(MenuCourbe)
            Case 1
            Case 2 'Tracer d'une courbe par clics successifs
                ' Clicks add point coordinates to Lieu until Validation is set. The click after
                ' that hands the whole collection to the curve and starts an empty one, so later
                ' clicks do not add to the finished curve.
                If Validation Then
                    Courbe1.Parcours = Lieu
                    Validation = False
                    Lieu = New Collection

                Else
                    Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)  'Définition du point  repéré par clic souris
                    Voir(Point1)
                    Lieu.Add(Point1.Coor)
                End If

            Case 3
                If Rep1.EntitéGéométrique <> "Courbe" Then
                    Rep1 = ModuleGéométrie.Repère(Pclick, Nothing, Nothing, Nothing, Nothing, Courbes, Nothing, Nothing, "", 0)
                    If Rep1.EntitéGéométrique = "Courbe" Then Voir(Courbes(Rep1.Indice))
                Else
                    Distance = Numcara(TextBox1.Text)
                    ' A distance of 0 leaves an empty curve and keeps Rep1, so the next click
                    ' reads the text box again for the same picked curve.
                    If Distance = 0 Then
                        Courbe1 = New Courbe
                    Else
                        Courbe1 = CourbeParallèle(Courbes(Rep1.Indice), Distance)
                        Rep1 = New ObjetRepéré
                    End If
                End If


        End Select
        Courbe1.Couleur = CouleurTraits
        Courbe1.Style = Style
        Courbe1.Largeur = Largeur
    End Sub


#End Region

#Region "Routines"

    ''' <summary>
    ''' Temps is in seconds, measured against Timer, which counts seconds since midnight, so a wait
    ''' across midnight adds a day to the difference. The loop spins on the calling thread and
    ''' processes no window messages while it waits.
    ''' </summary>
    Private Sub Pause(ByVal Temps As Integer)
        Dim lastTime As Double
        lastTime = Microsoft.VisualBasic.Timer
        ' The +86400 and Mod keep the elapsed time positive across midnight. Started at 86399.5
        ' and checked at 0.7, the pause counts 1.2 seconds, which is enough to end a one-second
        ' wait.
        Do Until (Microsoft.VisualBasic.Timer - lastTime + 86400) Mod 86400 > Temps
        Loop
    End Sub

#End Region
End Class
