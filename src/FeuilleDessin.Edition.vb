' Trims and deletes drawing entities in response to clicks on the form, working on the shared
' collections Points, Droites, Cercles, Ellipses, Courbes, Cotes and Textes. Limiter runs once per
' click and keeps its progress in the form fields Rep1, Rep2 and Rep3. The first click picks the
' entity to trim and the next click picks a limit, while circles and ellipses need a third click
' for a second limit. Each finished trim adds a Plan built from all the collections to Plans and
' moves the edited entity to the end of its collection. It then clears the picks and redraws
' PictureBox1 and, when shown, Loupe1. Effacer removes the single entity found at the click,
' limited to the kind chosen in the erase menu, then redraws and refreshes the counts in the
' status bar.
Imports System.IO.File
Imports Microsoft.Win32
Imports System.Math


Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

#Region "Edition"

    ''' <summary>
    ''' Called once per click with Pclick already set. Which step runs depends on which of Rep1,
    ''' Rep2 and Rep3 already hold a pick, and the part that is kept is the one containing the first
    ''' click.
    ''' </summary>
    Private Sub Limiter()
        Dim NewD As Courbe
        Dim C As Cercle
        Dim D As Droite
        Dim E As Ellipse
        Dim N As Integer
        Dim NewP As Po1
        Dim Up As Double, uRep1 As Double, uRep2 As Double, uRep3 As Double

        BarreEtat.Panels(0).Text = "LIMITER"
        ' First step: only lines, circles, ellipses and curves can be picked, because Points is
        ' passed as Nothing. Voir shows the picked entity, and a miss clears Rep1 so the next
        ' click tries again.
        If Rep1.EntitéGéométrique = "" Then
            Rep1 = Repère(Pclick, Nothing, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, "", 0)
            Select Case Rep1.EntitéGéométrique
                Case "Droite" : Voir(Droites(Rep1.Indice))
                Case "Cercle" : Voir(Cercles(Rep1.Indice))
                Case "Ellipse" : Voir(Ellipses(Rep1.Indice))
                Case "Courbe" : Voir(Courbes(Rep1.Indice))
                Case "Rien" : Rep1 = Nothing
            End Select
        ElseIf Rep2.EntitéGéométrique = "" Then
            ' Second step: the limit may be of any kind, including a point, and Repère also
            ' receives the kind and index of the entity being trimmed.
            Rep2 = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, Rep1.EntitéGéométrique, Rep1.Indice)
            ' A limit click that hits nothing cuts a line at the click point below. A curve, circle
            ' or ellipse is left as it is, and the next click picks the limit again.
            If Rep2.EntitéGéométrique = "Rien" And Rep1.EntitéGéométrique <> "Droite" Then Rep2 = Nothing : Exit Sub

            ' For a circle or ellipse neither branch below runs, so Rep2 is kept and the third
            ' click, handled by the ElseIf further down, picks the second limit.
            If Rep1.EntitéGéométrique = "Droite" Then
                D = Droites.Item(Rep1.Indice)
                ' uRep1 is the line parameter of the first click and decides which end of the line
                ' moves.
                uRep1 = D.Upoint(Rep1.PointDeRepère)
                Select Case Rep2.EntitéGéométrique
                    Case "Point" : NewP = ProjectPointDroite(Points.Item(Rep2.Indice), D, True)
                    Case "Droite" : NewP = Intersect2Drt(Droites.Item(Rep2.Indice), D)
                    Case "Cercle" : NewP = IntersectionDroiteCercle(Pclick, D, Cercles.Item(Rep2.Indice))
                    Case "Ellipse" : NewP = IntersectionDroiteEllipse(Pclick, D, Ellipses.Item(Rep2.Indice))
                    Case "Courbe" : NewP = IntersectionDroiteCourbe(Pclick, D, Courbes.Item(Rep2.Indice))
                End Select
                ' A result of (0,0) is treated as no limit point and the click point itself
                ' becomes the limit. This also happens when the limit click hit nothing, since no
                ' case above then runs.
                If NewP.X = 0 And NewP.Y = 0 Then NewP = Pclick
                Up = D.Upoint(NewP)
                ' The end lying beyond the limit, as seen from the first click, is moved. Example:
                ' with the first click at u=0.3 and the limit at u=0.7, u1 becomes 0.7 and the
                ' part from u0 to 0.7 stays; with the limit at u=0.1, u0 becomes 0.1 instead.
                If Up > uRep1 Then
                    D.u1 = Up
                Else
                    D.u0 = Up
                End If
                ' A Plan of all seven collections is added to Plans before the collection is
                ' changed.
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
                ' Removing and re-adding moves the trimmed line to the end of Droites, so its
                ' index changes.
                Droites.Remove(Rep1.Indice)
                Droites.Add(D)
                ' Clearing both picks makes the next click start a new trim from the first step.
                Rep1 = Nothing
                Rep2 = Nothing
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()
            End If
            ' A curve gets no new bounds; it is rebuilt as a new Courbe that holds only the kept
            ' vertices.
            If Rep1.EntitéGéométrique = "Courbe" Then

                NewD = Courbes.Item(Rep1.Indice)
                uRep1 = NewD.UPoint(Rep1.PointDeRepère)
                Select Case Rep2.EntitéGéométrique
                    Case "Point" : NewP = ProjectPointCourbe(Points.Item(Rep2.Indice), NewD)
                    Case "Droite" : NewP = IntersectionDroiteCourbe(Pclick, Droites.Item(Rep2.Indice), NewD)
                    Case "Cercle" : NewP = IntersectionCercleCourbe(Pclick, Cercles.Item(Rep2.Indice), NewD)
                    Case "Ellipse" : NewP = IntersectionEllipseCourbe(Pclick, Ellipses.Item(Rep2.Indice), NewD)
                    Case "Courbe" : NewP = Intersection2Courbes(Pclick, NewD, Courbes.Item(Rep2.Indice))

                End Select
                ' The integer part of Up selects the segment, because vertex N sits at parameter
                ' N-1. For example, Up=2.4 lies between vertices 3 and 4.
                Up = NewD.UPoint(NewP)
                Dim C0 As Courbe = New Courbe
                ' With the cut at or before the first click, the cut point and the vertices after
                ' it are kept (vertices 4 onward for Up=2.4). Otherwise vertices 1 to 3 are kept,
                ' followed by the cut point.
                If Up <= uRep1 Then
                    C0.Ajouter(NewD.PointU(Up).Coor)
                    For N = Int(Up) + 2 To NewD.Longueur
                        C0.Ajouter(NewD.Indice(N))
                    Next
                Else
                    For N = 1 To Int(Up) + 1
                        C0.Ajouter(NewD.Indice(N))
                    Next
                    C0.Ajouter(NewD.PointU(Up).Coor)
                End If
                ' C0 is a new object, so the appearance of the old curve is copied onto it.
                C0.Couleur = NewD.Couleur
                C0.Largeur = NewD.Largeur
                C0.Style = NewD.Style
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
                Courbes.Remove(Rep1.Indice)
                Courbes.Add(C0)
                Rep1 = Nothing
                Rep2 = Nothing
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()
            End If
        ElseIf Rep1.EntitéGéométrique = "Cercle" Or Rep1.EntitéGéométrique = "Ellipse" Then
            ' Third step for circles and ellipses. A miss clears only Rep3, so Rep1 and Rep2 stay
            ' and the next click tries again for the second limit.
            Rep3 = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, Rep1.EntitéGéométrique, Rep1.Indice)
            If Rep3.EntitéGéométrique = "Rien" Then Rep3 = Nothing : Exit Sub
            If Rep1.EntitéGéométrique = "Cercle" Then
                C = Cercles.Item(Rep1.Indice)
                ' Three angles are compared: uRep1 for the first click, and uRep2 and uRep3 for
                ' the two limits.
                uRep1 = C.Upoint(Rep1.PointDeRepère)
                Select Case Rep2.EntitéGéométrique
                    Case "Point" : NewP = ProjectPointCercle(Points.Item(Rep2.Indice), C)
                    ' Each intersection is resolved near the point stored in that pick
                    ' (PointDeRepère), not near the current click, so each limit lands near where
                    ' it was clicked.
                    Case "Droite" : NewP = IntersectionDroiteCercle(Rep2.PointDeRepère, Droites.Item(Rep2.Indice), C)
                    Case "Cercle" : NewP = Intersection2Cercles(Rep2.PointDeRepère, Cercles.Item(Rep2.Indice), C)
                    Case "Ellipse" : NewP = IntersectionCercleEllipse(Rep2.PointDeRepère, C, Ellipses.Item(Rep2.Indice))
                    Case "Courbe" : NewP = IntersectionCercleCourbe(Rep2.PointDeRepère, C, Courbes.Item(Rep2.Indice))
                End Select
                uRep2 = C.Upoint(NewP)
                Select Case Rep3.EntitéGéométrique
                    Case "Point" : NewP = ProjectPointCercle(Points.Item(Rep3.Indice), C)
                    Case "Droite" : NewP = IntersectionDroiteCercle(Rep3.PointDeRepère, Droites.Item(Rep3.Indice), C)
                    Case "Cercle" : NewP = Intersection2Cercles(Rep3.PointDeRepère, Cercles.Item(Rep3.Indice), C)
                    Case "Ellipse" : NewP = IntersectionCercleEllipse(Rep3.PointDeRepère, C, Ellipses.Item(Rep3.Indice))
                    Case "Courbe" : NewP = IntersectionCercleCourbe(Rep3.PointDeRepère, C, Courbes.Item(Rep3.Indice))
                End Select
                uRep3 = C.Upoint(NewP)
                ' An angle of exactly -π/2 is moved up to 3π/2 before the comparisons.
                If uRep2 = -Pi / 2 Then uRep2 = uRep2 + 2 * Pi
                If uRep3 = -Pi / 2 Then uRep3 = uRep3 + 2 * Pi
                ' The six tests choose the arc from u0 to u1 that contains uRep1, adding 2π to the
                ' upper bound when the arc crosses the wrap. Example: uRep1=1, uRep2=2, uRep3=0.5
                ' gives u0=0.5, u1=2. With uRep1=3 and the same limits, the third test matches and
                ' gives u0=2, u1=0.5+2π≈6.78, which passes through 3.
                If uRep2 >= uRep1 And uRep3 <= uRep1 Then
                    C.u0 = uRep3
                    C.u1 = uRep2
                End If
                If uRep2 <= uRep1 And uRep3 >= uRep1 Then
                    C.u0 = uRep2
                    C.u1 = uRep3
                End If
                If uRep1 > uRep2 And uRep2 > uRep3 Then
                    C.u0 = uRep2
                    C.u1 = uRep3 + 2 * Pi
                End If
                If uRep2 > uRep3 And uRep3 > uRep1 Then
                    C.u0 = uRep2
                    C.u1 = uRep3 + 2 * Pi
                End If
                If uRep1 > uRep3 And uRep3 > uRep2 Then
                    C.u0 = uRep3
                    C.u1 = uRep2 + 2 * Pi
                End If
                If uRep3 > uRep2 And uRep2 > uRep1 Then
                    C.u0 = uRep3
                    C.u1 = uRep2 + 2 * Pi
                End If
                ' If the span exceeds a full turn, one turn is taken off u1. When both limits
                ' share an angle that differs from uRep1, none of the tests match and the bounds
                ' are left as they were.
                If C.u1 - C.u0 > 2 * Pi Then C.u1 = C.u1 - 2 * Pi
                ' The circle is recorded in Plans, moved to the end of Cercles and all three picks
                ' are cleared, as for lines.
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
                Cercles.Remove(Rep1.Indice)
                Cercles.Add(C)
                Rep1 = Nothing
                Rep2 = Nothing
                Rep3 = Nothing
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()

            End If
            ' Ellipses follow the same three-angle selection as circles, with E.Upoint supplying
            ' the parameter of each point.
            If Rep1.EntitéGéométrique = "Ellipse" Then

                E = Ellipses.Item(Rep1.Indice)
                uRep1 = E.Upoint(Rep1.PointDeRepère)
                Select Case Rep2.EntitéGéométrique
                    Case "Point" : NewP = ProjectPointEllipse(Points.Item(Rep2.Indice), E)
                    Case "Droite" : NewP = IntersectionDroiteEllipse(Rep2.PointDeRepère, Droites.Item(Rep2.Indice), E)
                    Case "Cercle" : NewP = IntersectionCercleEllipse(Rep2.PointDeRepère, Cercles.Item(Rep2.Indice), E)
                    Case "Ellipse" : NewP = Intersection2Ellipses(Rep2.PointDeRepère, E, Ellipses.Item(Rep2.Indice))
                    Case "Courbe" : NewP = IntersectionEllipseCourbe(Rep2.PointDeRepère, E, Courbes.Item(Rep2.Indice))
                End Select
                uRep2 = E.Upoint(NewP)

                Select Case Rep3.EntitéGéométrique
                    Case "Point" : NewP = ProjectPointEllipse(Points.Item(Rep3.Indice), E)
                    Case "Droite" : NewP = IntersectionDroiteEllipse(Rep3.PointDeRepère, Droites.Item(Rep3.Indice), E)
                    Case "Cercle" : NewP = IntersectionCercleEllipse(Rep3.PointDeRepère, Cercles.Item(Rep3.Indice), E)
                    Case "Ellipse" : NewP = Intersection2Ellipses(Rep3.PointDeRepère, E, Ellipses.Item(Rep3.Indice))
                    Case "Courbe" : NewP = IntersectionEllipseCourbe(Rep3.PointDeRepère, E, Courbes.Item(Rep3.Indice))
                End Select
                uRep3 = E.Upoint(NewP)
                If uRep2 = -Pi / 2 Then uRep2 = uRep2 + 2 * Pi
                If uRep3 = -Pi / 2 Then uRep3 = uRep3 + 2 * Pi
                If uRep2 >= uRep1 And uRep3 <= uRep1 Then
                    E.u0 = uRep3
                    E.u1 = uRep2
                End If
                If uRep2 <= uRep1 And uRep3 >= uRep1 Then
                    E.u0 = uRep2
                    E.u1 = uRep3
                End If
                If uRep1 > uRep2 And uRep2 > uRep3 Then
                    E.u0 = uRep2
                    E.u1 = uRep3 + 2 * Pi
                End If
                If uRep2 > uRep3 And uRep3 > uRep1 Then
                    E.u0 = uRep2
                    E.u1 = uRep3 + 2 * Pi
                End If
                If uRep1 > uRep3 And uRep3 > uRep2 Then
                    E.u0 = uRep3
                    E.u1 = uRep2 + 2 * Pi
                End If
                If uRep3 > uRep2 And uRep2 > uRep1 Then
                    E.u0 = uRep3
                    E.u1 = uRep2 + 2 * Pi
                End If
                If E.u1 - E.u0 > 2 * Pi Then E.u1 = E.u1 - 2 * Pi
                ' Same record, move to the end of the collection and reset as for circles.
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
                Ellipses.Remove(Rep1.Indice)
                Ellipses.Add(E)
                Rep1 = Nothing
                Rep2 = Nothing
                Rep3 = Nothing
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()
            End If
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Deletes the one entity found at Pclick in a single click, with no further steps.
    ''' </summary>
    Private Sub Effacer()
        Dim elem As ObjetRepéré
        BarreEtat.Panels(0).Text = "EFFACER"
        ' Menu mode 1 searches every kind. Modes 2 to 8 pass Nothing for all collections but one,
        ' so only Points, Droites, Cercles, Ellipses, Courbes, Cotes or Textes, in that order, can
        ' be hit.
        Select Case CInt(Méthode(MenuEffacer))
            Case 1 : elem = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Cotes, Textes, "", 0)
            Case 2 : elem = Repère(Pclick, Points, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
            Case 3 : elem = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
            Case 4 : elem = Repère(Pclick, Nothing, Nothing, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
            Case 5 : elem = Repère(Pclick, Nothing, Nothing, Nothing, Ellipses, Nothing, Nothing, Nothing, "", 0)
            Case 6 : elem = Repère(Pclick, Nothing, Nothing, Nothing, Nothing, Courbes, Nothing, Nothing, "", 0)
            Case 7 : elem = Repère(Pclick, Nothing, Nothing, Nothing, Nothing, Nothing, Cotes, Nothing, "", 0)
            Case 8 : elem = Repère(Pclick, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Textes, "", 0)
        End Select

        ' A miss ("Rien") leaves every collection unchanged, but the redraw and status update
        ' below still run.
        Select Case elem.EntitéGéométrique
            Case "Point" : Points.Remove(elem.Indice)
            Case "Droite" : Droites.Remove(elem.Indice)
            Case "Cercle" : Cercles.Remove(elem.Indice)
            Case "Ellipse" : Ellipses.Remove(elem.Indice)
            Case "Courbe" : Courbes.Remove(elem.Indice)
            Case "Cote" : Cotes.Remove(elem.Indice)
            Case "Texte" : Textes.Remove(elem.Indice)
            Case "Rien"
        End Select
        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
        ' The second status panel shows the counts of points, lines, circles, ellipses, curves and
        ' Cotes.
        BarreEtat.Panels(1).Text = Points.Count & " points " & Droites.Count & " droites " & Cercles.Count & " Cercles " & Ellipses.Count & " Ellipses " & Courbes.Count & " Courbes " & Cotes.Count & " Cotes "
    End Sub

End Class
