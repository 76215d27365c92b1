' Handles keyboard shortcuts, painting, printing and clicks on the Marge toolbar for the drawing
' form. Screen painting and printing both go through DessineTout, so printing works by switching
' the shared scale, offset and thickness fields to paper values, calling Print, then restoring
' screen values. A toolbar click sets Mode from the button's Tag, then either undoes from Plans,
' pushes the clicked button, or prints. It then clears the picked items and calls Prépare before
' redrawing.
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Return is acted on here and in the status bar handler, but not in the form-level
        ' handler.
        If e.KeyCode = Keys.Return Then
            Validation = True
            Me.ActiveMode()
        End If
        If e.Control And e.KeyCode = Keys.D Then
            BoutonDécoder.Visible = Not BoutonDécoder.Visible
            Marge.Refresh()
        End If
        If e.Shift Then
            ' Loupe1 is hidden only while the Shift flag is still False; once the flag is set,
            ' further Shift presses leave it alone.
            If Not Shift Then
                Loupe1.Visible = False
            End If
            Shift = True
        End If
    End Sub
    Private Sub FeuilleDessin_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.Control And e.KeyCode = Keys.D Then
            BoutonDécoder.Visible = Not BoutonDécoder.Visible
            Marge.Refresh()
        End If
        If e.Shift Then
            If Not Shift Then
                Loupe1.Visible = False
            End If
            Shift = True
        End If
    End Sub
    Private Sub BarreEtat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BarreEtat.KeyDown
        If e.KeyCode = Keys.Return Then
            Validation = True

            Me.ActiveMode()

        End If
        If e.Control And e.KeyCode = Keys.D Then
            BoutonDécoder.Visible = Not BoutonDécoder.Visible
            Marge.Refresh()
        End If
        If e.Shift Then
            If Not Shift Then
                Loupe1.Visible = False
            End If
            Shift = True
        End If
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        DessineTout(e.Graphics, False)
    End Sub
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Millimetre units give DessineTout the same units as the paper scale and offsets set just
        ' before Print.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        DessineTout(e.Graphics, False)
    End Sub
    Private Sub EffacerBarreEtat()
        Dim PanneauEtat As StatusBarPanel
        For Each PanneauEtat In BarreEtat.Panels
            PanneauEtat.Text = ""
        Next
    End Sub
    Private Sub Marge_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles Marge.ButtonClick
        Dim Bout As ToolBarButton
        Dim Largeur, Hauteur
        ' Keeps OldMode from becoming "Annuler", so the mode restored after an undo is the last
        ' real tool.
        If Mode <> "Annuler" Then
            OldMode = Mode
        End If
        Mode = e.Button.Tag
        HelpProvider1.SetHelpKeyword(Me, Mode)
        If Mode = "Annuler" Then
            ' Plans(Plans.Count) is read as the newest snapshot: each undo restores all seven
            ' lists from it and removes it. With no snapshot, only the status counts and redraw
            ' happen.
            If Plans.Count > 0 Then
                Points = Plans(Plans.Count).Points
                Droites = Plans(Plans.Count).Droites
                Cercles = Plans(Plans.Count).Cercles
                Ellipses = Plans(Plans.Count).Ellipses
                Courbes = Plans(Plans.Count).Courbes
                Cotes = Plans(Plans.Count).Cotes
                Textes = Plans(Plans.Count).Textes
                Plans.Remove(Plans.Count)
            End If
            BarreEtat.Panels(1).Text = Points.Count & " points " & Droites.Count & " droites " & Cercles.Count & " Cercles " & Ellipses.Count & " Ellipses " & Courbes.Count & " Courbes " & Cotes.Count & " Cotes "
            PictureBox1.Refresh()
            If Loupe1.Visible Then
                Loupe1.Refresh()
            End If
            Mode = OldMode
        Else
            ' Unpushes every button of both toolbars so only the clicked one stays pushed.
            For Each Bout In BarreOutils.Buttons
                Bout.Pushed = False
            Next
            For Each Bout In Marge.Buttons
                Bout.Pushed = False
            Next
            e.Button.Pushed = True
        End If
        ' Only a click on Imprimer prints; an undo that brings the print mode back does not.
        If e.Button.Tag = "Imprimer" Then
            BarreEtat.Panels(0).Text = "IMPRESSION"
            ' Affiche que c'est en mode impression
            PrintDialog1.Document = PrintDocument1
            PrintDocument1.DefaultPageSettings.Landscape = True
            ' PaperSize is in hundredths of an inch, so multiplying by 25.4 and dividing by 100
            ' gives millimetres; for example, 1100 becomes 279.4.
            Hauteur = PrintDocument1.DefaultPageSettings.PaperSize.Height * 25.4 / 100
            Largeur = PrintDocument1.DefaultPageSettings.PaperSize.Width * 25.4 / 100
            If PrintDialog1.ShowDialog() = DialogResult.OK Then

                ' FacteurEpais must be computed from the screen FacteurEcran before FacteurEcran
                ' is set to 1; swapping the two lines would always give 1.
                FacteurEpais = 1 / FacteurEcran
                Echelle = (Hauteur / Espace)
                DécalX = 0
                DécalY = Largeur * Espace / Hauteur
                FacteurEcran = 1
                PrintDocument1.Print()
                ' Restores the screen values once Print returns: FacteurEcran becomes millimetres
                ' per pixel from DpiX, and Echelle spreads Espace across the PictureBox width.
                DécalX = 4 * Espace / 297
                DécalY = 214 * Espace / 297
                FacteurEcran = 25.4 / Graphique.DpiX
                FacteurEpais = 1
                Echelle = PictureBox1.Width / Espace
            End If
        End If
        ' Clears every picked point, line, shape and reference so the new mode starts with nothing
        ' selected.
        Point1 = Nothing
        Point2 = Nothing
        Point3 = Nothing
        Droite1 = Nothing
        Droite2 = Nothing
        Droite3 = Nothing
        Cercle1 = Nothing
        Ellipse1 = Nothing
        Courbe1 = Nothing
        Cote1 = Nothing
        Rep1 = Nothing
        Rep2 = Nothing
        Rep3 = Nothing
        Translat = Nothing
        Centre = Nothing

        Prépare()

        PictureBox1.Refresh()
        If Loupe1.Visible Then
            Loupe1.Refresh()
        End If
    End Sub

End Class
