' Handles the drawing form's events. Resizing lays out the drawing surface, the line menus set the
' current style, and the options dialog edits page size, colours, grid, arrows and font. Mouse
' clicks turn pixels into drawing coordinates in Pclick and then call ActiveMode. Loupe1 is a
' magnifier: it is shown by clicking while Shift is held, dragged with the mouse and zoomed with
' the wheel, and its clicks are mapped back through Zoom to the same coordinates. Repasser
' restyles a picked entity with the current colour, style and width. DefCote builds a dimension
' over successive clicks, with Rep1 and Rep2 recording what has been picked so far.
Imports DESSIN.ModuleGéométrie
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fits PictureBox1 into the space below the toolbar, left of Marge and above TextBox1, so its
    ''' width is what Echelle is computed from in the options handler.
    ''' </summary>
    Private Sub FeuilleDessin_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        PictureBox1.Top = BarreOutils.Height
        PictureBox1.Left = 0
        PictureBox1.Width = Marge.Left
        PictureBox1.Height = TextBox1.Top - BarreOutils.Height
    End Sub
    Private Sub MenuPoint_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPoint.Popup
        ' In any mode other than "Point", opening this menu passes MnuPointRepérage to Exclusive.
        If Mode <> "Point" Then Exclusive(MnuPointRepérage)
    End Sub
    Private Sub MenuEffacer_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEffacer.Popup
        Exclusive(MnuEffacerTout)
    End Sub
    ''' <summary>
    ''' Preselects the radio button matching Espace. 297, 420, 594, 880 and 1188 are the preset
    ''' values, and any other value selects RadioButton6, which is the only case that enables the
    ''' free-entry TextBox1.
    ''' </summary>
    Private Sub MnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOptions.Click
        Dim ff As New FeuilleOption
        If Espace = 297 Then
            ff.RadioButton1.Checked = True
        Else
            If Espace = 420 Then
                ff.RadioButton2.Checked = True
            Else
                If Espace = 594 Then
                    ff.RadioButton3.Checked = True
                Else
                    If Espace = 880 Then
                        ff.RadioButton4.Checked = True
                    Else
                        If Espace = 1188 Then
                            ff.RadioButton5.Checked = True
                        Else
                            ff.RadioButton6.Checked = True
                        End If
                    End If
                End If
            End If
        End If
        If ff.RadioButton6.Checked Then
            ff.TextBox1.Enabled = True
        Else
            ff.TextBox1.Enabled = False
        End If
        ff.TextBox1.Text = CStr(Espace)
        ff.CheckBox1.Checked = Cartouche
        ff.PictureBox1.BackColor = CouleurPapier
        ff.PictureBox2.BackColor = CouleurEncre
        ff.PictureBox3.BackColor = CouleurCrayon
        ' Précision is kept in drawing units but shown in pixels, so it is multiplied by Echelle
        ' here and divided back at the end; with Echelle 2 and Précision 3, the box shows 6.
        ff.NumericUpDown1.Value = Précision * Echelle
        ' A Cadrillage of 5 or less is shown as no grid; unchecking the box stores 0.
        If Cadrillage > 5 Then
            ff.CocherCadrillage.Checked = True
            ff.PlusMoinsCadrillage.Value = Cadrillage
            ff.PlusMoinsCadrillage.Enabled = True
        Else
            ff.CocherCadrillage.Checked = False
            ff.PlusMoinsCadrillage.Enabled = False
        End If
        ff.NumericUpDown2.Value = TailleDesFlèches
        ff.FontDialog1.Font = Police
        ff.ShowDialog()
        ' Cancelling leaves every setting as it was.
        If ff.annulation Then ff.Dispose() : Exit Sub
        ' From here on, a statement that raises an error is skipped and the rest still run, so a
        ' bad entry can leave some settings updated and others not.
        On Error Resume Next
        Espace = Numcara(ff.TextBox1.Text)
        ' Echelle is pixels per drawing unit, chosen so that Espace units fill the box width: a
        ' 594-pixel box with Espace 297 gives Echelle 2.
        Echelle = PictureBox1.Width / Espace
        ' Both offsets scale with Espace; at 297 they are 4 and 214. A click converts as X =
        ' px/Echelle − DécalX and Y = DécalY − py/Echelle, so with Echelle 2, pixel (100,100)
        ' becomes (46,164), with Y growing upward.
        DécalX = 4 * Espace / 297
        DécalY = 214 * Espace / 297
        Cartouche = ff.CheckBox1.Checked
        CouleurPapier = ff.PictureBox1.BackColor
        CouleurEncre = ff.PictureBox2.BackColor
        CouleurCrayon = ff.PictureBox3.BackColor
        CouleurTraits = CouleurEncre
        ' Keeps the line colour consistent with the current line method: when Méthode(MenuTrait)
        ' is 5, the pencil colour is used instead of ink.
        If Méthode(MenuTrait) = 5 Then CouleurTraits = CouleurCrayon
        Précision = ff.NumericUpDown1.Value / Echelle
        ' A precision below one drawing unit is raised to 1.
        If Précision < 1 Then Précision = 1
        If ff.CocherCadrillage.Checked Then Cadrillage = ff.PlusMoinsCadrillage.Value Else Cadrillage = 0
        TailleDesFlèches = ff.NumericUpDown2.Value
        Police = ff.FontDialog1.Font
        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
        ff.Dispose()
    End Sub
    Private Sub Loupe1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Loupe1.KeyDown
        ' Ctrl+D toggles BoutonDécoder and repaints Marge. Separately, the first Shift keydown
        ' hides the magnifier, and the Shift flag then stays set until one of the KeyUp handlers
        ' clears it.
        If e.Control And e.KeyCode = Keys.D Then
            BoutonDécoder.Visible = Not BoutonDécoder.Visible
            Marge.Refresh()
        End If
        If e.Shift Then
            If Not Shift Then Loupe1.Visible = False
            Shift = True
        End If
    End Sub
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' While Shift is flagged, a click shows the magnifier and starts drag mode instead of
        ' acting on the drawing.
        If Shift Then
            Mobiloup = True
            Loupe1.Visible = True
        Else
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Pclick.X = e.X / Echelle - DécalX
                Pclick.Y = DécalY - e.Y / Echelle
                ActiveMode()
            End If
        End If
    End Sub
    Private Sub Loupe1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Loupe1.KeyUp
        ' Releasing any key on these controls clears the Shift flag, whichever key it was.
        Shift = False
    End Sub
    Private Sub FeuilleDessin_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Shift = False
    End Sub
    Private Sub TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp
        Shift = False
    End Sub
    Private Sub BarreEtat_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BarreEtat.KeyUp
        Shift = False
    End Sub
    Private Sub Loupe1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Loupe1.Paint
        ' The magnifier repaints the whole drawing itself, passing True to DessineTout.
        DessineTout(e.Graphics, True)
    End Sub
    Private Sub Loupe1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Loupe1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The pixel offset from the magnifier's centre is divided by Zoom and added to the
            ' centre's position on PictureBox1, then converted as in the PictureBox1 handler. With
            ' Zoom 2, width 200, Left 300, PictureBox1.Left 0 and e.X 150, this gives 50/2 + 400 =
            ' 425 px, or 212.5 − DécalX at Echelle 2.
            Pclick.X = ((e.X - Loupe1.Width / 2) / Zoom + (Loupe1.Left + Loupe1.Width / 2 - PictureBox1.Left)) / Echelle - DécalX
            Pclick.Y = DécalY - ((-Loupe1.Height / 2 + e.Y) / Zoom + (Loupe1.Top + Loupe1.Height / 2 - PictureBox1.Top)) / Echelle
            ActiveMode()
        Else
            ' Any button other than left starts dragging the magnifier, and MouseUp stops it.
            Mobiloup = True
        End If
    End Sub
    Private Sub Loupe1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Loupe1.MouseUp
        Mobiloup = False
    End Sub
    Private Sub Loupe1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Loupe1.MouseMove
        ' While dragging, each move recentres the magnifier under the cursor. The test skips the
        ' move once the cursor already sits at the centre, and PictureBox1 is refreshed along with
        ' the magnifier.
        If Mobiloup And (e.X <> Loupe1.Width / 2 Or e.Y <> Loupe1.Height / 2) Then
            Loupe1.Left = Loupe1.Left + e.X - Loupe1.Width / 2
            Loupe1.Top = Loupe1.Top + e.Y - Loupe1.Height / 2
            Loupe1.Refresh()
            PictureBox1.Refresh()
        End If
    End Sub
    Private Sub Loupe1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Loupe1.MouseWheel
        ' One wheel notch (Delta 120) changes Zoom by 0.6; a step that would take Zoom below 1 is
        ' ignored.
        If Zoom + e.Delta / 200 >= 1 Then
            Zoom = Zoom + e.Delta / 200
            Loupe1.Refresh()
        End If
    End Sub
    Private Sub MnuContinu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuContinu.Click
        Exclusive(MnuContinu)
        ' Style, Largeur and CouleurTraits are the current stroke settings that Repasser copies
        ' onto picked entities; Nothing means no pattern.
        Style = Nothing
        Largeur = 2
        CouleurTraits = CouleurEncre
    End Sub
    Private Sub MnuPointillé_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPointillé.Click
        Exclusive(MnuPointillé)
        ' Two-entry pattern of 8 and 4, with width 1.
        ReDim Style(1)
        Style(0) = 8
        Style(1) = 4
        Largeur = 1
        CouleurTraits = CouleurEncre
    End Sub
    Private Sub MnuMixte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMixte.Click
        Exclusive(MnuMixte)
        ' Four-entry pattern of 12, 4, 4 and 4.
        ReDim Style(3)
        Style(0) = 12
        Style(1) = 4
        Style(2) = 4
        Style(3) = 4
        Largeur = 1
        CouleurTraits = CouleurEncre
    End Sub
    Private Sub MnuFictif_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFictif.Click
        Exclusive(MnuFictif)
        Style = Nothing
        Largeur = 1
        CouleurTraits = CouleurEncre
    End Sub
    Private Sub MnuCrayon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCrayon.Click
        ' The only style that switches to the pencil colour; the others reset to ink.
        Exclusive(MnuCrayon)
        Style = Nothing
        Largeur = 1
        CouleurTraits = CouleurCrayon
    End Sub
    ''' <summary>
    ''' Picks the entity nearest Pclick across all five collections and applies the current stroke
    ''' settings to it. Points only take the colour. If nothing is picked, no case matches and only
    ''' the repaint happens.
    ''' </summary>
    Private Sub Repasser()
        Dim Poi As Po1
        Dim Drt As Droite
        Dim Cer As Cercle
        Dim Ell As Ellipse
        Dim Cou As Courbe
        Dim Repéré As ObjetRepéré = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, "", 0)
        Select Case Repéré.EntitéGéométrique
            Case "Point"
                Poi = Points(Repéré.Indice)
                Poi.Couleur = CouleurTraits
                ' Add comes before Remove so that Repéré.Indice still points at the old item: a
                ' Collection appends at the end, so earlier indices do not shift. The restyled
                ' item ends up last in its collection.
                Points.Add(Poi)
                Points.Remove(Repéré.Indice)
            Case "Droite"
                ' The item is read into a local, changed there, and then stored back by adding the
                ' local and removing the old entry.
                Drt = Droites(Repéré.Indice)
                Drt.Couleur = CouleurTraits
                Drt.Style = Style
                Drt.Largeur = Largeur
                Droites.Add(Drt)
                Droites.Remove(Repéré.Indice)
            Case "Cercle"
                Cer = Cercles(Repéré.Indice)
                Cer.Couleur = CouleurTraits
                Cer.Style = Style
                Cer.Largeur = Largeur
                Cercles.Add(Cer)
                Cercles.Remove(Repéré.Indice)
            Case "Ellipse"
                Ell = Ellipses(Repéré.Indice)
                Ell.Couleur = CouleurTraits
                Ell.Style = Style
                Ell.Largeur = Largeur
                Ellipses.Add(Ell)
                Ellipses.Remove(Repéré.Indice)
            Case "Courbe"
                Cou = Courbes(Repéré.Indice)
                Cou.Couleur = CouleurTraits
                Cou.Style = Style
                Cou.Largeur = Largeur
                Courbes.Add(Cou)
                Courbes.Remove(Repéré.Indice)
        End Select
        PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
    End Sub
    Private Sub MnuSansCopie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSansCopie.Click
        Exclusive(MnuSansCopie)
    End Sub
    Private Sub MnuAvecCopie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAvecCopie.Click
        Exclusive(MnuAvecCopie)
    End Sub
    ''' <summary>
    ''' Runs once per click, with Rep1 and Rep2 as its state. The first click picks a point, line or
    ''' circle; the second picks a point or line, and is skipped after a circle. The third places
    ''' the dimension and computes its text, and a validated click finishes it and clears Rep1 and
    ''' Rep2.
    ''' </summary>
    Private Sub DefCote()
        Dim u1 As Double
        BarreEtat.Panels(0).Text = "COTE : élément à coter"
        If Rep1.EntitéGéométrique = "" Then
            ' A snapped point within Précision of the click wins over picking an existing entity.
            Cote1.Point1 = RepèrePoint(Pclick, Points, Droites, Cercles, Nothing, Nothing, False)
            If DistPP(Pclick, Cote1.Point1) < Précision Then
                Rep1.EntitéGéométrique = "Point"
            Else
                Rep1 = Repère(Pclick, Points, Droites, Cercles, Nothing, Nothing, Nothing, Nothing, "", 0)
                If Rep1.EntitéGéométrique = "Point" Then Cote1.Point1 = Points(Rep1.Indice)
                If Rep1.EntitéGéométrique = "Droite" Then Cote1.Droite1 = Droites(Rep1.Indice)
                If Rep1.EntitéGéométrique = "Cercle" Then Cote1.Cercle = Cercles(Rep1.Indice)
            End If
            If Rep1.EntitéGéométrique = "Point" Then Voir(Cote1.Point1)
            If Rep1.EntitéGéométrique = "Droite" Then Voir(Droites(Rep1.Indice))
            If Rep1.EntitéGéométrique = "Cercle" Then Voir(Cercles(Rep1.Indice))
        ElseIf Rep2.EntitéGéométrique = "" And Rep1.EntitéGéométrique <> "Cercle" Then
            Cote1.Point2 = RepèrePoint(Pclick, Points, Droites, Cercles, Nothing, Nothing, False)
            If DistPP(Pclick, Cote1.Point2) < Précision Then
                Rep2.EntitéGéométrique = "Point"
            Else
                ' Passing Rep1's type and index to Repère keeps the first pick from being chosen
                ' again.
                If Rep1.EntitéGéométrique = "Point" Then Rep2 = Repère(Pclick, Points, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "Point", Rep1.Indice)
                If Rep1.EntitéGéométrique = "Droite" Then Rep2 = Repère(Pclick, Points, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "Droite", Rep1.Indice)
                If Rep2.EntitéGéométrique = "Point" Then Cote1.Point2 = Points(Rep2.Indice)
                If Rep2.EntitéGéométrique = "Droite" Then Cote1.Droite2 = Droites(Rep2.Indice)
            End If
            If Rep2.EntitéGéométrique = "Point" Then Voir(Cote1.Point2)
            If Rep2.EntitéGéométrique = "Droite" Then Voir(Droites(Rep2.Indice))
        Else
            If Not Validation Then
                Cote1.PointCote = Pclick
                Cote1.PointTexte = Cote1.PointCote
                ' Type 1 is point–point, types 2 and 3 are point–line in either order, and type 4
                ' is line–line; text is rounded to two decimals.
                If Rep1.EntitéGéométrique = "Point" And Rep2.EntitéGéométrique = "Point" Then Cote1.Type = 1 : Cote1.Text = Format(DistPP(Cote1.Point1, Cote1.Point2), "0.##")
                If Rep1.EntitéGéométrique = "Point" And Rep2.EntitéGéométrique = "Droite" Then Cote1.Type = 2 : Cote1.Text = Format(DistPD(Cote1.Point1, Cote1.Droite2), "0.##")
                If Rep1.EntitéGéométrique = "Droite" And Rep2.EntitéGéométrique = "Point" Then Cote1.Type = 3 : Cote1.Text = Format(DistPD(Cote1.Point2, Cote1.Droite1), "0.##")
                If Rep1.EntitéGéométrique = "Droite" And Rep2.EntitéGéométrique = "Droite" Then
                    Cote1.Type = 4
                    Cote1.Point1 = Rep1.PointDeRepère
                    Cote1.Point2 = Rep2.PointDeRepère
                    ' When each line's reference point is equally far from the other line, within
                    ' 0.01, the lines are treated as parallel and their distance is shown;
                    ' otherwise the angle is measured.
                    If Math.Abs(DistPD(Cote1.Point1, Cote1.Droite2) - DistPD(Cote1.Point2, Cote1.Droite1)) < 0.01 Then
                        Cote1.Text = Format(DistPD(Cote1.Point1, Cote1.Droite2), "0.##")
                    Else
                        Dim Arc As Cercle
                        ' The arc is centred on the lines' intersection and passes through the
                        ' click, and its ends are the angles of the two reference points, sorted
                        ' so that u0 ≤ u1.
                        Arc.Centre = Intersect2Drt(Cote1.Droite1, Cote1.Droite2)
                        Arc.Rayon = DistPP(Arc.Centre, Cote1.PointCote)
                        Arc.u0 = Arc.Upoint(Cote1.Point1)
                        Arc.u1 = Arc.Upoint(Cote1.Point2)
                        If Arc.u0 > Arc.u1 Then
                            u1 = Arc.u0
                            Arc.u0 = Arc.u1
                            Arc.u1 = u1
                        End If
                        u1 = Arc.Upoint(Cote1.PointCote)
                        ' If the click's angle falls outside [u0,u1], the other arc is meant. For
                        ' example, with u0=0.5, u1=2 and a click at 3, the range becomes 2 to
                        ' 0.5+2π, giving about 274.06°.
                        If u1 < Arc.u0 Or u1 > Arc.u1 Then
                            u1 = Arc.u0 + 2 * Pi
                            Arc.u0 = Arc.u1
                            Arc.u1 = u1
                        End If
                        Cote1.Text = Format(180 * (Arc.u1 - Arc.u0) / Pi, "0.##°")
                    End If
                End If
                If Rep1.EntitéGéométrique = "Cercle" Then
                    ' An arc spanning within π/100 of a full turn counts as a full circle and gets
                    ' a diameter (type 5); otherwise it gets a radius (type 6).
                    If Math.Abs(Cercles(Rep1.Indice).u1 - Cercles(Rep1.Indice).u0) >= 2 * Pi - Pi / 100 Then
                        Cote1.Type = 5
                        Cote1.Text = "¢  " & Format(Cercles(Rep1.Indice).Rayon * 2, "0.##")
                    Else
                        Cote1.Type = 6
                        Cote1.Text = "R = " & Format(Cercles(Rep1.Indice).Rayon, "0.##")
                    End If
                End If
                ' Text typed in TextBox1 overrides the computed value.
                If TextBox1.Text <> "" Then Cote1.Text = TextBox1.Text
                PictureBox1.Refresh()
                If Loupe1.Visible Then Loupe1.Refresh()
                Voir(Cote1)
            Else
                Cote1.Text = TextBox1.Text
                Cote1.Couleur = CouleurEncre
                Rep1 = Nothing
                Rep2 = Nothing
            End If
        End If
    End Sub
End Class
