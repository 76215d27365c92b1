Imports DESSIN.ModuleGéométrie

''' <summary>
''' Outils de construction de la barre du haut, menés comme l'utilisateur : bouton, méthode du
''' menu, clics sur la feuille, valeur tapée puis Entrée.
''' </summary>
Public Class TestsOutils

    ''' <summary>
    ''' Un clic ne tombe qu'au pixel près : une fraction d'unité du dessin.
    ''' </summary>
    Private Shared Sub Près(ByVal Attendu As Double, ByVal Lu As Double, Optional ByVal Écart As Double = 0.35)
        ' Passes when Lu lies in the closed range from Attendu minus Écart to Attendu plus Écart,
        ' so with the default 0.35, Près(33, 33.3) passes and Près(33, 33.4) fails.
        Assert.InRange(Lu, Attendu - Écart, Attendu + Écart)
    End Sub

    ''' <summary>
    ''' Drives every point method through its menu entry on one sheet, reading the newest point
    ''' after each click or typed value, with the fixed figures placed so that each click has a
    ''' single obvious target.
    ''' </summary>
    <Fact>
    Sub Point_ChaqueMéthode()
        ' Arrêter sits in Finally, so it runs whether the assertions pass or throw.
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Droites.Add(Drt(70, 50, 70, 150))
            F.Droites.Add(Drt(130, 30, 170, 30))
            F.Cercles.Add(Crc(150, 100, 20))
            Dim E As Ellipse
            E.Centre = New Po1(200, 150) : E.Rayon = 20 : E.Rapport = 0.5 : E.u1 = 2 * Math.PI
            F.Ellipses.Add(E)
            Dim C As Courbe = Crb(40, 160, 60, 180, 80, 160, 100, 180)
            F.Courbes.Add(C)
            ' No menu entry is chosen before the first clicks, and the test expects them to snap:
            ' (20.5, 100.5) lies half a unit from the end (20, 100) of the first line and yields
            ' exactly that point.
            Bouton(F.BarreOutils, F.BoutonPoint)
            Dim P As Po1

            ' Repérage : le clic prend l'extrémité de droite voisine ; pas de doublon.
            Cliquer(F, 20.5, 100.5)
            P = Dernier(F.Points)
            Assert.Equal(20.0, P.X) : Assert.Equal(100.0, P.Y)
            ' The same click again must leave the count at 1.
            Cliquer(F, 20.5, 100.5)
            Assert.Equal(1, F.Points.Count)
            F.MnuPointClick.PerformClick()
            ' With MnuPointClick the point is the raw click, known only to pixel accuracy, hence
            ' Près instead of Equal.
            Cliquer(F, 33, 33)
            P = Dernier(F.Points)
            Près(33, P.X) : Près(33, P.Y)
            ' Un point à gauche de X = 0 est refusé ; la saisie numérique qui suit repart de X.
            Cliquer(F, -2, 33)
            F.MnuPointXY.PerformClick()
            Assert.Equal("Abscisse (X)", F.BarreEtat.Panels(0).Text)
            ' After the first typed value the prompt moves from abscissa to ordinate, and "55,5"
            ' with a decimal comma is read as 55.5.
            Saisir(F, "44")
            Assert.Equal("Ordonnée (Y)", F.BarreEtat.Panels(0).Text)
            Saisir(F, "55,5")
            P = Dernier(F.Points)
            Assert.Equal(44.0, P.X) : Assert.Equal(55.5, P.Y)
            ' Le même point tapé de nouveau est refusé, puis le suivant est fait.
            Saisir(F, "44") : Saisir(F, "55,5")
            ' Accepted because (160, 20) differs from the point just refused.
            Saisir(F, "160") : Saisir(F, "20")
            P = Dernier(F.Points)
            Assert.Equal(160.0, P.X) : Assert.Equal(20.0, P.Y)
            F.MnuPointXclick.PerformClick()
            ' X comes exactly from TextBox1 (66) while Y comes from the click (about 77), so only
            ' X is compared exactly; the text is set before the click.
            F.TextBox1.Text = "66"
            Cliquer(F, 10, 77)
            P = Dernier(F.Points)
            Assert.Equal(66.0, P.X) : Près(77, P.Y)
            ' Mirror of the previous case: Y is fixed to 88 from the text box, X follows the
            ' click.
            F.MnuPointYclick.PerformClick()
            F.TextBox1.Text = "88"
            Cliquer(F, 99, 10)
            P = Dernier(F.Points)
            Près(99, P.X) : Assert.Equal(88.0, P.Y)
            F.MnuPointSurDroite.PerformClick()
            ' The click sits 1 above the line y = 100; the result keeps X near 90 but lands
            ' exactly on the line.
            Cliquer(F, 90, 101)
            P = Dernier(F.Points)
            Près(90, P.X) : Assert.Equal(100.0, P.Y, 9)
            F.MnuPointSurCercle.PerformClick()
            ' The click is 21 from the centre (150, 100); the point must end exactly on the circle
            ' of radius 20.
            Cliquer(F, 150, 121)
            P = Dernier(F.Points)
            Assert.Equal(20.0, DistPP(P, New Po1(150, 100)), 9)
            F.MnuPointSurEllipse.PerformClick()
            ' The click is 11 above the centre while the Y semi-axis is 10; the result is checked
            ' against the ellipse equation to six digits.
            Cliquer(F, 200, 161)
            P = Dernier(F.Points)
            Assert.Equal(1.0, ((P.X - 200) / 20) ^ 2 + ((P.Y - 150) / 10) ^ 2, 6)
            F.MnuPointSurCourbe.PerformClick()
            ' The click is offset by (+0.5, −0.5) from the tenth vertex; the result must be within
            ' 1e-6 of the curve.
            Cliquer(F, C.Indice(10).X + 0.5, C.Indice(10).Y - 0.5)
            P = Dernier(F.Points)
            Assert.InRange(DistancePointCourbe(P, C), 0, 0.000001)
            F.MnuPointIntersect.PerformClick()
            ' (71, 101) is close to both y = 100 and x = 70, so the crossing (70, 100) is expected
            ' exactly.
            Cliquer(F, 71, 101)
            P = Dernier(F.Points)
            Assert.Equal(70.0, P.X, 9) : Assert.Equal(100.0, P.Y, 9)
            F.MnuPointCentre.PerformClick()
            ' Clicking on the circle itself gives its centre (150, 100), not a point near the
            ' click.
            Cliquer(F, 150, 121)
            P = Dernier(F.Points)
            Assert.Equal(150.0, P.X) : Assert.Equal(100.0, P.Y)
            F.MnuPointMilieuDrt.PerformClick()
            ' The third line runs from (130, 30) to (170, 30), so its middle is (150, 30).
            Cliquer(F, 160, 30.5)
            P = Dernier(F.Points)
            Assert.Equal(150.0, P.X) : Assert.Equal(30.0, P.Y)
            ' Thirteen: one per accepted creation; the repeated click, the click at X = −2 and the
            ' repeated typed point add none.
            Assert.Equal(13, F.Points.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    ''' <summary>
    ''' Un point du haut de la feuille est dessiné, à sa place sur l'écran.
    ''' </summary>
    <Fact>
    Sub Point_DessinéEnHautDeLaFeuille()
        ' Adds a black point directly to the collection, renders the picture box to a bitmap and
        ' looks for a dark pixel where the point should appear.
        Dim F As FeuilleDessin = Nouveau()
        Try
            Dim P As New Po1(100, 200) : P.Couleur = Color.Black
            F.Points.Add(P)
            Dim Image As New Bitmap(F.PictureBox1.Width, F.PictureBox1.Height)
            F.PictureBox1.DrawToBitmap(Image, New Rectangle(0, 0, Image.Width, Image.Height))
            ' Screen X is (DécalX + X) × Echelle but screen Y is (DécalY − Y) × Echelle, so the Y
            ' axis is flipped: a larger drawing Y gives a smaller row, higher on the screen.
            Dim X As Integer = CInt((Champ(F, "DécalX") + 100) * F.Echelle)
            Dim Y As Integer = CInt((Champ(F, "DécalY") - 200) * F.Echelle)
            Dim Sombre As Boolean = False
            ' Three rows around Y at column X + 2 are sampled; any one darker than 0.5 brightness
            ' counts, so a one-row offset from CInt rounding still finds the mark.
            For I As Integer = -1 To 1
                If Image.GetPixel(X + 2, Y + I).GetBrightness < 0.5 Then Sombre = True
            Next
            Assert.True(Sombre)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Droite_ChaqueMéthode()
        ' N starts at the two fixed lines and is raised after each group, so each count check
        ' covers exactly that group's additions.
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(50, 50))
            F.Points.Add(New Po1(100, 150))
            F.Points.Add(New Po1(150, 20))
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Droites.Add(Drt(20, 20, 20, 120))
            F.Cercles.Add(Crc(200, 60, 10))
            F.Cercles.Add(Crc(250, 60, 10))
            Bouton(F.BarreOutils, F.BoutonDroite)
            Dim D As Droite
            Dim N As Integer = 2

            ' Deux points, repérés sur les points existants.
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 100.5, 150.5)
            N += 1 : Assert.Equal(N, F.Droites.Count)
            D = Dernier(F.Droites)
            Assert.Equal(50.0, D.Pt0.X) : Assert.Equal(150.0, D.Pt1.Y)
            F.MnuDroitHorizY.PerformClick()
            Saisir(F, "60")
            D = Dernier(F.Droites)
            Assert.Equal(60.0, D.Pt0.Y) : Assert.Equal(60.0, D.Pt1.Y)
            F.MnuDroitHorizPoint.PerformClick()
            ' (100.5, 149.5) snaps to the point (100, 150), so the horizontal is at Y = 150.
            Cliquer(F, 100.5, 149.5)
            D = Dernier(F.Droites)
            Assert.Equal(150.0, D.Pt0.Y) : Assert.Equal(150.0, D.Pt1.Y)
            F.MnuDroitVerticalX.PerformClick()
            Saisir(F, "40")
            D = Dernier(F.Droites)
            Assert.Equal(40.0, D.Pt0.X) : Assert.Equal(40.0, D.Pt1.X)
            F.MnuDroitVerticalPoint.PerformClick()
            Cliquer(F, 50.5, 50.5)
            D = Dernier(F.Droites)
            Assert.Equal(50.0, D.Pt0.X) : Assert.Equal(50.0, D.Pt1.X)
            F.MnuDroitePointAngle.PerformClick()
            ' The angle is typed before the click; equal dx and dy on the next lines mean slope 1,
            ' that is 45°, and the midpoint keeps the clicked point's Y of 150.
            F.TextBox1.Text = "45"
            Cliquer(F, 100.5, 150.5)
            D = Dernier(F.Droites)
            Assert.Equal(150.0, D.Pointu(0.5).Y, 9)
            Assert.Equal(D.Pt1.X - D.Pt0.X, D.Pt1.Y - D.Pt0.Y, 9)
            ' Five lines in this group: HorizY, HorizPoint, VerticalX, VerticalPoint, PointAngle,
            ' making 8.
            N += 5 : Assert.Equal(N, F.Droites.Count)

            ' Parallèle à une distance tapée, du côté du clic.
            F.MnuDroiteParallèle.PerformClick()
            ' The first click picks y = 100, the second sets the side; 10 typed gives y = 90.
            Cliquer(F, 60, 100.5) : Cliquer(F, 60, 90)
            Saisir(F, "10")
            D = Dernier(F.Droites)
            Assert.Equal(90.0, D.Pt0.Y, 9) : Assert.Equal(90.0, D.Pt1.Y, 9)
            ' Parallèle tangente à un cercle, du côté du clic.
            Cliquer(F, 60, 100.5) : Cliquer(F, 200, 71)
            ' The circle at (200, 60) of radius 10 reaches y = 70, 30 from the chosen line; the
            ' proposed value is typed back unchanged.
            Saisir(F, F.TextBox1.Text)
            D = Dernier(F.Droites)
            Assert.Equal(70.0, D.Pt0.Y, 9)
            ' Parallèle par un point : la distance proposée est la sienne.
            Cliquer(F, 60, 100.5) : Cliquer(F, 50.5, 50.5)
            ' The point (50, 50) is 50 from y = 100, so 50 is proposed and the parallel lands at y
            ' = 50.
            Assert.Equal("50", F.TextBox1.Text)
            Saisir(F, F.TextBox1.Text)
            D = Dernier(F.Droites)
            Assert.Equal(50.0, D.Pt1.Y, 9)
            F.MnuDroitePerpendiculaire.PerformClick()
            ' The perpendicular to y = 100 through (50, 50) has its foot at (50, 100) and ends at
            ' y = 50.
            Cliquer(F, 30, 100.5) : Cliquer(F, 50.5, 50.5)
            D = Dernier(F.Droites)
            Assert.Equal(50.0, D.Pt0.X, 9) : Assert.Equal(100.0, D.Pt0.Y, 9) : Assert.Equal(50.0, D.Pt1.Y)
            ' Bissectrice de l'angle droit entre les deux droites, vers les clics.
            F.MnuDroiteBisectrice.PerformClick()
            ' y = 100 and x = 20 cross at (20, 100); clicks to the right on the first and further
            ' up the second make the bisector rise with dx = dy and X increasing.
            Cliquer(F, 60, 100.5) : Cliquer(F, 20.5, 110)
            D = Dernier(F.Droites)
            Assert.Equal(20.0, D.Pt0.X, 9) : Assert.Equal(100.0, D.Pt0.Y, 9)
            Assert.Equal(D.Pt1.X - D.Pt0.X, D.Pt1.Y - D.Pt0.Y, 9)
            Assert.True(D.Pt1.X > 20)
            F.MnuDroiteMédiatrice.PerformClick()
            ' The vertical x = 20 runs from y = 20 to y = 120, so its mediator is horizontal
            ' through y = 70.
            Cliquer(F, 20.5, 80)
            D = Dernier(F.Droites)
            Assert.Equal(70.0, D.Pointu(0.5).Y, 9) : Assert.Equal(D.Pt0.Y, D.Pt1.Y, 9)
            ' Six more: three parallels, the perpendicular, the bisector and the mediator, making
            ' 14.
            N += 6 : Assert.Equal(N, F.Droites.Count)

            ' Tangentes : deux cercles égaux, un cercle et un point, deux points.
            F.MnuDroiteTangente.PerformClick()
            ' Two circles of radius 10 centred on y = 60; clicks on their y = 70 side give the
            ' common tangent y = 70.
            Cliquer(F, 200, 70.5) : Cliquer(F, 250, 70.5)
            D = Dernier(F.Droites)
            Assert.Equal(70.0, D.Pt0.Y, 9) : Assert.Equal(70.0, D.Pt1.Y, 9)
            ' A click on the first circle then on the point (100, 150): the tangent stays 10 from
            ' (200, 60) and ends at the clicked point.
            Cliquer(F, 210.5, 60) : Cliquer(F, 100.5, 150.5)
            D = Dernier(F.Droites)
            Assert.Equal(10.0, DistPD(New Po1(200, 60), D), 6)
            Assert.Equal(100.0, D.Pt1.X)
            ' Two clicks on points give the line between (50, 50) and (150, 20).
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 150.5, 20.5)
            D = Dernier(F.Droites)
            Assert.Equal(50.0, D.Pt0.X) : Assert.Equal(20.0, D.Pt1.Y)
            N += 3 : Assert.Equal(N, F.Droites.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Cercle_ChaqueMéthode()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(50, 50))
            F.Points.Add(New Po1(70, 50))
            F.Points.Add(New Po1(60, 60))
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Droites.Add(Drt(20, 100, 20, 200))
            F.Droites.Add(Drt(20, 180, 120, 180))
            F.Cercles.Add(Crc(200, 60, 10))
            F.Cercles.Add(Crc(240, 60, 10))
            Bouton(F.BarreOutils, F.BoutonCercle)
            Dim C As Cercle

            ' The click snaps the centre to (50, 50), after which the status asks for the radius
            ' and 15 is typed.
            F.MnuCercleCentreRayon.PerformClick()
            Cliquer(F, 50.5, 50.5)
            Assert.Equal("Rayon", F.BarreEtat.Panels(0).Text)
            Saisir(F, "15")
            C = Dernier(F.Cercles)
            Assert.Equal(50.0, C.Centre.X) : Assert.Equal(15.0, C.Rayon)
            F.MnuCercleCentreClick.PerformClick()
            ' Centre (50, 50), second click snapping to (70, 50): radius 20.
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 69.5, 50.5)
            C = Dernier(F.Cercles)
            Assert.Equal(20.0, C.Rayon, 9)
            ' Concentrique : le clic montre un rayon, la valeur tapée le fixe.
            F.MnuCercleConcentrique.PerformClick()
            ' The first click lands on the circle at (200, 70) and selects it; the second only
            ' shows a radius until 25 is typed.
            Cliquer(F, 200, 70.5) : Cliquer(F, 200, 80)
            Assert.Equal("Rayon", F.BarreEtat.Panels(0).Text)
            Saisir(F, "25")
            C = Dernier(F.Cercles)
            Assert.Equal(200.0, C.Centre.X) : Assert.Equal(25.0, C.Rayon)
            F.MnuCercle3points.PerformClick()
            ' The centre (60, 50) is 10 from each of (50, 50), (70, 50) and (60, 60).
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 70.5, 50.5) : Cliquer(F, 60.5, 60.5)
            C = Dernier(F.Cercles)
            Assert.Equal(60.0, C.Centre.X, 9) : Assert.Equal(50.0, C.Centre.Y, 9) : Assert.Equal(10.0, C.Rayon, 9)
            ' Four circles added beyond the two fixed ones.
            Assert.Equal(4, F.Cercles.Count - 2)

            ' Tangent à une droite, de centre donné.
            F.MnuCercleTgDC.PerformClick()
            ' Centre (60, 60) and line y = 100: radius 40.
            Cliquer(F, 60, 100.5) : Cliquer(F, 60.5, 60.5)
            C = Dernier(F.Cercles)
            Assert.Equal(40.0, C.Rayon, 9)
            F.MnuCercleTg2DR.PerformClick()
            ' With radius 12, tangent to y = 100 and x = 20 on the side of the clicks, the centre
            ' is (20 + 12, 100 + 12) = (32, 112).
            Cliquer(F, 60, 100.5) : Cliquer(F, 20.5, 150)
            Saisir(F, "12")
            C = Dernier(F.Cercles)
            Assert.Equal(32.0, C.Centre.X, 9) : Assert.Equal(112.0, C.Centre.Y, 9) : Assert.Equal(12.0, C.Rayon)
            F.MnuCercleTg3D.PerformClick()
            ' y = 100 and y = 180 are 80 apart, so radius 40; touching x = 20 puts the centre at
            ' (60, 140).
            Cliquer(F, 60, 100.5) : Cliquer(F, 20.5, 150) : Cliquer(F, 60, 179.5)
            C = Dernier(F.Cercles)
            Assert.Equal(60.0, C.Centre.X, 6) : Assert.Equal(140.0, C.Centre.Y, 6) : Assert.Equal(40.0, C.Rayon, 6)
            F.MnuCercleTgCC.PerformClick()
            ' The centre (230, 30) is √1800 ≈ 42.43 from (200, 60), so the outer tangent radius is
            ' about 32.43; the check allows 1e-6.
            Cliquer(F, 210.5, 60) : Cliquer(F, 230, 30)
            C = Dernier(F.Cercles)
            Près(DistPP(C.Centre, New Po1(200, 60)) - 10, C.Rayon, 0.000001)
            F.MnuCercleTg2CR.PerformClick()
            ' Radius 12.5 puts the centre 10 + 12.5 = 22.5 from both centres, which are 40 apart:
            ' (220, 60 ± √(22.5² − 20²)) ≈ (220, 60 ± 10.31); clicks at y ≈ 70 pick the root
            ' above.
            Cliquer(F, 200, 70.5) : Cliquer(F, 240, 70.5)
            Saisir(F, "12,5")
            C = Dernier(F.Cercles)
            Assert.Equal(12.5, C.Rayon)
            Assert.Equal(22.5, DistPP(C.Centre, New Po1(200, 60)), 6)
            Assert.Equal(22.5, DistPP(C.Centre, New Po1(240, 60)), 6)
            Assert.True(C.Centre.Y > 60)
            ' Un centre pris dans le cercle donne le cercle tangent de l'intérieur.
            F.MnuCercleTgCC.PerformClick()
            ' The click at (225.5, 60) lands on the concentric circle of radius 25; a centre near
            ' (200, 75), about 15 inside, gives a radius near 10, touching from inside.
            Cliquer(F, 225.5, 60) : Cliquer(F, 200, 75)
            C = Dernier(F.Cercles)
            Assert.Equal(25 - DistPP(C.Centre, New Po1(200, 60)), C.Rayon, 9)
            ' Ten: the four first ones plus TgDC, Tg2DR, Tg3D, TgCC, Tg2CR and the second TgCC.
            Assert.Equal(10, F.Cercles.Count - 2)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Cercle_TroisPointsAlignés_Prévient()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(50, 50))
            F.Points.Add(New Po1(70, 50))
            F.Points.Add(New Po1(90, 50))
            Bouton(F.BarreOutils, F.BoutonCercle)
            F.MnuCercle3points.PerformClick()
            Dim Texte As String = ""
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 70.5, 50.5)
            ' The handler is registered before the third click, the one that raises the message;
            ' it records the text and closes the box itself.
            QuandModale(Sub(M)
                            Texte = Message(M)
                            M.Close()
                        End Sub)
            Cliquer(F, 90.5, 50.5)
            Assert.Equal("Les trois points sont allignés", Texte)
            Assert.Equal(0, F.Cercles.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Ellipse_ChaqueMéthode()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(150, 60))
            F.Droites.Add(Drt(20, 100, 120, 100))
            Bouton(F.BarreOutils, F.BoutonEllipse)
            Dim E As Ellipse

            ' Axe, centre, angle (rapport sin 30° = 0,5), rayon.
            Cliquer(F, 60, 100.5) : Cliquer(F, 150.5, 60.5)
            Assert.Equal("Angle", F.BarreEtat.Panels(0).Text)
            Saisir(F, "30")
            Assert.Equal("Rayon", F.BarreEtat.Panels(0).Text)
            Saisir(F, "20")
            E = Dernier(F.Ellipses)
            Assert.Equal(150.0, E.Centre.X) : Assert.Equal(0.5, E.Rapport, 9) : Assert.Equal(20.0, E.Rayon)
            Assert.Equal(3 * Math.PI / 2, E.Orientation, 9)
            ' Grand axe : la droite de 100 avec un rayon de 20 donne un rapport de 2,5.
            F.MnuGrandAxe.PerformClick()
            ' The line from (20, 100) to (120, 100) gives centre (70, 100) at its middle and
            ' half-length 50; 50 / 20 = 2.5.
            Cliquer(F, 60, 100.5)
            Saisir(F, "20")
            E = Dernier(F.Ellipses)
            Assert.Equal(70.0, E.Centre.X) : Assert.Equal(100.0, E.Centre.Y) : Assert.Equal(2.5, E.Rapport)
            ' Concentrique à la première, au rayon tapé.
            F.MnuEllipseConcentrique.PerformClick()
            ' Clicking on the first ellipse selects it; the new one keeps its centre and Rapport
            ' 0.5, only the typed radius changes.
            Cliquer(F, 150, 80.5) : Cliquer(F, 150, 90)
            Saisir(F, "30")
            E = Dernier(F.Ellipses)
            Assert.Equal(150.0, E.Centre.X) : Assert.Equal(30.0, E.Rayon) : Assert.Equal(0.5, E.Rapport, 9)
            Assert.Equal(3, F.Ellipses.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Courbe_LieuDePointsPuisParallèle()
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' Each click adds a point to the locus and the status counts them; no curve exists
            ' until an empty entry finishes it.
            Bouton(F.BarreOutils, F.BoutonCourbe)
            Cliquer(F, 40, 60) : Cliquer(F, 60, 80) : Cliquer(F, 80, 60)
            Assert.Equal(" COURBE : lieu de 3 points", F.BarreEtat.Panels(0).Text)
            Cliquer(F, 100, 80)
            Assert.Equal(0, F.Courbes.Count)
            Saisir(F, "")
            Assert.Equal(1, F.Courbes.Count)
            ' Collection indices start at 1, so Courbes(1) is the first curve created.
            Dim C As Courbe = F.Courbes(1)
            Près(40, C.Indice(1).X) : Près(100, C.Indice(C.Longueur).X)
            F.MnuCourbeParallèle.PerformClick()
            ' A click exactly on the tenth vertex selects the curve, after which the status asks
            ' for the distance.
            Cliquer(F, C.Indice(10).X, C.Indice(10).Y)
            Assert.Equal("Distance", F.BarreEtat.Panels(0).Text)
            Saisir(F, "5")
            ' Chaque point de la parallèle est à 5 de la courbe.
            Dim P As Courbe = F.Courbes(2)
            ' Every fifth vertex of the parallel is checked; the distance is only to the nearest
            ' vertex of C, not the true distance to the curve, hence the 0.05 tolerance.
            For K As Integer = 1 To P.Longueur Step 5
                Dim Mini As Double = 1000
                For J As Integer = 1 To C.Longueur
                    Mini = Math.Min(Mini, DistPP(New Po1(P.Indice(K)), New Po1(C.Indice(J))))
                Next
                Près(5, Mini, 0.05)
            Next
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Cote_DistancesAngleDiamètreRayon()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(50, 50))
            F.Points.Add(New Po1(80, 90))
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Droites.Add(Drt(20, 120, 120, 120))
            F.Droites.Add(Drt(150, 100, 150, 190))
            F.Cercles.Add(Crc(200, 60, 10))
            Dim A As Cercle = Crc(240, 60, 10) : A.u1 = Math.PI
            F.Cercles.Add(A)
            Bouton(F.BarreOutils, F.BoutonCote)
            Dim Ct As Cote

            ' Deux points : 50 ; le texte proposé peut être changé avant Entrée.
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 80.5, 90.5) : Cliquer(F, 60, 40)
            Assert.Equal("50", F.TextBox1.Text)
            Saisir(F, "50 mm")
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(1), Ct.Type) : Assert.Equal("50 mm", Ct.Text)
            ' Point to line: (50, 50) is 50 from y = 100, type 2.
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 60, 100.5) : Cliquer(F, 40, 70)
            Saisir(F, F.TextBox1.Text)
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(2), Ct.Type) : Assert.Equal("50", Ct.Text)
            ' Line then point: (80, 90) is 10 from y = 100, type 3.
            Cliquer(F, 60, 100.5) : Cliquer(F, 80.5, 90.5) : Cliquer(F, 90, 95)
            Saisir(F, F.TextBox1.Text)
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(3), Ct.Type) : Assert.Equal("10", Ct.Text)
            ' Two parallels y = 100 and y = 120 are 20 apart, type 4.
            Cliquer(F, 60, 100.5) : Cliquer(F, 60, 120.5) : Cliquer(F, 100, 110)
            Saisir(F, F.TextBox1.Text)
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(4), Ct.Type) : Assert.Equal("20", Ct.Text)
            ' Two crossing lines also give type 4, but the text is the angle, 90°.
            Cliquer(F, 100, 100.5) : Cliquer(F, 150.5, 150) : Cliquer(F, 140, 110)
            Saisir(F, F.TextBox1.Text)
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(4), Ct.Type) : Assert.Equal("90°", Ct.Text)
            ' A click on the full circle gives the diameter, type 5, with the text shown here.
            Cliquer(F, 200, 70.5) : Cliquer(F, 210, 80)
            Saisir(F, F.TextBox1.Text)
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(5), Ct.Type) : Assert.Equal("¢  20", Ct.Text)
            ' This circle differs from the previous one by its position and u1 = π; it gives type
            ' 6 with the radius.
            Cliquer(F, 240, 70.5) : Cliquer(F, 250, 80)
            Saisir(F, F.TextBox1.Text)
            Ct = Dernier(F.Cotes)
            Assert.Equal(CByte(6), Ct.Type) : Assert.Equal("R = 10", Ct.Text)
            ' Seven dimensions, one per group of clicks.
            Assert.Equal(7, F.Cotes.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Texte_PlacéEnMajusculesÀLaTailleChoisie()
        Dim F As FeuilleDessin = Nouveau()
        Try
            Bouton(F.BarreOutils, F.BoutonTexte)
            ' The reference size is read from the Police field before any size menu is chosen.
            Dim Normal As Single = Champ(F, "Police").Size
            F.MnuTexteTitre.PerformClick()
            F.TextBox1.Text = "Façade nord"
            ' The text is set before the click; Titre stores it in capitals at 1.5 times the
            ' normal size.
            Cliquer(F, 100, 50)
            Dim T As Texte = Dernier(F.Textes)
            Assert.Equal("FAÇADE NORD", T.Chaine)
            Près(100, T.Position.X)
            Assert.Equal(Normal * 1.5F, T.Taille)
            F.MnuTextePetit.PerformClick()
            F.TextBox1.Text = "cote"
            ' Petit stores the next text at 0.75 times the normal size.
            Cliquer(F, 100, 80)
            T = Dernier(F.Textes)
            Assert.Equal(Normal * 0.75F, T.Taille)
            Assert.Equal(2, F.Textes.Count)
        Finally
            Arrêter()
        End Try
    End Sub

End Class
