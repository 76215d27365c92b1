Imports System.Math
Imports DESSIN.ModuleGéométrie

Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A saved state of the plan. Each list is copied into a new Collection, so later Add or Remove
    ''' on the form's lists leaves the saved Plan unchanged. The elements themselves are added as
    ''' they are.
    ''' </summary>
    Structure Plan
        Dim Points As Collection
        Dim Droites As Collection
        Dim Cercles As Collection
        Dim Cotes As Collection
        Dim Ellipses As Collection
        Dim Courbes As Collection
        Dim Textes As Collection
        ''' <summary>
        ''' Every argument must be a Collection, not Nothing, and must hold only the type named in
        ''' its loop. Otherwise For Each throws.
        ''' </summary>
        Public Sub New(ByVal Pts As Collection, _
                        ByVal Drts As Collection, _
                        ByVal Crcls As Collection, _
                        ByVal Ctes As Collection, _
                        ByVal Lpss As Collection, _
                        ByVal Crbs As Collection, _
                        ByVal Txts As Collection)
            Me.Points = New Collection
            For Each Pt As Po1 In Pts
                Me.Points.Add(Pt)
            Next
            Me.Droites = New Collection
            For Each Drt As Droite In Drts
                Me.Droites.Add(Drt)
            Next
            Me.Cercles = New Collection
            For Each Crcl As Cercle In Crcls
                Me.Cercles.Add(Crcl)
            Next
            Me.Cotes = New Collection
            For Each Cte As Cote In Ctes
                Me.Cotes.Add(Cte)
            Next
            Me.Ellipses = New Collection
            For Each Lps As Ellipse In Lpss
                Me.Ellipses.Add(Lps)
            Next
            Me.Courbes = New Collection
            For Each Crb As Courbe In Crbs
                Me.Courbes.Add(Crb)
            Next
            Me.Textes = New Collection
            For Each Txt As Texte In Txts
                Me.Textes.Add(Txt)
            Next
        End Sub
    End Structure

#Region " Desssin "

    ''' <summary>
    ''' Dessine une flèche sur un cercle.
    ''' </summary>
    ''' <param name="Crcl">Le cercle objet. (ByVal Crcl As Cercle)</param>
    ''' <param name="Couleur">La couleur de la flèche. (ByVal Couleur As Color)</param>
    ''' <param name="Graphique">Le graphique sur lequel on dessine la flèche. 
    ''' (ByVal Graphique As Graphics)</param>
    ''' <param name="Plus">Indique si c'est un plus ou un moins. 
    ''' (ByVal Plus As Boolean)</param>
    ''' <remarks>Dessine une flèche sur un cercle.</remarks>
    Private Sub DessineFlècheCercle(ByVal Crcl As Cercle, _
                                    ByVal Couleur As Color, _
                                    ByVal Graphique As Graphics, _
                                    ByVal Plus As Boolean)
        Dim Drt As New Droite
        Dim Vt As Vecteur
        Drt.u0 = 0
        Drt.u1 = 1
        Drt.Largeur = 2
        Drt.Couleur = Couleur
        Drt.Pt0 = Crcl.Extrémité
        Vt = New Vecteur(Crcl.Centre, Drt.Pt0)
        ' Vt runs from the centre to the end point and is shortened to one arrow length. Each
        ' stroke goes along the perpendicular (-Vt.Y, Vt.X) plus or minus a quarter of Vt, giving
        ' a V tangent to the arc. With Vt = (10, 0), the strokes end at offsets (2.5, 10) and
        ' (-2.5, 10). Flipping the sign of Longueur turns the head the other way, which is done
        ' when the arc ends are closer than four arrow lengths.
        If DistPP(Crcl.Origine, Crcl.Extrémité) < 4 * TailleDesFlèches Then
            Vt.Longueur = TailleDesFlèches 'transforme le vecteur en flèche.
        Else
            Vt.Longueur = -TailleDesFlèches
        End If
        Drt.Pt1.X = Drt.Pt0.X - (Vt.Y - Vt.X / 4)
        Drt.Pt1.Y = Drt.Pt0.Y + Vt.X + Vt.Y / 4
        DessineDroite(Drt, Graphique, Plus)
        Drt.Pt1.X = Drt.Pt0.X - (Vt.Y + Vt.X / 4)
        Drt.Pt1.Y = Drt.Pt0.Y + Vt.X - Vt.Y / 4
        DessineDroite(Drt, Graphique, Plus)
        ' The origin takes the opposite signs from the extremity, so the two heads always face
        ' opposite ways along the arc.
        Drt.Pt0 = Crcl.Origine
        Vt = New Vecteur(Crcl.Centre, Drt.Pt0)
        If DistPP(Crcl.Origine, Crcl.Extrémité) < 4 * TailleDesFlèches Then
            Vt.Longueur = -TailleDesFlèches 'transforme le vecteur en flèche.
        Else
            Vt.Longueur = TailleDesFlèches
        End If
        Drt.Pt1.X = Drt.Pt0.X - (Vt.Y - Vt.X / 4)
        Drt.Pt1.Y = Drt.Pt0.Y + Vt.X + Vt.Y / 4
        DessineDroite(Drt, Graphique, Plus)
        Drt.Pt1.X = Drt.Pt0.X - (Vt.Y + Vt.X / 4)
        Drt.Pt1.Y = Drt.Pt0.Y + Vt.X - Vt.Y / 4
        DessineDroite(Drt, Graphique, Plus)
    End Sub

    ''' <summary>
    ''' Dessine une ellipse
    ''' </summary>
    ''' <param name="Lps">La courbe. (ByVal Lps As Ellipse)</param>
    ''' <param name="Graphique"> Le graphique sur lequel la courbe est dessinée.
    ''' (ByVal Graphique As Graphics)</param>
    ''' <param name="Plus">Détermine si c'est une loupe ou pas. (ByVal Plus As Boolean)</param>
    ''' <remarks>Pas de "Hit() : l'utilisation de Drawlines() est trop lente.</remarks>
    Private Sub DessineEllipse(ByVal Lps As Ellipse, _
    ByVal Graphique As Graphics, _
    ByVal Plus As Boolean)
        Dim Pt, Loupe_Point As New Po1
        Dim Pen As New Pen(Lps.Couleur)
        Dim i As Integer
        Dim PasAngulaire As Single
        Dim Angle As Single
        ' Loupe1.centre is in form coordinates, while Pts are in PictureBox1 coordinates, hence
        ' the subtraction.
        Loupe_Point.X = Loupe1.centre.x - PictureBox1.Left '  Top et Left du PictureBox de la Loupe.
        Loupe_Point.Y = Loupe1.centre.y - PictureBox1.Top
        If Lps.Style Is Nothing Then
            Pen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            Pen.DashPattern = Lps.Style
        End If
        If Plus Then
            ' In the magnifier, strokes thicken with Zoom. On the sheet they are divided by
            ' FacteurEpais.
            Pen.Width = Lps.Largeur * Zoom
        Else
            Pen.Width = Lps.Largeur / FacteurEpais
        End If
        ' This step gives about one segment per unit of Rayon * Echelle * FacteurEpais over a full
        ' turn. With radius 10, scale 5 and factor 2, the step is 2π/100 ≈ 0.063 rad, so a whole
        ' ellipse gets 100 segments.
        PasAngulaire = 2 * PI / (Lps.Rayon * Echelle * FacteurEpais)
        ' CInt rounds to the nearest integer, so the array holds that count plus one point.
        ' DrawLines needs at least two points, so the span u1 - u0 must be at least half a step.
        Dim Pts(CInt((Lps.u1 - Lps.u0) / PasAngulaire)) As PointF  ' Utilise le fait que si L'angle est < atan((Diam du Pinceau)/Diam du Cercle
        'on  a un cercle de plein.
        ' le PasAngulaire est calculé de sorte que l'on est sûr de balayer tout le rayon.
        For i = 0 To UBound(Pts)
            Angle = Lps.u0 + i * PasAngulaire
            Pt = Lps.Pointu(Angle)
            With Pts(i)
                ' Sheet to screen: x is shifted by DécalX and y is mirrored against DécalY,
                ' because screen Y grows downward. With DécalY 100, y 20 and Echelle 2, the point
                ' lands at 160.
                .X = (DécalX + Pt.X) * Echelle
                .Y = (DécalY - Pt.Y) * Echelle
            End With
            If Plus Then
                ' For the magnifier, the offset from the magnifier centre is multiplied by Zoom
                ' and re-centred. With Zoom 3, a point 5 px right of the centre and a width of
                ' 100, the result is 65.
                Pts(i).X = (Pts(i).X - Loupe_Point.X) * Zoom + Loupe1.Width / 2
                Pts(i).Y = (Pts(i).Y - Loupe_Point.Y) * Zoom + Loupe1.Height / 2
            End If
        Next
        ' le point u1 pour être sûr de ne pas avoir de solutions au lieu de 0
        Pt = Lps.Pointu(Lps.u1)
        With Pts(UBound(Pts))
            .X = (DécalX + Pt.X) * Echelle
            .Y = (DécalY - Pt.Y) * Echelle
        End With
        If Plus Then
            Pts(UBound(Pts)).X = (Pts(UBound(Pts)).X - Loupe_Point.X) * Zoom + Loupe1.Width / 2
            Pts(UBound(Pts)).Y = (Pts(UBound(Pts)).Y - Loupe_Point.Y) * Zoom + Loupe1.Height / 2
        End If
        Graphique.DrawLines(Pen, Pts)
        Pen.Dispose()
    End Sub

    ''' <summary>
    ''' Dessine une courbe.
    ''' </summary>
    ''' <param name="Crb">La courbe. (ByVal Crb As Courbe)</param>
    ''' <param name="Graphique"> Le graphique sur lequel la courbe est dessinée.
    ''' (ByVal Graphique As Graphics)</param>
    ''' <param name="Plus">Détermine si c'est une loupe ou pas. (ByVal Plus As Boolean)</param>
    ''' <remarks>Pas de "Hit() : l'utilisation de Drawlines() est trop lente.</remarks>
    Private Sub DessineCourbe(ByVal Crb As Courbe, _
                ByVal Graphique As Graphics, _
                ByVal Plus As Boolean)
        Dim Loupe_Point As New Po1
        Dim Pen As New Pen(Crb.Couleur)
        Dim j As Integer
        Loupe_Point.X = Loupe1.centre.x - PictureBox1.Left '  Top et Left du PictureBox de la Loupe.
        Loupe_Point.Y = Loupe1.centre.y - PictureBox1.Top
        If Crb.Style Is Nothing Then
            Pen.DashStyle = Drawing2D.DashStyle.Solid
        Else
            Pen.DashPattern = Crb.Style
        End If
        If Plus Then
            Pen.Width = Crb.Largeur * Zoom
        Else
            Pen.Width = Crb.Largeur / FacteurEpais
        End If
        ' The points of Crb are read from index 1 to Longueur. DrawLines rejects fewer than two
        ' points.
        Dim Pts(Crb.Longueur - 1) As PointF
        For j = 0 To UBound(Pts)
            With Pts(j)
                .X = (DécalX + Crb(j + 1).X) * Echelle
                .Y = (DécalY - Crb(j + 1).Y) * Echelle
            End With
            If Plus Then
                Pts(j).X = (Pts(j).X - Loupe_Point.X) * Zoom + Loupe1.Width / 2
                Pts(j).Y = (Pts(j).Y - Loupe_Point.Y) * Zoom + Loupe1.Height / 2
            End If
        Next
        Graphique.DrawLines(Pen, Pts)
        Pen.Dispose()
    End Sub

    ''' <summary>
    ''' dessine un objet quelconque
    ''' </summary>
    ''' <param name="Graphique">Le graphique sur lequel on dessine. 
    ''' (ByVal Graphique As Graphics)</param>
    ''' <param name="Plus">Est-ce une loupe ou pas ?  (ByVal Plus As Boolean)</param>
    Private Sub DessineTout(ByVal Graphique As Graphics, _
                            ByVal Plus As Boolean)
        Dim Ps As Po1
        Dim Drt As Droite
        Dim Crcl As Cercle
        Dim Cte As Cote
        Dim Lps As Ellipse
        Dim Crb As Courbe
        Dim Txt As Texte
        ' Drawing order matters because later items cover earlier ones. Texts come last, so their
        ' paper-coloured backing hides the lines under them.
        DessineCartouche(Graphique, Plus)
        For Each Ps In Points
            Me.DessinePoint(Ps, Graphique, Plus)
        Next
        For Each Drt In Droites
            Me.DessineDroite(Drt, Graphique, Plus)
        Next
        For Each Crcl In Cercles
            Me.DessineCercle(Crcl, Graphique, Plus)
        Next
        For Each Cte In Cotes
            Me.DessineCote(Cte, Graphique, Plus)
        Next
        For Each Lps In Ellipses
            Me.DessineEllipse(Lps, Graphique, Plus)
        Next
        For Each Crb In Courbes
            Me.DessineCourbe(Crb, Graphique, Plus)
        Next
        For Each Txt In Textes
            Me.DessineTexte(Txt, Graphique, Plus)
        Next
    End Sub

    ''' <summary>
    ''' The selection colour is written into the entity itself, so it stays after this call. Members
    ''' are reached late bound through Object.
    ''' </summary>
    Private Sub Voir(ByVal Entité As Object)
        Entité.Couleur = CouleurSélect
        ' Types are matched by their full runtime name, with "+" marking types nested in
        ' ModuleGéométrie. Renaming the module or a type makes the match fail silently, and then
        ' nothing is drawn.
        Select Case Entité.GetType.ToString
            Case "DESSIN.ModuleGéométrie+Po1"
                Me.DessinePoint(Entité, Graphique, False)
                Me.DessinePoint(Entité, GraphLoupe, True)
            Case "DESSIN.ModuleGéométrie+Droite"
                Me.DessineDroite(Entité, Graphique, False)
                Me.DessineDroite(Entité, GraphLoupe, True)
            Case "DESSIN.ModuleGéométrie+Cercle"
                Me.DessineCercle(Entité, Graphique, False)
                Me.DessineCercle(Entité, GraphLoupe, True)
            Case "DESSIN.ModuleGéométrie+Ellipse"
                Me.DessineEllipse(Entité, Graphique, False)
                Me.DessineEllipse(Entité, GraphLoupe, True)
            Case "DESSIN.ModuleGéométrie+Courbe"
                Me.DessineCourbe(Entité, Graphique, False)
                Me.DessineCourbe(Entité, GraphLoupe, True)
            Case "DESSIN.ModuleGéométrie+Cote"
                Me.DessineCote(Entité, Graphique, False)
                Me.DessineCote(Entité, GraphLoupe, True)
            Case "DESSIN.ModuleGéométrie+Texte"
                Me.DessineTexte(Entité, Graphique, False)
                Me.DessineTexte(Entité, GraphLoupe, True)
        End Select
    End Sub

#End Region ' dessin

#Region " Menus de Construction "

    Private Sub MnuEllipseRepérage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEllipseRepérage.Click
        Exclusive(MnuEllipseRepérage)
    End Sub

    Private Sub MnuEllipseACAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEllipseACAR.Click
        Exclusive(MnuEllipseACAR)
        HelpProvider1.SetHelpKeyword(Me, "Création d'ellipse AXE + CENTRE + ANGLE + RAYON")
    End Sub

    Private Sub MnuGrandAxe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGrandAxe.Click
        Exclusive(MnuGrandAxe)
        HelpProvider1.SetHelpKeyword(Me, "Création d'ellipse GRAND AXE + RAYON")
    End Sub

    Private Sub MnuEllipseConcentrique_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEllipseConcentrique.Click
        Exclusive(MnuEllipseConcentrique)
        HelpProvider1.SetHelpKeyword(Me, "Création d'ellipse CONCENTRIQUE")
    End Sub

    Private Sub MnuSupEllipses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSupEllipses.Click
        ' The state is saved before clearing, so the ellipses survive only in the last Plan added
        ' to Plans.
        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
        Ellipses = New Collection 'une seule ligne ... admirable !.
        Me.PictureBox1.Refresh()
        ' The magnifier is repainted only when shown.
        If Loupe1.Visible Then Loupe1.Refresh()
    End Sub

    Private Sub MnuSupCourbes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSupCourbes.Click
        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes))
        Courbes = New Collection
        Me.PictureBox1.Refresh()
        If Loupe1.Visible Then Loupe1.Refresh()
    End Sub

#End Region

#Region " Menus de Création "

    Private Sub MnuCourbeLieu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCourbeLieu.Click
        Exclusive(MnuCourbeLieu)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Création de courbe")
    End Sub

    Private Sub MnuCourbeParallèle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCourbeParallèle.Click
        Exclusive(MnuCourbeParallèle)
        Prépare()
        HelpProvider1.SetHelpKeyword(Me, "Courbe parallèle")
    End Sub

#End Region

#Region " Loupe "

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, _
                      ByVal e As System.Windows.Forms.MouseEventArgs) _
                        Handles PictureBox1.MouseUp
        ' Releasing the button ends the magnifier drag started elsewhere.
        Mobiloup = False
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) _
                                      Handles PictureBox1.MouseMove
        ' Moves and repaints only when the cursor is off the magnifier centre, which skips
        ' redundant repaints.
        If Mobiloup And (e.X <> Loupe1.Width / 2 + Loupe1.Left _
                                      Or e.Y <> Loupe1.Height / 2 + Loupe1.Top) Then
            ' Adds PictureBox1's Left to go from picture box coordinates to form coordinates, then
            ' centres the magnifier on the cursor. With Left 20, e.X 100 and width 80, Left
            ' becomes 80.
            Loupe1.Left = PictureBox1.Left + e.X - Loupe1.Width / 2
            Loupe1.Top = PictureBox1.Top + e.Y - Loupe1.Height / 2
            Loupe1.Refresh()
            PictureBox1.Refresh()
        End If
    End Sub


#End Region

#Region "Dessin"

    Private Sub DefTexte()
        ' S'il n'y a pas de texte placé.
        If Texte1.Chaine = "" Then
            ' définit où il doit aller.
            Texte1.Position.X = Pclick.X
            Texte1.Position.Y = Pclick.Y
            ' Si TextBox1.Text est vide, on récupère le dernier texte placé.
            If TextBox1.Text <> "" Then
                Texte1.Chaine = TextBox1.Text
            ElseIf Textes.Count > 0 Then
                ' Collection is indexed from 1, so this is the last text placed. Removing it moves
                ' that text rather than duplicating it.
                Texte1.Chaine = Textes(Textes.Count).Chaine
                Textes.Remove(Textes.Count)
            End If
            Texte1.Couleur = CouleurTraits
            Texte1.Police = Police
            ' With a 10-point font, a title (1.5) gives 15, normal gives 10 and small gives 7.5.
            Texte1.Taille = Police.Size * TailleTexte
        End If
    End Sub

    Private Sub MnuTexteTitre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexteTitre.Click
        TailleTexte = 1.5
    End Sub

    Private Sub MnuTexteNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTexteNormal.Click
        TailleTexte = 1
    End Sub

    Private Sub MnuTextePetit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTextePetit.Click
        TailleTexte = 0.75
    End Sub

    ''' <summary>
    ''' Dessine un texte.
    ''' </summary>
    ''' <param name="Txt">Le texte. (ByVal Txt As Texte)</param>
    ''' <param name="Graphique">Le graphique sur lequel le texte est dessiné.
    ''' (ByVal Graphique As Graphics)</param>
    ''' <param name="Plus">Détermine si le texte est dessiné sur une loupe ou non.
    ''' (ByVal Plus As Boolean)</param>
    ''' <remarks>Fait attention à la couleur du fond.</remarks>
    Private Sub DessineTexte(ByVal Txt As Texte, _
            ByVal Graphique As Graphics, _
            ByVal Plus As Boolean)
        Dim Loupe_Point As New Po1
        Dim SzeF As New SizeF
        Dim Blc As New SolidBrush(CouleurPapier)
        Dim Encre As New SolidBrush(Txt.Couleur)
        Dim Format As New StringFormat
        Dim X, Y As Single
        ' Always measured on the sheet graphics, so for the magnifier the size is scaled by Zoom
        ' below. Strings wider than 500 wrap. Half the size is then subtracted, which centres the
        ' text on its position.
        SzeF = Me.Graphique.MeasureString(Txt.Chaine, _
            Txt.Police, New SizeF(500, 500), Format, _
            0, 0)
        X = (DécalX + Txt.Position.X) * Echelle - SzeF.Width / 2
        Y = (DécalY - Txt.Position.Y) * Echelle - SzeF.Height / 2

        If Plus Then
            Dim Font As New Font(Txt.Police.FontFamily, Txt.Police.Size * Zoom, _
                Txt.Police.Style, Txt.Police.Unit)
            Loupe_Point.X = Loupe1.centre.x - PictureBox1.Left '  Top et Left du PictureBox de la Loupe.
            Loupe_Point.Y = Loupe1.centre.y - PictureBox1.Top
            X = (X - Loupe_Point.X) * Zoom + Loupe1.Width / 2
            Y = (Y - Loupe_Point.Y) * Zoom + Loupe1.Height / 2
            SzeF.Width = SzeF.Width * Zoom
            SzeF.Height = SzeF.Height * Zoom
            ' The paper-coloured box behind the text hides lines drawn earlier.
            Graphique.FillRectangle(Blc, X, Y, SzeF.Width, SzeF.Height)
            Graphique.DrawString(Txt.Chaine, Font, _
                Encre, X, Y)
            Font.Dispose()
        Else
            Graphique.FillRectangle(Blc, X, Y, SzeF.Width, SzeF.Height)
            Graphique.DrawString(Txt.Chaine, Txt.Police, _
                Encre, X, Y)
        End If
        Blc.Dispose()
        Encre.Dispose()
        Format.Dispose()

    End Sub

