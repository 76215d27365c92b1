' Draws dimension annotations, points, segments, arcs and dimension labels on the drawing, either
' in the main picture box or magnified inside Loupe1. DessineCote chooses a layout from Cte.Type
' and builds temporary Droite and Cercle values for the dimension line, extension lines and arcs.
' It passes them to DessineDroite and DessineCercle, adds arrowheads through DessineFlècheDroite
' or DessineFlècheCercle, and writes the label through DessineTexteCote. The routines that draw
' map sheet coordinates to pixels the same way: they add DécalX, subtract from DécalY so sheet Y
' grows upward, and multiply by Echelle. When Plus is True they then re-centre that pixel on the
' loupe centre and scale it by Zoom. Pens, brushes, string formats and zoomed fonts are created
' inside each call and disposed before it returns.
Imports System.Drawing.Drawing2D

Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

    '************************************************************************

    Private Sub DessineCote(ByVal Cte As Cote, ByVal Graphique As Graphics, ByVal Plus As Boolean)
        Dim CouleurCte As Color

        ' An unset dimension colour falls back to the current ink colour before the pale tint is
        ' derived from it.
        If Cte.Couleur.Equals(Color.Empty) Then Cte.Couleur = CouleurEncre
        ' Each channel becomes c/4 + 191, mixing a quarter of the ink into near-white: black ink
        ' (0,0,0) gives grey (191,191,191), and white reaches 255 after CInt rounds 254.75. Lines
        ' drawn with this tint recede, while arrowheads and text keep the full Cte.Couleur.
        CouleurCte = Color.FromArgb(CInt(Cte.Couleur.R / 4 + 191), CInt(Cte.Couleur.G / 4 + 191), CInt(Cte.Couleur.B / 4 + 191))

        Dim Drt As Droite, Drt1 As Droite, Drt2 As Droite
        Dim u As Double, tmp As Double

        Dim Cerc As Cercle

        Dim VecteurCoté As Vecteur, VectCteToPt1 As Vecteur
        Dim ResProdVect As Double, Vect As Vecteur

        ' Cte.Type picks the layout; a value outside 1 to 6 matches no case and nothing is drawn.
        Select Case Cte.Type
            ' Aligned dimension between Point1 and Point2: the segment is shifted sideways toward
            ' PointCote to form the dimension line, and an extension line joins each point to it.
            Case 1
                'Cote Base
                VecteurCoté.X = Cte.Point2.X - Cte.Point1.X
                VecteurCoté.Y = Cte.Point2.Y - Cte.Point1.Y

                VectCteToPt1.X = Cte.PointCote.X - Cte.Point1.X
                VectCteToPt1.Y = Cte.PointCote.Y - Cte.Point1.Y

                ResProdVect = ProdVect(VecteurCoté, VectCteToPt1)

                ' The sign of ProdVect tells which side of Point1→Point2 PointCote lies on, and
                ' (-Y, X) times that sign is the perpendicular toward that side; e.g. VecteurCoté
                ' (10,0) gives (0,10) for sign +1 and (0,-10) for sign -1.
                Vect.X = -VecteurCoté.Y * Math.Sign(ResProdVect)
                Vect.Y = VecteurCoté.X * Math.Sign(ResProdVect)

                Drt.Pt0 = Cte.Point1
                Drt.Pt1 = Cte.Point2

                ' Longueur is set to the DistPD distance of PointCote from Point1–Point2, so
                ' moving both ends by Vect places the dimension line at that distance.
                Vect.Longueur = DistPD(Cte.PointCote, Drt)

                Drt.Pt0.X = Drt.Pt0.X + Vect.X
                Drt.Pt0.Y = Drt.Pt0.Y + Vect.Y

                Drt.Pt1.X = Drt.Pt1.X + Vect.X
                Drt.Pt1.Y = Drt.Pt1.Y + Vect.Y

                Drt.u0 = 0
                Drt.u1 = 1

                u = Drt.Upoint(Cte.PointCote)
                If u > Drt.u1 Then Drt.u1 = u
                If u < Drt.u0 Then Drt.u0 = u

                Drt.Largeur = 1
                Drt.Couleur = CouleurCte
                DessineDroite(Drt, Graphique, Plus)

                ' u is passed so the arrows flip outside when PointCote lies beyond the ends; True
                ' puts arrows at both ends.
                DessineFlècheDroite(Drt, Cte.Couleur, Graphique, Plus, u, True)

                ' Extension line from Point1 toward the shifted Pt0, lengthened by 2 so it
                ' slightly overshoots the dimension line.
                Vect = New Vecteur(Cte.Point1, Drt.Pt0)
                Vect.Longueur = Vect.Longueur + 2
                Drt1.Pt0 = Cte.Point1
                Drt1.Pt1.X = Drt1.Pt0.X + Vect.X
                Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y
                Drt1.u0 = 0
                Drt1.u1 = 1
                Drt1.Largeur = 1
                Drt1.Couleur = CouleurCte
                DessineDroite(Drt1, Graphique, Plus)

                ' Same for Point2, running 2 past the shifted Pt1.
                Vect = New Vecteur(Cte.Point2, Drt.Pt1)
                Vect.Longueur = Vect.Longueur + 2
                Drt2.Pt0 = Cte.Point2
                Drt2.Pt1.X = Drt2.Pt0.X + Vect.X
                Drt2.Pt1.Y = Drt2.Pt0.Y + Vect.Y
                Drt2.u0 = 0
                Drt2.u1 = 1
                Drt2.Largeur = 1
                Drt2.Couleur = CouleurCte
                DessineDroite(Drt2, Graphique, Plus)

                DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)


            ' Distance from Point1 to the line Droite2: the dimension runs from Point1's
            ' projection on Droite2 to Point1 and is then offset toward PointCote exactly as in
            ' case 1.
            Case 2
                'Cote == Droite horizontale/verticale
                Drt.Pt0 = ProjectPointDroite(Cte.Point1, Cte.Droite2, True)
                Drt.Pt1 = Cte.Point1

                VecteurCoté = New Vecteur(Drt.Pt0, Drt.Pt1)
                VectCteToPt1 = New Vecteur(Drt.Pt0, Cte.PointCote)

                ResProdVect = ProdVect(VecteurCoté, VectCteToPt1)

                Vect.X = -VecteurCoté.Y * Math.Sign(ResProdVect)
                Vect.Y = VecteurCoté.X * Math.Sign(ResProdVect)

                Vect.Longueur = DistPD(Cte.PointCote, Drt)

                Drt.Pt0.X = Drt.Pt0.X + Vect.X
                Drt.Pt0.Y = Drt.Pt0.Y + Vect.Y

                Drt.Pt1.X = Drt.Pt1.X + Vect.X
                Drt.Pt1.Y = Drt.Pt1.Y + Vect.Y

                Drt.u0 = 0
                Drt.u1 = 1
                u = Drt.Upoint(Cte.PointCote)
                If u > Drt.u1 Then Drt.u1 = u
                If u < Drt.u0 Then Drt.u0 = u
                Drt.Largeur = 1
                Drt.Couleur = CouleurCte
                DessineDroite(Drt, Graphique, Plus)

                DessineFlècheDroite(Drt, Cte.Couleur, Graphique, Plus, u, True)

                ' Droite2 gets an extension line only when PointCote's parameter on it lies
                ' outside its drawn span u0..u1; it starts at Extrémité past u1 or at Origine
                ' before u0 and runs 2 past the dimension line's Pt0.
                u = Cte.Droite2.Upoint(Cte.PointCote)
                If u > Cte.Droite2.u1 Then Drt1.Pt0 = Cte.Droite2.Extrémité
                If u < Cte.Droite2.u0 Then Drt1.Pt0 = Cte.Droite2.Origine
                If u > Cte.Droite2.u1 Or u < Cte.Droite2.u0 Then
                    Vect = New Vecteur(Drt1.Pt0, Drt.Pt0)
                    Vect.Longueur = Vect.Longueur + 2
                    Drt1.Pt1.X = Drt1.Pt0.X + Vect.X
                    Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y
                    Drt1.u0 = 0
                    Drt1.u1 = 1
                    Drt1.Largeur = 1
                    Drt1.Couleur = CouleurCte
                    DessineDroite(Drt1, Graphique, Plus)
                End If

                ' Extension line from Point1 itself, overshooting the shifted Pt1 by 2.
                Vect = New Vecteur(Cte.Point1, Drt.Pt1)
                Vect.Longueur = Vect.Longueur + 2
                Drt1.Pt0 = Cte.Point1
                Drt1.Pt1.X = Drt1.Pt0.X + Vect.X
                Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y
                Drt1.u0 = 0
                Drt1.u1 = 1
                Drt1.Largeur = 1
                Drt1.Couleur = CouleurCte
                DessineDroite(Drt1, Graphique, Plus)

                DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)

            ' Mirror of case 2, with Point2 measured to Droite1; Droite1's end test follows, and
            ' Point2's extension line goes into Drt2.
            Case 3
                'Cote == Droite horizontale/verticale
                Drt.Pt0 = ProjectPointDroite(Cte.Point2, Cte.Droite1, True)
                Drt.Pt1 = Cte.Point2

                VecteurCoté = New Vecteur(Drt.Pt0, Drt.Pt1)
                VectCteToPt1 = New Vecteur(Drt.Pt0, Cte.PointCote)

                ResProdVect = ProdVect(VecteurCoté, VectCteToPt1)

                Vect.X = -VecteurCoté.Y * Math.Sign(ResProdVect)
                Vect.Y = VecteurCoté.X * Math.Sign(ResProdVect)

                Vect.Longueur = DistPD(Cte.PointCote, Drt)

                Drt.Pt0.X = Drt.Pt0.X + Vect.X
                Drt.Pt0.Y = Drt.Pt0.Y + Vect.Y

                Drt.Pt1.X = Drt.Pt1.X + Vect.X
                Drt.Pt1.Y = Drt.Pt1.Y + Vect.Y

                Drt.u0 = 0
                Drt.u1 = 1
                u = Drt.Upoint(Cte.PointCote)
                If u > Drt.u1 Then Drt.u1 = u
                If u < Drt.u0 Then Drt.u0 = u
                Drt.Largeur = 1
                Drt.Couleur = CouleurCte
                DessineDroite(Drt, Graphique, Plus)

                DessineFlècheDroite(Drt, Cte.Couleur, Graphique, Plus, u, True)

                u = Cte.Droite1.Upoint(Cte.PointCote)
                If u > Cte.Droite1.u1 Then Drt1.Pt0 = Cte.Droite1.Extrémité
                If u < Cte.Droite1.u0 Then Drt1.Pt0 = Cte.Droite1.Origine
                If u > Cte.Droite1.u1 Or u < Cte.Droite1.u0 Then
                    Vect = New Vecteur(Drt1.Pt0, Drt.Pt0)
                    Vect.Longueur = Vect.Longueur + 2
                    Drt1.Pt1.X = Drt1.Pt0.X + Vect.X
                    Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y
                    Drt1.u0 = 0
                    Drt1.u1 = 1
                    Drt1.Largeur = 1
                    Drt1.Couleur = CouleurCte
                    DessineDroite(Drt1, Graphique, Plus)
                End If

                Vect = New Vecteur(Cte.Point2, Drt.Pt1)
                Vect.Longueur = Vect.Longueur + 2
                Drt2.Pt0 = Cte.Point2
                Drt2.Pt1.X = Drt2.Pt0.X + Vect.X
                Drt2.Pt1.Y = Drt2.Pt0.Y + Vect.Y
                Drt2.u0 = 0
                Drt2.u1 = 1
                Drt2.Largeur = 1
                Drt2.Couleur = CouleurCte
                DessineDroite(Drt2, Graphique, Plus)

                DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)

            Case 4
                'Cote == distance entre 2 droites parallèles
                If Math.Abs(DistPD(Cte.Point1, Cte.Droite2) - DistPD(Cte.Point2, Cte.Droite1)) < 0.01 Then

                    ' The dimension line joins PointCote's projections on both lines, then u0..u1
                    ' are stretched as in case 1 if PointCote is not between them.
                    Drt.Pt0 = ProjectPointDroite(Cte.PointCote, Cte.Droite1, True)
                    Drt.Pt1 = ProjectPointDroite(Cte.PointCote, Cte.Droite2, True)

                    Drt.u0 = 0
                    Drt.u1 = 1
                    u = Drt.Upoint(Cte.PointCote)
                    If u > Drt.u1 Then Drt.u1 = u
                    If u < Drt.u0 Then Drt.u0 = u

                    Drt.Largeur = 1
                    Drt.Couleur = CouleurCte
                    DessineDroite(Drt, Graphique, Plus)

                    DessineFlècheDroite(Drt, Cte.Couleur, Graphique, Plus, u, True)

                    ' Each line gets its own extension only when PointCote lies outside that
                    ' line's drawn span: Droite1's extension ends 2 past Drt.Pt0 and Droite2's
                    ' ends 2 past Drt.Pt1.
                    u = Cte.Droite1.Upoint(Cte.PointCote)
                    If u > Cte.Droite1.u1 Then Drt1.Pt0 = Cte.Droite1.Extrémité
                    If u < Cte.Droite1.u0 Then Drt1.Pt0 = Cte.Droite1.Origine
                    If u > Cte.Droite1.u1 Or u < Cte.Droite1.u0 Then
                        Vect = New Vecteur(Drt1.Pt0, Drt.Pt0)
                        Vect.Longueur = Vect.Longueur + 2
                        Drt1.Pt1.X = Drt1.Pt0.X + Vect.X
                        Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y
                        Drt1.u0 = 0
                        Drt1.u1 = 1
                        Drt1.Largeur = 1
                        Drt1.Couleur = CouleurCte
                        DessineDroite(Drt1, Graphique, Plus)
                    End If

                    u = Cte.Droite2.Upoint(Cte.PointCote)
                    If u > Cte.Droite2.u1 Then Drt1.Pt0 = Cte.Droite2.Extrémité
                    If u < Cte.Droite2.u0 Then Drt1.Pt0 = Cte.Droite2.Origine
                    If u > Cte.Droite2.u1 Or u < Cte.Droite2.u0 Then
                        Vect = New Vecteur(Drt1.Pt0, Drt.Pt1)
                        Vect.Longueur = Vect.Longueur + 2
                        Drt1.Pt1.X = Drt1.Pt0.X + Vect.X
                        Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y
                        Drt1.u0 = 0
                        Drt1.u1 = 1
                        Drt1.Largeur = 1
                        Drt1.Couleur = CouleurCte
                        DessineDroite(Drt1, Graphique, Plus)
                    End If

                    DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)

                Else
                    'Cotation angulaire
                    Cerc.Centre = Intersect2Drt(Cte.Droite1, Cte.Droite2)
                    Cerc.Rayon = DistPP(Cerc.Centre, Cte.PointCote)
                    Cerc.Couleur = CouleurCte
                    Cerc.Largeur = 1

                    ' Arc limits are the angles of Point1 and Point2, in radians as DessineCercle
                    ' converts them, swapped if needed so u0 ≤ u1.
                    Cerc.u0 = Cerc.Upoint(Cte.Point1)
                    Cerc.u1 = Cerc.Upoint(Cte.Point2)
                    If Cerc.u0 > Cerc.u1 Then
                        tmp = Cerc.u0
                        Cerc.u0 = Cerc.u1
                        Cerc.u1 = tmp
                    End If
                    u = Cerc.Upoint(Cte.PointCote)
                    ' If PointCote's angle is outside that range, the other arc is used, from u1
                    ' round to u0 + 2π, so u1 stays above u0; e.g. limits 0.5 and 2.0 with
                    ' PointCote at 3.0 give an arc from 2.0 to about 6.78.
                    If u < Cerc.u0 Or u > Cerc.u1 Then
                        tmp = Cerc.u0 + 2 * Pi
                        Cerc.u0 = Cerc.u1
                        Cerc.u1 = tmp
                    End If
                    DessineCercle(Cerc, Graphique, Plus)

                    DessineFlècheCercle(Cerc, Cte.Couleur, Graphique, Plus)


                    Drt.Pt1 = Cerc.Origine
                    Drt.Largeur = 1
                    Drt.Couleur = CouleurCte
                    Drt.u0 = 0
                    Drt.u1 = 1.1
                    ' Each arc end is matched with the nearer of the two lines and gets an
                    ' extension only if it lies outside that line's drawn span; the extension
                    ' starts at the line's end on that side, and u1 = 1.1 carries it 10% past
                    ' Cerc.Origine.
                    If DistPD(Cerc.Origine, Cte.Droite1) < DistPD(Cerc.Origine, Cte.Droite2) Then
                        u = Cte.Droite1.Upoint(Cerc.Origine)
                        If u > Cte.Droite1.u1 Or u < Cte.Droite1.u0 Then
                            If u > Cte.Droite1.u1 Then Drt.Pt0 = Cte.Droite1.Extrémité
                            If u < Cte.Droite1.u0 Then Drt.Pt0 = Cte.Droite1.Origine
                            DessineDroite(Drt, Graphique, Plus)
                        End If
                    Else
                        u = Cte.Droite2.Upoint(Cerc.Origine)
                        If u > Cte.Droite2.u1 Or u < Cte.Droite2.u0 Then
                            If u > Cte.Droite2.u1 Then Drt.Pt0 = Cte.Droite2.Extrémité
                            If u < Cte.Droite2.u0 Then Drt.Pt0 = Cte.Droite2.Origine
                            DessineDroite(Drt, Graphique, Plus)
                        End If
                    End If

                    ' Same test for the other arc end, Cerc.Extrémité.
                    Drt.Pt1 = Cerc.Extrémité
                    Drt.u0 = 0
                    Drt.u1 = 1.1
                    If DistPD(Cerc.Extrémité, Cte.Droite1) < DistPD(Cerc.Extrémité, Cte.Droite2) Then
                        u = Cte.Droite1.Upoint(Cerc.Extrémité)
                        If u > Cte.Droite1.u1 Or u < Cte.Droite1.u0 Then
                            If u > Cte.Droite1.u1 Then Drt.Pt0 = Cte.Droite1.Extrémité
                            If u < Cte.Droite1.u0 Then Drt.Pt0 = Cte.Droite1.Origine
                            DessineDroite(Drt, Graphique, Plus)
                        End If
                    Else
                        u = Cte.Droite2.Upoint(Cerc.Extrémité)
                        If u > Cte.Droite2.u1 Or u < Cte.Droite2.u0 Then
                            If u > Cte.Droite2.u1 Then Drt.Pt0 = Cte.Droite2.Extrémité
                            If u < Cte.Droite2.u0 Then Drt.Pt0 = Cte.Droite2.Origine
                            DessineDroite(Drt, Graphique, Plus)
                        End If
                    End If

                    DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)

                End If

            ' Diameter dimension: Pt1 is PointCote projected onto the circle, and Pt0 is placed 2
            ' × Rayon from Pt1 through the centre, so the line spans a full diameter with arrows
            ' at both ends.
            Case 5
                Drt.Pt0 = Cte.PointCote
                Drt.Pt1 = ProjectPointCercle(Drt.Pt0, Cte.Cercle)
                Drt.u0 = 0
                Drt.u1 = 1

                VectCteToPt1 = New Vecteur(Drt.Pt1, Cte.Cercle.Centre)
                VectCteToPt1.Longueur = Cte.Cercle.Rayon * 2
                Drt.Pt0.X = Drt.Pt1.X + VectCteToPt1.X
                Drt.Pt0.Y = Drt.Pt1.Y + VectCteToPt1.Y

                ' u0..u1 grow to reach PointCote when it lies outside the diameter.
                u = Drt.Upoint(Cte.PointCote)
                If u > Drt.u1 Then Drt.u1 = u
                If u < Drt.u0 Then Drt.u0 = u
                Drt.Largeur = 1
                Drt.Couleur = CouleurCte
                DessineDroite(Drt, Graphique, Plus)

                DessineFlècheDroite(Drt, Cte.Couleur, Graphique, Plus, u, True)

                DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)


            ' Radius dimension from the centre toward PointCote, with a single arrow at the circle
            ' end.
            Case 6
                'cote cercle
                VectCteToPt1 = New Vecteur(Cte.Cercle.Centre, Cte.PointCote)
                u = Cte.Cercle.Upoint(Cte.PointCote)
                ' If PointCote's angle u, or u + 2π, lies within the arc's u0..u1, the radius
                ' points at PointCote; otherwise the negative length sends it to the opposite side
                ' of the centre.
                If (u >= Cte.Cercle.u0 And u <= Cte.Cercle.u1) Or (u + 2 * Pi >= Cte.Cercle.u0 And u + 2 * Pi <= Cte.Cercle.u1) Then
                    VectCteToPt1.Longueur = Cte.Cercle.Rayon
                Else
                    VectCteToPt1.Longueur = -Cte.Cercle.Rayon
                End If


                Drt.Pt0 = Cte.Cercle.Centre
                Drt.Pt1.X = Drt.Pt0.X + VectCteToPt1.X
                Drt.Pt1.Y = Drt.Pt0.Y + VectCteToPt1.Y
                u = Drt.Upoint(Cte.PointCote)

                Drt.u0 = 0
                Drt.u1 = 1
                If u > Drt.u1 Then Drt.u1 = u
                If u < Drt.u0 Then Drt.u0 = u

                Drt.Largeur = 1
                Drt.Couleur = CouleurCte
                DessineDroite(Drt, Graphique, Plus)

                ' False skips the arrow at the centre end (Pt0).
                DessineFlècheDroite(Drt, Cte.Couleur, Graphique, Plus, u, False)

                DessineTexteCote(Cte, Graphique, Plus, Cte.Couleur)
        End Select

    End Sub
    ''' <summary>
    ''' Draws a point as a cross made of a horizontal and a vertical stroke, each reaching
    ''' TailleDesPoints / FacteurEcran pixels to either side of the point's screen position, with a
    ''' pen 1 / FacteurEpais wide.
    ''' </summary>
    Private Sub DessinePoint(ByVal Pt As Po1, ByVal Graphique As Graphics, ByVal plus As Boolean)

        Dim Loupe_Point As New Po1
        ' Points with X or Y not above 0, or beyond the picture box once scaled by Echelle, are
        ' not drawn. Screen Y runs down from DécalY, as in y1 below.
        If (DécalY - Pt.Y) * Echelle > Me.PictureBox1.Height Then Exit Sub
        If Pt.Y <= 0 Then Exit Sub
        If Pt.X * Echelle > Me.PictureBox1.Width Then Exit Sub
        If Pt.X <= 0 Then Exit Sub
        Dim StyleCroix As New Pen(Pt.Couleur)
        StyleCroix.Color = Pt.Couleur
        StyleCroix.Width = (1 / FacteurEpais)

        Dim x1 As Single = (DécalX + Pt.X) * Echelle - TailleDesPoints / FacteurEcran
        Dim x2 As Single = (DécalX + Pt.X) * Echelle + TailleDesPoints / FacteurEcran
        Dim y1 As Single = (DécalY - Pt.Y) * Echelle
        Dim y2 As Single = (DécalY - Pt.Y) * Echelle
        ' For the loupe, each pixel coordinate is re-centred on the loupe centre, taken relative
        ' to PictureBox1 by subtracting its Left and Top, then scaled by Zoom; e.g. x = 110 with
        ' the centre at 100, Zoom 2 and Loupe1 80 wide lands at (110 − 100) × 2 + 40 = 60.
        If plus Then
            Loupe_Point.X = Loupe1.centre.x - Me.PictureBox1.Left
            Loupe_Point.Y = Loupe1.centre.y - Me.PictureBox1.Top
            x1 = (x1 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y1 = (y1 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
            x2 = (x2 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y2 = (y2 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
        End If
        Graphique.DrawLine(StyleCroix, x1, y1, x2, y2)

        ' The vertical stroke recomputes its ends from the sheet position because x1..y2 were
        ' overwritten by the loupe mapping above.
        x1 = (DécalX + Pt.X) * Echelle
        x2 = (DécalX + Pt.X) * Echelle
        y1 = (DécalY - Pt.Y) * Echelle - TailleDesPoints / FacteurEcran
        y2 = (DécalY - Pt.Y) * Echelle + TailleDesPoints / FacteurEcran
        If plus Then
            Loupe_Point.X = Loupe1.centre.x - Me.PictureBox1.Left
            Loupe_Point.Y = Loupe1.centre.y - Me.PictureBox1.Top
            x1 = (x1 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y1 = (y1 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
            x2 = (x2 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y2 = (y2 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
        End If
        Graphique.DrawLine(StyleCroix, x1, y1, x2, y2)
        StyleCroix.Dispose()


    End Sub
    ''' <summary>
    ''' Draws the part of a Droite between parameters u0 and u1, each end computed as Pt0 + u·(Pt1 −
    ''' Pt0) before mapping to pixels: u0 = 0 with u1 = 1 gives exactly Pt0 to Pt1, and u1 = 1.1
    ''' runs 10% past Pt1.
    ''' </summary>
    Private Sub DessineDroite(ByVal Drt As Droite, ByVal Graphique As Graphics, ByVal Plus As Boolean)

        Dim Loupe_Point As New Po1
        Dim StyleLigne As New Pen(Drt.Couleur)
        If Drt.Style Is Nothing Then StyleLigne.DashStyle = DashStyle.Solid
        ' A Style array becomes a custom dash pattern, whose lengths GDI+ counts in multiples of
        ' the pen width; without one the line is solid.
        If Drt.Style IsNot Nothing Then StyleLigne.DashPattern = (Drt.Style)
        Dim x1 As Single = (DécalX + (Drt.u0 * (Drt.Pt1.X - Drt.Pt0.X) + Drt.Pt0.X)) * Echelle
        Dim x2 As Single = (DécalX + (Drt.u1 * (Drt.Pt1.X - Drt.Pt0.X) + Drt.Pt0.X)) * Echelle
        Dim y1 As Single = (DécalY - (Drt.u0 * (Drt.Pt1.Y - Drt.Pt0.Y) + Drt.Pt0.Y)) * Echelle
        Dim y2 As Single = (DécalY - (Drt.u1 * (Drt.Pt1.Y - Drt.Pt0.Y) + Drt.Pt0.Y)) * Echelle
        If Plus Then
            Loupe_Point.X = Loupe1.centre.x - Me.PictureBox1.Left
            Loupe_Point.Y = Loupe1.centre.y - Me.PictureBox1.Top
            ' In the loupe the pen width grows with Zoom, while the main view divides it by
            ' FacteurEpais.
            StyleLigne.Width = Drt.Largeur * Zoom
            x1 = (x1 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y1 = (y1 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
            x2 = (x2 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y2 = (y2 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2

            Graphique.DrawLine(StyleLigne, x1, y1, x2, y2)
        Else
            StyleLigne.Width = (Drt.Largeur / FacteurEpais)
            ' From here on, any error such as one raised by DrawLine is ignored, and execution
            ' continues to the pen's disposal.
            On Error Resume Next

            Graphique.DrawLine(StyleLigne, x1, y1, x2, y2)
        End If
        StyleLigne.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the arc of a Cercle from angle u0 to u1 in radians, inside the bounding square of side
    ''' 2 × Rayon whose top-left corner is (Centre.X − Rayon, Centre.Y + Rayon) on the sheet; it is
    ''' the top because sheet Y points up.
    ''' </summary>
    Private Sub DessineCercle(ByVal Crcl As Cercle, ByVal Graphique As Graphics, ByVal Plus As Boolean)
        Dim StyleCercle As New Pen(Crcl.Couleur)

        Dim Loupe_Point As New Po1
        If Crcl.Style Is Nothing Then StyleCercle.DashStyle = DashStyle.Solid Else StyleCercle.DashPattern = (Crcl.Style)
        Dim x1 As Single = (DécalX + (Crcl.Centre.X - Crcl.Rayon)) * Echelle
        Dim y1 As Single = (DécalY - (Crcl.Centre.Y + Crcl.Rayon)) * Echelle
        Dim diam1 As Single = Crcl.Rayon * 2 * Echelle
        Dim diam2 As Single = diam1
        If Plus Then

            Loupe_Point.X = Loupe1.centre.x - Me.PictureBox1.Left
            Loupe_Point.Y = Loupe1.centre.y - Me.PictureBox1.Top

            StyleCercle.Width = Crcl.Largeur * Zoom
            x1 = (x1 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y1 = (y1 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
            diam1 = diam1 * Zoom
            diam2 = diam1
            ' DrawArc takes degrees, and both angles are negated because screen Y runs down, so a
            ' counter-clockwise sweep on the sheet becomes a negative sweep on screen; e.g. u0 = 0
            ' and u1 = π/2 give start 0° and sweep −90°.
            Graphique.DrawArc(StyleCercle, x1, y1, diam1, diam2, -CSng(Crcl.u0 * 180 / Pi), -CSng((Crcl.u1 - Crcl.u0) * 180 / Pi))
        Else
            StyleCercle.Width = (Crcl.Largeur / FacteurEpais)
            Graphique.DrawArc(StyleCercle, x1, y1, diam1, diam2, -CSng(Crcl.u0 * 180 / Pi), -CSng((Crcl.u1 - Crcl.u0) * 180 / Pi))
        End If
        StyleCercle.Dispose()

    End Sub
    ''' <summary>
    ''' Writes Cte.Text centred on PointTexte over a rectangle filled with the paper colour, so any
    ''' lines passing under the label are hidden behind it.
    ''' </summary>
    Private Sub DessineTexteCote(ByVal Cte As Cote, ByVal Graphique As Graphics, ByVal Plus As Boolean, ByVal Couleur As Color)

        Dim Loupe_Point As New Po1
        Dim NbCaractères As Integer, NbLignes As Integer

        Dim tp As New SizeF
        Dim Blc As New SolidBrush(CouleurPapier)
        Dim Encre As New SolidBrush(Couleur)
        Dim Format As New StringFormat

        ' The size is measured with the unscaled Police inside a 500 × 500 layout box; the loupe
        ' branch scales it by Zoom instead of measuring again.
        tp = Graphique.MeasureString(Cte.Text, Police, New SizeF(500, 500), Format, NbCaractères, NbLignes)

        Dim x1 As Single = (DécalX + Cte.PointTexte.X) * Echelle - tp.Width / 2
        Dim y1 As Single = (DécalY - Cte.PointTexte.Y) * Echelle - tp.Height / 2

        If Plus Then
            ' The loupe needs a font Zoom times larger, and it is disposed right after drawing.
            Dim Police1 As New Font(Police.FontFamily, Police.Size * Zoom, Police.Style, Police.Unit)
            Loupe_Point.X = Loupe1.centre.x - Me.PictureBox1.Left
            Loupe_Point.Y = Loupe1.centre.y - Me.PictureBox1.Top
            x1 = (x1 - Loupe_Point.X) * Zoom + Me.Loupe1.Width / 2
            y1 = (y1 - Loupe_Point.Y) * Zoom + Me.Loupe1.Height / 2
            tp.Width = tp.Width * Zoom
            tp.Height = tp.Height * Zoom
            Graphique.FillRectangle(Blc, x1, y1, tp.Width, tp.Height)
            Graphique.DrawString(Cte.Text, Police1, Encre, x1, y1)
            Police1.Dispose()
        Else
            Graphique.FillRectangle(Blc, x1, y1, tp.Width, tp.Height)
            Graphique.DrawString(Cte.Text, Police, Encre, x1, y1)
        End If
        Blc.Dispose()
        Encre.Dispose()
        Format.Dispose()

    End Sub
    ''' <summary>
    ''' Draws open arrowheads as two strokes of width 2: always at Pt1, and at Pt0 only when
    ''' Extrémités is True. Each stroke runs from the end to a spot TailleDesFlèches along the line
    ''' toward the other end, shifted sideways by a quarter of that length, so the barbs spread ±¼
    ''' of their length.
    ''' </summary>
    Private Sub DessineFlècheDroite(ByVal Drt As Droite, ByVal Couleur As Color, ByVal Graphique As Graphics, ByVal Plus As Boolean, ByVal u As Double, ByVal Extrémités As Boolean)
        Dim Drt1 As New Droite
        Drt1.u0 = 0
        Drt1.u1 = 1
        Drt1.Largeur = 2
        Drt1.Couleur = Couleur
        '***
        Dim Vect As Vecteur
        If Extrémités Then
            Vect = New Vecteur(Drt.Pt0, Drt.Pt1)
            Vect.Longueur = TailleDesFlèches
            ' When u is outside 0..1, the negative length puts the barbs on the far side of the
            ' end, so the arrows sit outside and point inward at the ends.
            If u > 1 Or u < 0 Then Vect.Longueur = -TailleDesFlèches
            Drt1.Pt0 = Drt.Pt0
            Drt1.Pt1.X = Drt1.Pt0.X + Vect.X - Vect.Y / 4
            Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y + Vect.X / 4
            DessineDroite(Drt1, Graphique, Plus)
            Drt1.Pt1.X = Drt1.Pt0.X + Vect.X + Vect.Y / 4
            Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y - Vect.X / 4
            DessineDroite(Drt1, Graphique, Plus)
        End If
        '***
        Vect = New Vecteur(Drt.Pt1, Drt.Pt0)
        Vect.Longueur = TailleDesFlèches
        If u > 1 Or u < 0 Then Vect.Longueur = -TailleDesFlèches
        Drt1.Pt0 = Drt.Pt1
        Drt1.Pt1.X = Drt1.Pt0.X + Vect.X - Vect.Y / 4
        Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y + Vect.X / 4
        DessineDroite(Drt1, Graphique, Plus)
        Drt1.Pt1.X = Drt1.Pt0.X + Vect.X + Vect.Y / 4
        Drt1.Pt1.Y = Drt1.Pt0.Y + Vect.Y - Vect.X / 4
        DessineDroite(Drt1, Graphique, Plus)
    End Sub

End Class
