Imports DESSIN.ModuleGéométrie

''' <summary>
''' Outils de la barre de droite (Marge), options et loupe, menés par leurs gestionnaires.
''' </summary>
Public Class TestsEdition

    <Fact>
    Sub Limiter_DroiteCourbeCercleEllipse()
        ' Each test opens a fresh main window and an empty sheet through Nouveau, fills the
        ' sheet's collections directly, then drives the tools through their handlers. Arrêter in
        ' Finally disposes every window even when an assertion fails.
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' Each object sits beside its limit: a horizontal line crossed by the vertical x = 70;
            ' a circle of radius 20 at (200, 100) crossed by x = 200 at y = 80 and 120; an ellipse
            ' that x = 200 meets at y = 145 and 175 (half-height 30 × 0.5 = 15); a second circle
            ' crossed by x = 260; and a four-point curve that x = 70 also crosses.
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Droites.Add(Drt(70, 50, 70, 200))
            F.Cercles.Add(Crc(200, 100, 20))
            F.Droites.Add(Drt(200, 60, 200, 140))
            Dim E As Ellipse
            ' Fields not set here keep their structure defaults, so u0 is 0 and the ellipse runs
            ' closed from 0 to 2π.
            E.Centre = New Po1(200, 160) : E.Rayon = 30 : E.Rapport = 0.5 : E.u1 = 2 * Math.PI
            F.Ellipses.Add(E)
            F.Droites.Add(Drt(200, 130, 200, 190))
            F.Cercles.Add(Crc(260, 40, 15))
            F.Droites.Add(Drt(260, 10, 260, 70))
            Dim C As Courbe = Crb(20, 175, 60, 185, 100, 175, 140, 185)
            F.Courbes.Add(C)
            ' Bouton raises the toolbar's button-click handler as a real click would. The first
            ' status panel names the active tool.
            Bouton(F.Marge, F.BoutonLimiter)
            Assert.Equal("LIMITER", F.BarreEtat.Panels(0).Text)

            ' La droite garde la partie du premier clic, jusqu'à la verticale.
            Cliquer(F, 40, 100.5) : Cliquer(F, 70.5, 120)
            ' The first click, half a unit above y = 100 at x = 40, picks the horizontal line; the
            ' second picks the vertical x = 70. Since 40 lies left of 70, the piece kept runs from
            ' x = 20 to the crossing at x = 70.
            Dim D As Droite = Dernier(F.Droites)
            Assert.Equal(20.0, D.Origine.X, 9) : Assert.Equal(70.0, D.Extrémité.X, 9)
            ' One limiting step leaves one undo snapshot in Plans.
            Assert.Equal(1, F.Plans.Count)
            ' Le cercle garde, entre les deux limites, l'arc qui tient le premier clic. Une limite
            ' cliquée dans le vide (150, 20) est ignorée et redemandée.
            Cliquer(F, 220.5, 100) : Cliquer(F, 150, 20) : Cliquer(F, 200.5, 119) : Cliquer(F, 200.5, 81)
            Dim A As Cercle = Dernier(F.Cercles)
            ' The first click at (220.5, 100) lies at angle 0, and the limits (200, 120) and (200,
            ' 80) lie at π/2 and 3π/2. The arc holding angle 0 runs from 3π/2 through 0 to π/2, so
            ' it is stored as 3π/2 to 5π/2, keeping u0 below u1.
            Assert.Equal(3 * Math.PI / 2, A.u0, 6) : Assert.Equal(5 * Math.PI / 2, A.u1, 6)
            ' The second circle has centre (260, 40) and radius 15. It is picked at (244.5, 40),
            ' angle π, and its limits on x = 260 lie at y = 55 and 25 (angles π/2 and 3π/2). The
            ' kept arc therefore runs from π/2 to 3π/2 without wrapping.
            Cliquer(F, 244.5, 40) : Cliquer(F, 260.5, 54) : Cliquer(F, 150, 20) : Cliquer(F, 260.5, 26)
            A = Dernier(F.Cercles)
            Assert.Equal(Math.PI / 2, A.u0, 6) : Assert.Equal(3 * Math.PI / 2, A.u1, 6)
            ' The ellipse is picked at the end of its long axis (angle 0) and limited at (200,
            ' 175) and (200, 145). The same 3π/2 to 5π/2 arc is expected, checked only to two
            ' decimals.
            Cliquer(F, 230.5, 160) : Cliquer(F, 150, 20) : Cliquer(F, 200.5, 174) : Cliquer(F, 200.5, 146)
            Dim L As Ellipse = Dernier(F.Ellipses)
            Assert.Equal(3 * Math.PI / 2, L.u0, 2) : Assert.Equal(5 * Math.PI / 2, L.u1, 2)
            ' La courbe, coupée par la verticale x = 70, garde son début.
            Cliquer(F, C.Indice(5).X, C.Indice(5).Y) : Cliquer(F, 150, 20) : Cliquer(F, 70.5, 178)
            Dim Coupée As Courbe = Dernier(F.Courbes)
            ' The cut curve must keep the original first point and end on x = 70 to one decimal.
            Assert.Equal(C.Indice(1).X, Coupée.Indice(1).X)
            Assert.Equal(70.0, Coupée.Indice(Coupée.Longueur).X, 1)
            ' Five limitations (one line, two circles, one ellipse, one curve) give five
            ' snapshots; the ignored empty clicks add none.
            Assert.Equal(5, F.Plans.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Raccorder_ArcDuRayonTapéEtDroitesCoupées()
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' In the first pair, H runs along y = 60 from the corner (40, 60) and V comes down x =
            ' 40 from y = 140. The second pair meets at (180, 160): one line arrives from the left
            ' and the other goes up.
            F.Droites.Add(Drt(40, 60, 120, 60))
            F.Droites.Add(Drt(40, 140, 40, 60))
            F.Droites.Add(Drt(100, 160, 180, 160))
            F.Droites.Add(Drt(180, 160, 180, 200))
            Bouton(F.Marge, F.BoutonRaccorder)
            ' The radius is placed in TextBox1 directly, without Entrée, before the two lines are
            ' picked.
            Assert.Equal("Rayon", F.BarreEtat.Panels(0).Text)
            F.TextBox1.Text = "15"
            Cliquer(F, 80, 60.5) : Cliquer(F, 40.5, 100)
            Dim A As Cercle = F.Cercles(1)
            ' The centre lies 15 from each line, on the side of the picked pieces: (40 + 15, 60 +
            ' 15) = (55, 75). The tangent points (40, 75) and (55, 60) lie at angles π and 3π/2
            ' from it, which gives the arc bounds.
            Assert.Equal(55.0, A.Centre.X, 9) : Assert.Equal(75.0, A.Centre.Y, 9) : Assert.Equal(15.0, A.Rayon)
            Assert.Equal(Math.PI, A.u0, 9) : Assert.Equal(3 * Math.PI / 2, A.u1, 9)
            ' The test expects the fillet as the first circle and the trimmed lines at indices 3
            ' and 4 of Droites.
            Dim H As Droite = F.Droites(3)
            Dim V As Droite = F.Droites(4)
            ' H now starts at the tangent point x = 55 and keeps its far end at 120. V keeps its
            ' origin y = 140 and ends at the tangent point y = 75, so each line keeps its
            ' direction.
            Assert.Equal(55.0, H.Origine.X, 9) : Assert.Equal(120.0, H.Extrémité.X, 9)
            Assert.Equal(75.0, V.Extrémité.Y, 9) : Assert.Equal(140.0, V.Origine.Y, 9)
            ' Un arc qui passe l'angle nul est pris de -π/2 à 0, le plus court.
            Cliquer(F, 140, 160.5) : Cliquer(F, 179.5, 180)
            A = F.Cercles(2)
            ' Here the centre is (180 − 15, 160 + 15) = (165, 175). The tangent points (165, 160)
            ' and (180, 175) lie at −π/2 and 0, so the arc is stored from −π/2 to 0 rather than
            ' 3π/2 to 2π.
            Assert.Equal(165.0, A.Centre.X, 9) : Assert.Equal(175.0, A.Centre.Y, 9)
            Assert.Equal(-Math.PI / 2, A.u0, 9) : Assert.Equal(0.0, A.u1, 9)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Translation_SansPuisAvecCopie()
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' The two points define the translation vector, from (50, 50) to (60, 70), which is
            ' (10, 20).
            F.Points.Add(New Po1(50, 50))
            F.Points.Add(New Po1(60, 70))
            F.Cercles.Add(Crc(150, 100, 10))
            Bouton(F.Marge, F.BoutonTranslation)
            Cliquer(F, 50.5, 50.5) : Cliquer(F, 60.5, 70.5)
            ' The click at (150, 110.5) meets the top of the circle of radius 10. Without copy,
            ' the circle itself moves to (160, 120) and the count stays 1.
            Cliquer(F, 150, 110.5)
            Assert.Equal(1, F.Cercles.Count)
            Assert.Equal(160.0, F.Cercles(1).Centre.X) : Assert.Equal(120.0, F.Cercles(1).Centre.Y)
            ' Copy mode keeps the vector already picked, so the next pick is moved by (10, 20)
            ' again without reselecting points.
            F.MnuAvecCopie.PerformClick()
            Cliquer(F, 160, 130.5)
            Assert.Equal(2, F.Cercles.Count)
            ' The click at (160, 130.5) is the top of the moved circle. Its copy goes to (170,
            ' 140) and is appended as item 2, while item 1 stays at x = 160.
            Assert.Equal(170.0, F.Cercles(2).Centre.X) : Assert.Equal(160.0, F.Cercles(1).Centre.X)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Rotation_SansPuisAvecCopie()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(100, 100))
            F.Droites.Add(Drt(110, 100, 130, 100))
            Dim Arc As Cercle = Crc(100, 100, 50) : Arc.u1 = Math.PI / 2
            F.Cercles.Add(Arc)
            Bouton(F.Marge, F.BoutonRotation)
            Assert.Equal("Angle", F.BarreEtat.Panels(0).Text)
            ' The first pick, at (100.5, 100.5), takes the point (100, 100) as the rotation
            ' centre. The angle in degrees is filled in again before each later pick.
            Cliquer(F, 100.5, 100.5)
            F.TextBox1.Text = "90"
            Cliquer(F, 120, 100.5)
            Assert.Equal(1, F.Droites.Count)
            Dim D As Droite = F.Droites(1)
            ' Turning (110, 100) and (130, 100) by 90° counterclockwise about (100, 100) gives
            ' (100, 110) and (100, 130). The line is replaced, so the count stays 1.
            Assert.Equal(100.0, D.Pt0.X, 9) : Assert.Equal(110.0, D.Pt0.Y, 9) : Assert.Equal(130.0, D.Pt1.Y, 9)
            F.MnuAvecCopie.PerformClick()
            F.TextBox1.Text = "90"
            Cliquer(F, 100.5, 120)
            Assert.Equal(2, F.Droites.Count)
            D = F.Droites(2)
            ' With copy, the turned line is picked at (100.5, 120) and turned once more: (100,
            ' 110) becomes (90, 100) and (100, 130) becomes (70, 100). The copy is item 2.
            Assert.Equal(90.0, D.Pt0.X, 9) : Assert.Equal(70.0, D.Pt1.X, 9) : Assert.Equal(100.0, D.Pt1.Y, 9)
            ' Un arc tourne avec ses bornes.
            F.MnuSansCopie.PerformClick()
            F.TextBox1.Text = "90"
            ' The click lies on the arc at angle 0.3, inside its span 0 to π/2.
            Cliquer(F, 100 + 50 * Math.Cos(0.3), 100 + 50 * Math.Sin(0.3))
            Dim A As Cercle = F.Cercles(1)
            Assert.Equal(100.0, A.Centre.X, 9) : Assert.Equal(100.0, A.Centre.Y, 9)
            ' The arc's centre is also the rotation centre, so it stays at (100, 100). Both bounds
            ' gain π/2, so 0 to π/2 becomes π/2 to π.
            Assert.Equal(Math.PI / 2, A.u0, 9) : Assert.Equal(Math.PI, A.u1, 9)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Trait_RepasseLObjetCliqué()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Cercles.Add(Crc(200, 100, 20))
            Bouton(F.Marge, F.BoutonTrait)
            ' The Trait tool attaches MenuTrait as the drawing's context menu. Each item chosen
            ' there sets the style applied to the next picked object.
            Assert.Same(F.MenuTrait, F.PictureBox1.ContextMenu)
            F.MnuMixte.PerformClick()
            Cliquer(F, 60, 100.5)
            Dim D As Droite = Dernier(F.Droites)
            ' Mixte gives the dash pattern 12, 4, 4, 4 in black.
            Assert.Equal(New Single() {12, 4, 4, 4}, D.Style)
            Assert.Equal(Color.Black.ToArgb, D.Couleur.ToArgb)
            F.MnuCrayon.PerformClick()
            Cliquer(F, 220.5, 100)
            Dim C As Cercle = Dernier(F.Cercles)
            ' Crayon gives a solid stroke (no dash array) in the grey (220, 220, 220).
            Assert.Null(C.Style)
            Assert.Equal(Color.FromArgb(220, 220, 220).ToArgb, C.Couleur.ToArgb)
            F.MnuContinu.PerformClick()
            Cliquer(F, 60, 100.5)
            ' Continu, applied to the same line again, sets width 2.
            Assert.Equal(2.0F, Dernier(F.Droites).Largeur)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Effacer_ToutOuUneSorteEtLesSuppressionsGlobales()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(50, 50))
            F.Points.Add(New Po1(60, 100.5))
            F.Droites.Add(Drt(20, 100, 120, 100))
            F.Cercles.Add(Crc(200, 100, 20))
            Dim E As Ellipse
            E.Centre = New Po1(200, 160) : E.Rayon = 30 : E.Rapport = 0.5 : E.u1 = 2 * Math.PI
            F.Ellipses.Add(E)
            Bouton(F.Marge, F.BoutonEffacer)
            ' At first the eraser takes any kind of object, so the click at (50.5, 50.5) removes
            ' the point (50, 50).
            Cliquer(F, 50.5, 50.5)
            Assert.Equal(1, F.Points.Count)
            ' Seulement les droites : le point tout près est laissé, la droite effacée.
            F.MnuEffacerDroite.PerformClick()
            ' This click is 0.1 from the point (60, 100.5) but 0.4 from the line y = 100.
            ' Restricted to lines, it still erases the line and leaves the nearer point.
            Cliquer(F, 60, 100.4)
            Assert.Equal(1, F.Points.Count)
            Assert.Equal(0, F.Droites.Count)
            ' Each Sup item empties one whole collection with no click.
            F.MnuSupCercles.PerformClick()
            F.MnuSupEllipses.PerformClick()
            F.MnuSupPoints.PerformClick()
            Assert.Equal(0, F.Cercles.Count + F.Ellipses.Count + F.Points.Count)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Annuler_RevientAuPlanPrécédentPuisÀLOutil()
        Dim F As FeuilleDessin = Nouveau()
        Try
            Bouton(F.BarreOutils, F.BoutonPoint)
            F.MnuPointClick.PerformClick()
            ' In click mode, the Point tool places one point per click.
            Cliquer(F, 50, 50) : Cliquer(F, 60, 60)
            F.MnuSupPoints.PerformClick()
            ' The first Annuler undoes MnuSupPoints, bringing both points back, and leaves the
            ' Point tool active.
            Bouton(F.Marge, F.BoutonAnnuler)
            Assert.Equal(2, F.Points.Count)
            Assert.Equal("Point", Champ(F, "Mode"))
            ' The second Annuler returns to the state before the second point, and the next click
            ' still places a point.
            Bouton(F.Marge, F.BoutonAnnuler)
            Assert.Equal(1, F.Points.Count)
            Cliquer(F, 70, 70)
            Assert.Equal(2, F.Points.Count)
            ' Annuler juste après Imprimer ne rouvre pas la boîte d'impression.
            QuandModale(Sub(D) D.CancelButton.PerformClick())
            Bouton(F.Marge, F.BoutonImprimer)
            Dim Rouverte As Boolean = False
            QuandModale(Sub(D)
                            Rouverte = True
                            D.CancelButton.PerformClick()
                        End Sub)
            Bouton(F.Marge, F.BoutonAnnuler)
            ' No dialog opened during Annuler, and the undo went back past the print to the state
            ' before the point at (70, 70).
            Assert.False(Rouverte)
            Assert.Equal(1, F.Points.Count)
            ' La réponse restée en attente sert à la boîte suivante.
            Bouton(F.Marge, F.BoutonImprimer)
        Finally
            Arrêter()
        End Try
    End Sub

    ''' <summary>
    ''' Un Plan garde des copies des collections : ce qui leur arrive ensuite ne le change pas.
    ''' </summary>
    <Fact>
    Sub Plan_GardeDesCopies()
        Dim Points As New Collection
        Points.Add(New Po1(1, 1))
        Dim Vide As New Collection
        Dim P As New FeuilleDessin.Plan(Points, Vide, Vide, Vide, Vide, Vide, Vide)
        Points.Add(New Po1(2, 2))
        ' Adding to and removing from the source collection after construction must leave the
        ' plan's single point (1, 1) as it was.
        Points.Remove(1)
        Assert.Equal(1, P.Points.Count)
        Assert.Equal(1.0, P.Points(1).X)
        ' Even an empty collection is copied: the plan holds a different object from Vide.
        Assert.NotSame(Vide, P.Droites)
    End Sub

    <Fact>
    Sub Décoder_CtrlDMontreLeBoutonEtLeRapport()
        Dim F As FeuilleDessin = Nouveau()
        Try
            F.Points.Add(New Po1(50, 50))
            ' Ctrl+D on the form shows the hidden Décoder button, and a second Ctrl+D hides it
            ' again.
            Invoquer(F, "OnKeyDown", New KeyEventArgs(Keys.D Or Keys.Control))
            Assert.True(F.BoutonDécoder.Visible)
            Bouton(F.Marge, F.BoutonDécoder)
            Assert.Equal("DECODER", F.BarreEtat.Panels(0).Text)
            Dim Rapport As String = ""
            ' The pick opens two modal windows in turn. The outer watcher receives the first,
            ' registers an inner watcher while that window is still open (so it is excluded), then
            ' closes it. The inner watcher receives the FeuilleDécodeur and copies its report
            ' before closing it.
            QuandModale(Sub(M)
                            QuandModale(Sub(D)
                                            Rapport = CType(D, FeuilleDécodeur).RichTextBox1.Text
                                            D.Close()
                                        End Sub)
                            M.Close()
                        End Sub)
            Cliquer(F, 50.5, 50.5)
            ' The report gives the item's rank and the total, then one coordinate per line.
            Assert.Contains("POINT n°1 (sur 1)", Rapport)
            Assert.Contains(vbLf & "     X = 50" & vbLf, Rapport)
            Invoquer(F, "OnKeyDown", New KeyEventArgs(Keys.D Or Keys.Control))
            Assert.False(F.BoutonDécoder.Visible)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Options_AppliquéesSurOKEtRienSurAnnuler()
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' On entry, RadioButton1 is checked, matching the current width of 297. Several fields
            ' are then changed, and the dialog is cancelled.
            QuandModale(Sub(D)
                            Dim O As FeuilleOption = D
                            Assert.True(O.RadioButton1.Checked)
                            O.RadioButton6.Checked = True
                            O.TextBox1.Text = "500"
                            O.CheckBox1.Checked = False
                            O.NumericUpDown2.Value = 9
                            O.BoutonAnnuler.PerformClick()
                        End Sub)
            F.MnuOptions.PerformClick()
            ' Cancelling discards every edit: Espace stays 297 and Cartouche stays on.
            Assert.Equal(297.0, Champ(F, "Espace"))
            Assert.True(Champ(F, "Cartouche"))
            ' The second visit picks the second preset width, confirmed with OK, and the test
            ' expects it to be 420.
            QuandModale(Sub(D)
                            Dim O As FeuilleOption = D
                            O.RadioButton2.Checked = True
                            O.CheckBox1.Checked = False
                            O.PictureBox2.BackColor = Color.Blue
                            O.CocherCadrillage.Checked = True
                            O.PlusMoinsCadrillage.Value = 10
                            O.NumericUpDown2.Value = 9
                            O.FontDialog1.Font = New Font("Arial", 20)
                            O.BoutonOK.PerformClick()
                        End Sub)
            F.MnuOptions.PerformClick()
            Assert.Equal(420.0, Champ(F, "Espace"))
            ' The scale follows the new width: pixels per drawing unit = picture width / 420.
            Assert.Equal(F.PictureBox1.Width / 420, F.Echelle)
            Assert.False(Champ(F, "Cartouche"))
            Assert.Equal(Color.Blue.ToArgb, Champ(F, "CouleurTraits").ToArgb)
            ' Cadrillage is a module-level value shared by all tests, so Finally sets it back to
            ' 0.
            Assert.Equal(10, CInt(Cadrillage))
            Assert.Equal(CByte(9), Champ(F, "TailleDesFlèches"))
            Assert.Equal(20.0F, Champ(F, "Police").Size)
            ' Sans cartouche, le quadrillage est tracé : la ligne Y = 111 croise ses verticales.
            Dim Image As New Bitmap(F.PictureBox1.Width, F.PictureBox1.Height)
            F.PictureBox1.DrawToBitmap(Image, New Rectangle(0, 0, Image.Width, Image.Height))
            Dim Tracés As Integer = 0
            For X As Integer = 20 To Image.Width - 20
                ' The scanned row lies at drawing y = 111 × 420 / 297 ≈ 156.97, converted to
                ' pixels as Cliquer does. It is not a multiple of the grid step 10, so dark pixels
                ' come from the vertical grid lines; more than 20 pixels darker than 0.95
                ' brightness count as a grid.
                If Image.GetPixel(X, CInt((Champ(F, "DécalY") - 111 * 420 / 297) * F.Echelle)).GetBrightness < 0.95 Then Tracés += 1
            Next
            Assert.True(Tracés > 20)
        Finally
            ' The reset runs even after a failed assertion, so later tests start with no grid.
            Cadrillage = 0
            Arrêter()
        End Try
    End Sub

    ''' <summary>
    ''' L'imprimante par défaut est la file PDF de CUPS que .ci/run installe : le PDF arrive dans
    ''' le dossier PDF de l'utilisateur et doit tenir le texte du dessin.
    ''' </summary>
    <Fact>
    Sub Imprimer_EnvoieLeDessinÀLImprimante()
        Dim Dossier As String = ""
        For Each Ligne As String In IO.File.ReadAllLines("/etc/passwd")
            ' The home folder is the sixth field of the user's /etc/passwd line, and the PDF goes
            ' in its PDF subfolder. If the user is missing, Dossier stays empty, no folder exists,
            ' and the wait below runs out.
            If Ligne.StartsWith(Environment.UserName & ":") Then Dossier = IO.Path.Combine(Ligne.Split(":"c)(5), "PDF")
        Next
        ' The start time is set one second early, so a PDF stamped within the same second still
        ' counts as new.
        Dim Avant As Date = Now.AddSeconds(-1)
        Dim F As FeuilleDessin = Nouveau()
        Try
            Bouton(F.BarreOutils, F.BoutonTexte)
            F.TextBox1.Text = "Essai impression"
            ' The Text tool places "Essai impression" at (100, 100).
            Cliquer(F, 100, 100)
            ' This watcher accepts the print dialog that Imprimer opens.
            QuandModale(Sub(D) CType(D.AcceptButton, Button).PerformClick())
            Bouton(F.Marge, F.BoutonImprimer)
            Assert.Equal("IMPRESSION", F.BarreEtat.Panels(0).Text)
            ' Les valeurs de l'écran reviennent après l'impression.
            Assert.Equal(F.PictureBox1.Width / 297, F.Echelle)
        Finally
            Arrêter()
        End Try
        Dim Texte As String = ""
        ' The loop waits up to 30 s, checking every 0.5 s. Each PDF written since Avant is
        ' converted with pdftotext, where "-" sends the text to standard output.
        Dim Fin As Date = Now.AddSeconds(30)
        ' The drawn text is looked for in capitals.
        While Not Texte.Contains("ESSAI IMPRESSION") And Now < Fin
            Threading.Thread.Sleep(500)
            If IO.Directory.Exists(Dossier) Then
                For Each Pdf As String In IO.Directory.GetFiles(Dossier, "*.pdf")
                    If IO.File.GetLastWriteTime(Pdf) > Avant Then
                        Dim Lecteur As Process = Process.Start(New ProcessStartInfo("pdftotext", """" & Pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                        ' Text is appended on every pass, so a file read twice only repeats its
                        ' text.
                        Texte &= Lecteur.StandardOutput.ReadToEnd()
                        Lecteur.WaitForExit()
                    End If
                Next
            End If
        End While
        Assert.Contains("ESSAI IMPRESSION", Texte)
    End Sub

    <Fact>
    Sub Loupe_ApparaîtSeDéplaceGrossitEtAgit()
        Dim F As FeuilleDessin = Nouveau()
        Try
            Bouton(F.BarreOutils, F.BoutonPoint)
            F.MnuPointClick.PerformClick()
            Invoquer(F, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
            ' With Shift held, pressing the mouse opens the magnifier instead of placing a point.
            Invoquer(F.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 300, 150, 0))
            Assert.True(F.Loupe1.Visible)
            Assert.Equal(0, F.Points.Count)
            Invoquer(F.PictureBox1, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 330, 160, 0))
            Invoquer(F.PictureBox1, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 330, 160, 0))
            Invoquer(F, "OnKeyUp", New KeyEventArgs(Keys.ShiftKey))
            ' After dragging to (330, 160) and releasing, the loupe must be centred horizontally
            ' on that pixel of the picture.
            Assert.Equal(F.PictureBox1.Left + 330, F.Loupe1.Left + F.Loupe1.Width \ 2)
            ' One wheel notch (delta 120) over the loupe brings Zoom to 2.6.
            Invoquer(F.Loupe1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
            Assert.Equal(2.6, Champ(F, "Zoom"), 9)
            ' Un clic au centre de la loupe pose le point qui est sous ce centre.
            Invoquer(F.Loupe1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, F.Loupe1.Width \ 2, F.Loupe1.Height \ 2, 0))
            Dim P As Po1 = F.Points(1)
            ' A click at the loupe's centre acts as a click on the picture at (330, 160): X = 330
            ' / Echelle − DécalX and Y = DécalY − 160 / Echelle, the inverse of Cliquer's
            ' conversion.
            Assert.Equal(330 / F.Echelle - Champ(F, "DécalX"), P.X, 6)
            Assert.Equal(Champ(F, "DécalY") - 160 / F.Echelle, P.Y, 6)
        Finally
            Arrêter()
        End Try
    End Sub

End Class