#End Region

#Region "Cartouche"

    Private Sub DessineCartouche(ByVal Graphique As Graphics, ByVal plus As Boolean)
        Dim Drt As New Droite
        Dim PasRéel As Double 'Correction de l'échelle.
        Dim XDelta As Integer
        Dim YDelta As Integer
        ' The frame and grid are laid out in units of Espace / 297. With Espace 594, one unit is
        ' 2, so the right edge of the frame is at 570.
        PasRéel = Espace / 297
        Drt.u0 = 0
        Drt.u1 = 1
        Drt.Largeur = 1
        ' cartouche
        If Cartouche Then
            Drt.Couleur = Color.Black
            ' The frame has horizontal rules at 10, 18 and 206 and vertical sides at 1 and 285.
            ' Pt0 and Pt1 are reused, so each assignment below changes only the coordinates that
            ' differ.
            Drt.Pt0.X = 1 * PasRéel
            Drt.Pt0.Y = 10 * PasRéel
            Drt.Pt1.X = 285 * PasRéel
            Drt.Pt1.Y = 10 * PasRéel
            DessineDroite(Drt, Graphique, plus)
            Drt.Pt0.Y = 18 * PasRéel
            Drt.Pt1.Y = 18 * PasRéel
            DessineDroite(Drt, Graphique, plus)
            Drt.Pt0.Y = 206 * PasRéel
            Drt.Pt1.Y = 206 * PasRéel
            DessineDroite(Drt, Graphique, plus)
            Drt.Pt0.Y = 10 * PasRéel
            Drt.Pt1.X = 1 * PasRéel
            DessineDroite(Drt, Graphique, plus)
            Drt.Pt0.X = 285 * PasRéel
            Drt.Pt1.X = 285 * PasRéel
            DessineDroite(Drt, Graphique, plus)
        End If
        If Module1.Cadrillage > 0 Then 'Cadrillage
            Drt.Couleur = CouleurCrayon
            'repère horizontal
            For XDelta = (Module1.Cadrillage) * PasRéel To (282 * PasRéel) Step (Module1.Cadrillage * PasRéel)
                Drt.Pt0.X = XDelta
                Drt.Pt0.Y = 20 * PasRéel
                Drt.Pt1.X = XDelta
                Drt.Pt1.Y = 202 * PasRéel
                DessineDroite(Drt, Graphique, plus)
            Next

            'repère vertical
            For YDelta = (2 * Module1.Cadrillage) * PasRéel To (202 * PasRéel) Step (Module1.Cadrillage * PasRéel)
                Drt.Pt0.X = 2 * PasRéel
                Drt.Pt0.Y = YDelta
                Drt.Pt1.X = 282 * PasRéel
                Drt.Pt1.Y = YDelta
                DessineDroite(Drt, Graphique, plus)
            Next
        End If
    End Sub

#End Region

End Class
