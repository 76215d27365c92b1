' Sets up the drawing form for the current Mode string and for the option chosen in that mode's
' context menu. It resets the text box, cursor and picture box menu, then writes the status bar
' prompt and decides whether a value is typed or clicked. Shared fields such as Point1, Rep1,
' Rep2, Cercle1, Ellipse1, Lieu and Cote1 show how far a construction has got, so the same call
' gives different prompts at each step. Abscisse, Ordonnée, Rayon, Angle and Distance prefill the
' box with the last value. A zero coordinate or value is read as not yet given.
Imports VB = Microsoft.VisualBasic
Imports DESSIN.ModuleGéométrie
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form



    Public Sub Prépare()

        ' These defaults apply to every mode: box disabled, focus on the status bar, cross cursor
        ' and no context menu. A branch leaves this click-only state only by enabling the box
        ' itself.
        Me.TextBox1.Enabled = False
        Me.BarreEtat.Focus()
        Me.Cursor = Cursors.Cross
        Me.PictureBox1.ContextMenu = Nothing

        ' A Mode value not listed here matches no case, so only the defaults above remain.
        Select Case Mode
            Case "Point"
                Me.PictureBox1.ContextMenu = MenuPoint
                ' Méthode gives a 1-based option number, so subtracting 1 gives the MenuItems
                ' index. For example, option 3 shows the text of item 2. Some cases below
                ' overwrite this title with a more specific prompt.
                BarreEtat.Panels(0).Text = " POINT : " & Me.MenuPoint.MenuItems(CInt(Méthode(MenuPoint)) - 1).Text
                Select Case Méthode(MenuPoint)
                    ' Options with an empty case keep the default cross cursor, disabled box and
                    ' menu title prompt.
                    Case 1 'Repérage
                    Case 2 'Pointage
                    Case 3 'X Y numériques
                        Me.TextBox1.Enabled = True
                        Me.Cursor = Cursors.Default
                        ' X is asked first. While Point1.X is zero the prompt is the abscissa;
                        ' once X is nonzero and Y is still zero it switches to the ordinate. If
                        ' both are nonzero, neither prompt is set and the box keeps its current
                        ' text.
                        If Point1.X = 0 Then 'point1 défini en premier
                            BarreEtat.Panels(0).Text = "Abscisse (X)"
                            ' Only a positive stored value is prefilled; zero or a negative value
                            ' leaves the box empty.
                            If Abscisse > 0 Then TextBox1.Text = Caranum(Abscisse) Else TextBox1.Text = ""
                        ElseIf Point1.Y = 0 Then 'point1 défini en second 
                            BarreEtat.Panels(0).Text = "Ordonnée (Y)"
                            If Ordonnée > 0 Then TextBox1.Text = Caranum(Ordonnée) Else TextBox1.Text = ""
                        End If
                        TextBox1.Focus()
                        ' Selecting the whole text lets the first keystroke replace the prefilled
                        ' value.
                        TextBox1.Select(0, TextBox1.Text.Length)

                    ' The cross cursor is kept here because Y comes from a click. Once Point1.X is
                    ' set, the box shows that X and the prompt stays the menu title.
                    Case 4 'X numérique + Click Y
                        Me.TextBox1.Enabled = True
                        If Point1.X = 0 Then
                            BarreEtat.Panels(0).Text = "Abscisse (X)"
                            If Abscisse > 0 Then TextBox1.Text = Caranum(Abscisse) Else TextBox1.Text = ""
                        Else
                            TextBox1.Text = Caranum(Point1.X)
                        End If
                        TextBox1.Focus()
                        TextBox1.Select(0, TextBox1.Text.Length)
                    ' This mirrors option 4 with the axes swapped: X comes from a click and Y is
                    ' typed, so the box shows Point1.Y once it is set.
                    Case 5 'Click X + Y numérique
                        Me.TextBox1.Enabled = True
                        If Point1.Y = 0 Then ' Point1défini en premier ; point2=Point1
                            BarreEtat.Panels(0).Text = "Ordonnée (y)"
                            If Ordonnée > 0 Then TextBox1.Text = Caranum(Ordonnée) Else TextBox1.Text = ""
                        Else 'point1 défini en second ; point 2=Point1
                            TextBox1.Text = Caranum(Point1.Y)
                        End If
                        TextBox1.Focus()
                        TextBox1.Select(0, TextBox1.Text.Length)

                    Case 6 'Sur une droite
                    Case 7 'Sur un cercle
                    Case 8 'Sur une ellipse
                    Case 9 'Sur une courbe
                    Case 10 'Intersection
                    Case 11 'Centre de Cercle
                    Case 12 'Milieu de droite
                End Select
            Case "Droite" 'droite( L#Ix#Iy#Ia#Id#Id#Ir2#Ir2#Iè)
                Me.PictureBox1.ContextMenu = MenuDroite
                BarreEtat.Panels(0).Text = " DROITE : " & Me.MenuDroite.MenuItems(CInt(Méthode(MenuDroite)) - 1).Text
                Select Case Méthode(MenuDroite)
                    Case 1 'Repérage
                    Case 2 'Deux points
                    Case 3 'Horizontale Y numérique
                        ' The horizontal line needs only a typed ordinate, so the prompt does not
                        ' depend on any earlier pick.
                        BarreEtat.Panels(0).Text = "Ordonnée (y)"
                        Me.TextBox1.Enabled = True
                        If Ordonnée > 0 Then TextBox1.Text = Caranum(Ordonnée) Else TextBox1.Text = ""
                        TextBox1.Focus()
                        TextBox1.Select(0, TextBox1.Text.Length)
                    Case 4 'Horizontale / Point
                    Case 5 'Horizontale / Click
                    Case 6 'Verticale X numérique
                        BarreEtat.Panels(0).Text = "Abscisse (X)"
                        Me.TextBox1.Enabled = True
                        If Abscisse > 0 Then TextBox1.Text = Caranum(Abscisse) Else TextBox1.Text = ""
                        TextBox1.Focus()
                        TextBox1.Select(0, TextBox1.Text.Length)
                    Case 7 'Verticale / Point
                    Case 8 'Verticale / Click
                    Case 9 'Point/Angle
                        BarreEtat.Panels(0).Text = "Angle"
                        Me.TextBox1.Enabled = True
                        ' Angle is tested with <> 0, unlike the coordinates. A stored angle of -30
                        ' is therefore prefilled, while 0 leaves the box empty.
                        If Angle <> 0 Then TextBox1.Text = Caranum(Angle) Else TextBox1.Text = ""
                        TextBox1.Focus()
                        TextBox1.Select(0, TextBox1.Text.Length)
                    Case 10 'Parallèle
                        ' Distance is asked only after a line is held in Rep1 and some entity in
                        ' Rep2. Unlike the other values, Distance is prefilled even when it is
                        ' zero.
                        If Rep1.EntitéGéométrique = "Droite" And Rep2.EntitéGéométrique <> "" Then
                            BarreEtat.Panels(0).Text = "Distance"
                            Me.TextBox1.Enabled = True
                            TextBox1.Text = Caranum(Distance)
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                    Case 11 'Perpendiculaire
                    Case 12 'Bissectrice
                    Case 13 'Médiatrice
                    Case 14 'Tangente
                End Select
            Case "Cercle" 'rayon()Centre()Rep1# Rep2#(chaîne)#Ia#
                Me.PictureBox1.ContextMenu = MenuCercle
                BarreEtat.Panels(0).Text = " CERCLE : " & Me.MenuCercle.MenuItems(CInt(Méthode(MenuCercle)) - 1).Text
                Select Case Méthode(MenuCercle)
                    Case 1 'Repérage
                    Case 2 'Centre + Rayon
                        ' The radius is asked only once both centre coordinates are nonzero. A
                        ' centre with X or Y equal to zero keeps the click-only state.
                        If Cercle1.Centre.X <> 0 And Cercle1.Centre.Y <> 0 Then
                            BarreEtat.Panels(0).Text = "Rayon"
                            Me.TextBox1.Enabled = True
                            If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If

                    Case 3 'Centre + Point
                    Case 4 'Concentrique
                        ' The concentric circle tests Point1 rather than Cercle1.Centre, with the
                        ' same both-nonzero rule.
                        If Point1.X <> 0 And Point1.Y <> 0 Then
                            BarreEtat.Panels(0).Text = "Rayon"
                            Me.TextBox1.Enabled = True
                            If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                    Case 5 '3 points
                    Case 6 'Tangent Droite + Centre
                    Case 7 'Tangent 2 Droites + Rayon
                        ' The radius box opens only when both picked references are lines; any
                        ' other pair stays click-only.
                        If Rep1.EntitéGéométrique = "Droite" And Rep2.EntitéGéométrique = "Droite" Then
                            BarreEtat.Panels(0).Text = "Rayon"
                            Me.TextBox1.Enabled = True
                            If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                    Case 8 'Tangent 3 Droites
                    Case 9 'Tangent Cercle + Centre
                    Case 10 'Tangent 2 Cercles + Rayon
                        ' Same pattern as the two-line tangent, but both references must be
                        ' circles.
                        If Rep1.EntitéGéométrique = "Cercle" And Rep2.EntitéGéométrique = "Cercle" Then
                            BarreEtat.Panels(0).Text = "Rayon"
                            Me.TextBox1.Enabled = True
                            If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                    Case 11
                End Select
            Case "Ellipse" '1Centre()Rep1#Rep2#Ia#..(chaîne)#chaine
                Me.PictureBox1.ContextMenu = MenuEllipse
                BarreEtat.Panels(0).Text = " ELLIPSE : " & Me.MenuEllipse.MenuItems(CInt(Méthode(MenuEllipse)) - 1).Text
                Select Case Méthode(MenuEllipse)
                    Case 1 'Repérage
                    Case 2 'Axe Centre Angle Rayon
                        ' With the centre set, Ellipse1.Rapport picks the next value: zero asks
                        ' for the angle, anything else asks for the radius.
                        If Ellipse1.Centre.X <> 0 And Ellipse1.Centre.Y <> 0 Then
                            If Ellipse1.Rapport = 0 Then 'rayon 2 avant rayon 1 
                                BarreEtat.Panels(0).Text = "Angle"
                                Me.TextBox1.Enabled = True
                                If Angle > 0 Then TextBox1.Text = Caranum(Angle) Else TextBox1.Text = ""
                                TextBox1.Focus()
                                TextBox1.Select(0, TextBox1.Text.Length)
                            Else
                                BarreEtat.Panels(0).Text = "Rayon"
                                Me.TextBox1.Enabled = True
                                If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                                TextBox1.Focus()
                                TextBox1.Select(0, TextBox1.Text.Length)
                            End If
                        End If
                    Case 3 'Grand axe + Rayon
                        If Rep1.EntitéGéométrique = "Droite" Then
                            BarreEtat.Panels(0).Text = "Rayon"
                            Me.TextBox1.Enabled = True
                            If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                    Case 4 'Concentrique
                        ' Unlike the concentric circle, this test uses > 0, so a point with a
                        ' negative coordinate keeps the box disabled.
                        If Point1.X > 0 And Point1.Y > 0 Then
                            BarreEtat.Panels(0).Text = "Rayon"
                            Me.TextBox1.Enabled = True
                            If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                End Select
            Case "Courbe" ' Courbe(T#TA#TR#TD#Chaîne#Chaîne#Chaine#AngleM 
                Me.PictureBox1.ContextMenu = MenuCourbe
                BarreEtat.Panels(0).Text = " COURBE : " & Me.MenuCourbe.MenuItems(CInt(Méthode(MenuCourbe)) - 1).Text
                Select Case Méthode(MenuCourbe)
                    Case 1 'Repérage
                    Case 2 'Lieu de points
                        BarreEtat.Focus()
                        ' The point count replaces the title only from two points upward; with
                        ' zero or one point the menu title stays.
                        If Lieu.Count > 1 Then BarreEtat.Panels(0).Text = " COURBE : lieu de " & Lieu.Count & " points"

                    Case 3 'Parallèle
                        ' The offset distance is asked only after a curve is held in Rep1; a zero
                        ' Distance leaves the box empty.
                        If Rep1.EntitéGéométrique = "Courbe" Then
                            BarreEtat.Panels(0).Text = "Distance"
                            Me.TextBox1.Enabled = True
                            If Distance <> 0 Then TextBox1.Text = Caranum(Distance) Else TextBox1.Text = ""
                            TextBox1.Focus()
                            TextBox1.Select(0, TextBox1.Text.Length)
                        End If
                End Select
            Case "Cote" 'Chaine
                ' Cotation sets no context menu, so the picture box keeps the Nothing set by the
                ' reset.
                BarreEtat.Panels(0).Text = "COTATION: distance, angle, rayon, diamètre"
                TextBox1.Text = Cote1.Text
                ' The box always shows Cote1.Text, but it is enabled for editing only when that
                ' text is not empty.
                If Cote1.Text <> "" Then
                    BarreEtat.Panels(0).Text = "Valeur (Texte)" : Me.TextBox1.Enabled = True : TextBox1.Focus() : TextBox1.Select(0, TextBox1.Text.Length)
                End If

            Case "Texte"
                Me.PictureBox1.ContextMenu = MenuText
                ' Text mode always clears the box and enables it, whatever was typed before.
                BarreEtat.Panels(0).Text = "TEXTE" : Me.TextBox1.Enabled = True : Me.TextBox1.Focus() : TextBox1.Text = ""
            Case "Limiter"
                BarreEtat.Panels(0).Text = "LIMITER"
                Me.PictureBox1.ContextMenu = Nothing
            Case "Raccorder"
                BarreEtat.Panels(0).Text = "RACCORDER 2 droites par un congé"
                Me.PictureBox1.ContextMenu = Nothing
                ' This overwrites the RACCORDER title at once, so the status bar shows only the
                ' Rayon prompt.
                BarreEtat.Panels(0).Text = "Rayon" : Me.TextBox1.Enabled = True
                If Rayon > 0 Then TextBox1.Text = Caranum(Rayon) Else TextBox1.Text = ""
                TextBox1.Focus() : TextBox1.Select(0, TextBox1.Text.Length)
            Case "Translation" '#p1#p2
                BarreEtat.Panels(0).Text = "TRANSLATION"
                Me.PictureBox1.ContextMenu = MenuTransforme
            Case "Rotation" '#Pivot##Angle#
                BarreEtat.Panels(0).Text = "ROTATION"
                Me.PictureBox1.ContextMenu = MenuTransforme
                ' As with Raccorder, the ROTATION title is replaced at once by the Angle prompt. A
                ' negative angle is prefilled because the test is <> 0.
                BarreEtat.Panels(0).Text = "Angle" : Me.TextBox1.Enabled = True
                If Angle <> 0 Then TextBox1.Text = Caranum(Angle) Else TextBox1.Text = ""
                TextBox1.Focus() : TextBox1.Select(0, TextBox1.Text.Length)
            ' Line style, erase and translation only swap the context menu and title, keeping the
            ' click-only defaults.
            Case "Trait"
                BarreEtat.Panels(0).Text = "NATURE DE TRAIT"
                Me.PictureBox1.ContextMenu = MenuTrait
            Case "Effacer"
                BarreEtat.Panels(0).Text = "EFFACER"
                Me.PictureBox1.ContextMenu = Me.MenuEffacer
            ' Décoder keeps no context menu, a disabled box and the cross cursor.
            Case "Décoder"
                BarreEtat.Panels(0).Text = "DECODER"
        End Select
    End Sub

End Class
