' Rotates or translates one picked drawing element (point, line, circle, ellipse or curve), and
' clears whole categories of elements. Before every change, a new Plan built from all the element
' collections is added to Plans. Tourner and Riper run over several clicks: the first click or
' clicks set a reference held in form fields (Centre, or Point1 and Point2 turned into Translat),
' and each later click picks an element through Repère and appends a transformed copy. The
' original is removed only when Méthode(MenuTransforme) returns 1. After each change the picture
' box is repainted, and so is the magnifier Loupe1 when it is visible.
Option Strict Off
Option Explicit On

Imports DESSIN.ModuleGéométrie
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

    '*********************************************** TRANSFORMATION DU Dessin
    '*********************************************************************
    Private Sub FeuilleDessin_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'Traitements appliqués à la fermeture de la feuille de dessin-----------------------
        Fmr.ContextMenu = Fmr.MenuContextuel
        Racine = ""


    End Sub
    Private Sub Tourner()
        ' A centre at exactly (0,0) is the marker for "no centre yet", so this click snaps a point
        ' through RepèrePoint and shows it with Voir instead of rotating anything.
        If Centre.X = 0 And Centre.Y = 0 Then
            Centre = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
            Voir(Centre)
        Else
            If Rep1.Indice = 0 Then
                ' The snapshot is taken before any element is picked, so a click that picks
                ' nothing still adds an entry to Plans.
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))

                ' The angle is read from TextBox1 on every click, in degrees, so changing the text
                ' between clicks changes the rotation of the next pick.
                Angle = Numcara(TextBox1.Text)
                Rep1 = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, "", 0)
                Select Case Rep1.EntitéGéométrique
                    Case "Point"
                        Dim P As Po1

                        P = Rotation(Points(Rep1.Indice), Centre, Angle)
                        P.Couleur = Points(Rep1.Indice).Couleur
                        ' Remove goes before Add, so the index in Rep1.Indice still points at the
                        ' original element when it is removed.
                        If Méthode(MenuTransforme) = 1 Then Points.Remove(Rep1.Indice)
                        Points.Add(P)

                    Case "Droite"
                        Dim DR As Droite
                        DR = Droites(Rep1.Indice)
                        DR.Pt0 = Rotation(Droites(Rep1.Indice).Pt0, Centre, Angle)
                        DR.Pt1 = Rotation(Droites(Rep1.Indice).Pt1, Centre, Angle)
                        If Méthode(MenuTransforme) = 1 Then Droites.Remove(Rep1.Indice)
                        Droites.Add(DR)

                    Case "Cercle"
                        Dim C1 As Cercle
                        C1 = Cercles(Rep1.Indice)
                        C1.Centre = Rotation(Cercles(Rep1.Indice).Centre, Centre, Angle)
                        ' Both arc angles turn by the same amount in radians, so the arc span
                        ' stays the same. With Angle = 90, π/2 ≈ 1.5708 is added to u0 and to u1.
                        C1.u0 = Cercles(Rep1.Indice).u0 + Angle * Pi / 180
                        C1.u1 = Cercles(Rep1.Indice).u1 + Angle * Pi / 180
                        ' The wrap shifts both ends together to keep u0 < u1. For example, u0 =
                        ' 5.0 and u1 = 6.0 become 6.5708 and 7.5708; u1 ≥ 2π, so both lose 2π and
                        ' become 0.2876 and 1.2876.
                        If C1.u1 >= 2 * Pi Then
                            C1.u1 = C1.u1 - 2 * Pi
                            C1.u0 = C1.u0 - 2 * Pi
                        End If
                        ' This is the matching wrap for negative angles. For example, u0 = 0.5
                        ' turned by −90° gives −1.0708, and both ends then gain 2π.
                        If C1.u0 <= 0 Then
                            C1.u1 = C1.u1 + 2 * Pi
                            C1.u0 = C1.u0 + 2 * Pi
                        End If

                        ' Here the copy is added before the original is removed; Add appends at
                        ' the end, so Rep1.Indice still names the original.
                        Cercles.Add(C1)
                        If Méthode(MenuTransforme) = 1 Then Cercles.Remove(Rep1.Indice)
                    Case "Ellipse"
                        Dim El As Ellipse
                        El = Ellipses(Rep1.Indice)
                        El.Centre = Rotation(Ellipses(Rep1.Indice).Centre, Centre, Angle)
                        ' The orientation is kept in (0, 2π) by a single ±2π step. For example,
                        ' 6.0 + π/2 = 7.5708 becomes 1.2876.
                        El.Orientation = Ellipses(Rep1.Indice).Orientation + Angle * Pi / 180
                        If El.Orientation >= 2 * Pi Then
                            El.Orientation = El.Orientation - 2 * Pi
                        End If
                        If El.Orientation <= 0 Then
                            El.Orientation = El.Orientation + 2 * Pi
                        End If
                        Ellipses.Add(El)
                        If Méthode(MenuTransforme) = 1 Then Ellipses.Remove(Rep1.Indice)

                    Case "Courbe"
                        Dim C As Courbe
                        Dim N As Integer

                        ' The curve coordinates are indexed from 1 to Longueur. Each coordinate is
                        ' wrapped in a Po1 so that Rotation can be used, and the rotated
                        ' coordinates are appended in the same order.
                        For N = 1 To Courbes(Rep1.Indice).Longueur
                            Dim Coor As Coordonnées
                            Dim P, Q As Po1

                            Coor = Courbes(Rep1.Indice).Indice(N)
                            P = New Po1(Coor)
                            Q = Rotation(P, Centre, Angle)
                            Coor = Q.Coor
                            C.Ajouter(Coor)
                        Next
                        ' The new curve is built point by point, so colour, width and style have
                        ' to be copied over separately.
                        C.Couleur = Courbes(Rep1.Indice).Couleur
                        C.Largeur = Courbes(Rep1.Indice).Largeur
                        C.Style = Courbes(Rep1.Indice).Style
                        If Méthode(MenuTransforme) = 1 Then Courbes.Remove(Rep1.Indice)
                        Courbes.Add(C)
                End Select
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()
                ' Resetting Rep1 brings Indice back for the next pick, because the If above only
                ' acts when Rep1.Indice is 0.
                Rep1 = New ObjetRepéré
            End If
        End If
    End Sub
    Private Sub Riper()
        ' A zero-length Translat means no vector is set yet. The next two clicks snap Point1 and
        ' then Point2, each with (0,0) as the unset marker.
        If Translat.Longueur = 0 Then
            If Point1.X = 0 And Point1.Y = 0 Then
                Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                Voir(Point1)
            ElseIf Point2.X = 0 And Point2.Y = 0 Then
                Point2 = RepèrePoint(Pclick, Points, Droites, Cercles, Ellipses, Courbes, True)
                Voir(Point2)
                ' The vector runs from the first snapped point to the second. Both points are then
                ' reset, so a later zero-length vector can be set up again from two new clicks.
                Translat = New Vecteur(Point1, Point2)
                Point1 = New Po1
                Point2 = New Po1
            End If
        Else
            If Rep1.Indice = 0 Then
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
                Rep1 = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, "", 0)
                Select Case Rep1.EntitéGéométrique
                    Case "Point"
                        Dim P As Po1

                        P = Points(Rep1.Indice)
                        ' Translation is plain addition. For example, a point at (10, 5) moved by
                        ' Translat (3, −2) lands at (13, 3).
                        P.X = P.X + Translat.X
                        P.Y = P.Y + Translat.Y
                        If Méthode(MenuTransforme) = 1 Then Points.Remove(Rep1.Indice)
                        Points.Add(P)
                    Case "Droite"
                        Dim DR As Droite
                        DR = Droites(Rep1.Indice)
                        ' Both endpoints are shifted by the same vector, so the line keeps its
                        ' length and direction.
                        DR.Pt0.X = DR.Pt0.X + Translat.X
                        DR.Pt0.Y = DR.Pt0.Y + Translat.Y
                        DR.Pt1.X = DR.Pt1.X + Translat.X
                        DR.Pt1.Y = DR.Pt1.Y + Translat.Y
                        If Méthode(MenuTransforme) = 1 Then Droites.Remove(Rep1.Indice)
                        Droites.Add(DR)
                    Case "Cercle"
                        Dim C1 As Cercle
                        C1 = Cercles(Rep1.Indice)
                        ' Only the centre moves; the radius and the arc angles are left as they
                        ' were.
                        C1.Centre.X = C1.Centre.X + Translat.X
                        C1.Centre.Y = C1.Centre.Y + Translat.Y
                        If Méthode(MenuTransforme) = 1 Then Cercles.Remove(Rep1.Indice)
                        Cercles.Add(C1)

                    Case "Ellipse"
                        Dim El As Ellipse
                        El = Ellipses(Rep1.Indice)
                        ' Only the centre moves; the orientation is left as it was, since
                        ' translation does not turn the ellipse.
                        El.Centre.X = El.Centre.X + Translat.X
                        El.Centre.Y = El.Centre.Y + Translat.Y

                        If Méthode(MenuTransforme) = 1 Then Ellipses.Remove(Rep1.Indice)
                        Ellipses.Add(El)

                    Case "Courbe"
                        Dim C As Courbe

                        ' Each coordinate is shifted directly, without going through a Po1 as the
                        ' rotation does, and is appended to the new curve.
                        For Ncoor As Integer = 1 To Courbes(Rep1.Indice).Longueur
                            Dim Coor As Coordonnées

                            Coor = Courbes(Rep1.Indice).Indice(Ncoor)
                            Coor.X = Coor.X + Translat.X
                            Coor.Y = Coor.Y + Translat.Y
                            C.Ajouter(Coor)
                        Next
                        C.Couleur = Courbes(Rep1.Indice).Couleur
                        C.Largeur = Courbes(Rep1.Indice).Largeur
                        C.Style = Courbes(Rep1.Indice).Style
                        If Méthode(MenuTransforme) = 1 Then Courbes.Remove(Rep1.Indice)
                        Courbes.Add(C)
                End Select
                ' Rep1 is reset before repainting so that the next click picks a new element while
                ' Translat stays in force.
                Rep1 = New ObjetRepéré
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()

            End If
        End If
    End Sub
    Private Sub MnuSupPoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSupPoints.Click
        ' The current collections are recorded in Plans before the Points reference is replaced by
        ' an empty Collection.
        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
        Points = New Collection

        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()

    End Sub
    Private Sub MnuSupDroites_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSupDroites.Click
        ' Same pattern as for points: snapshot first, then an empty collection of lines.
        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
        Droites = New Collection
        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
    End Sub

    Private Sub MnuSupCercles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSupCercles.Click
        ' Same pattern: snapshot first, then an empty collection of circles.
        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
        Cercles = New Collection
        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
    End Sub

    Private Sub MnuSupCotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSupCotes.Click
        ' Same pattern: snapshot first, then an empty collection of dimensions (Cotes).
        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
        Cotes = New Collection
        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
    End Sub

End Class
