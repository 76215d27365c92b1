Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form
    '________________________________________________________________________________________________________
    'Description: Biblio des variables, des objets graphiques et des fonctions propres à la dédicace Dessin
    'contenue dans cette feuille 'Forms/Feuille' , fichier 'FeuilleDessin'.
    '
    'Historique:
    'Créée le 03/03/2003,
    '________________________________________________________________________________________________________


    Public Sub ActiveMode()
        Dim Item As Po1
        Dim ItemD As Droite
        Dim ItemC As Cercle
        Dim ItemE As Ellipse
        Dim Ancien As Boolean = False
        '________________________________________________________________________________________
        Select Case Mode
            Case "Point"
                DefPoint()
                ' A zero coordinate means no point was defined by DefPoint, so nothing is stored.
                If Point1.X > 0 And Point1.Y > 0 Then
                    If Points.Count > 0 Then
                        For Each Item In Points
                            ' A point with the same coordinates as an existing one is not added
                            ' again, and no undo snapshot is taken.
                            If Point1.X = Item.X And Point1.Y = Item.Y Then
                                Ancien = True
                            End If
                        Next
                    End If
                    If Not Ancien Then
                        ' The snapshot of the sheet is pushed before the new item is added, so
                        ' undo restores the state without it.
                        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                        Points.Add(Point1) ' Le point défini est stocké dans la collection Points
                        PictureBox1.Refresh()
                        If Loupe1.Visible Then
                            Loupe1.Refresh()
                        End If
                    End If
                End If
                ' Once both coordinates are set, the point is stored or refused; resetting to (0,0)
                ' then marks it as undefined for the next click or typed X and Y.
                If Point1.X <> 0 And Point1.Y <> 0 Then Point1 = New Po1(0, 0)
                Prépare()
            Case "Droite"
                DefDroite()
                If Droite1.Pt0.X <> 0 And Droite1.Pt0.X <> 0 And Droite1.Pt1.X <> 0 And Droite1.Pt1.Y <> 0 _
                    And Droite1.u0 <> Droite1.u1 Then
                    If Droites.Count > 0 Then
                        For Each ItemD In Droites
                            ' A line counts as a duplicate only when both end points and both
                            ' parameters u0 and u1 match.
                            If Droite1.Pt0.X = ItemD.Pt0.X And Droite1.Pt0.Y = ItemD.Pt0.Y _
                               And Droite1.Pt1.X = ItemD.Pt1.X And Droite1.Pt1.Y = ItemD.Pt1.Y _
                               And Droite1.u0 = ItemD.u0 And Droite1.u1 = ItemD.u1 Then
                                Ancien = True
                            End If
                        Next
                    End If
                    If Not Ancien Then
                        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                        Droites.Add(Droite1) ' Le droite définie est stockée dans la collection Droites
                        PictureBox1.Refresh()
                        If Loupe1.Visible Then
                            Loupe1.Refresh()
                        End If
                        Droite1 = New Droite
                    End If
                End If
                Prépare()
            Case "Cercle"
                DefCercle()
                ' A circle needs a non-zero centre and a positive radius before it is stored.
                If Cercle1.Centre.X <> 0 And Cercle1.Centre.Y <> 0 And Cercle1.Rayon > 0 Then
                    If Cercles.Count > 0 Then
                        For Each ItemC In Cercles
                            If Cercle1.Centre.X = ItemC.Centre.X And Cercle1.Centre.Y = ItemC.Centre.Y _
                               And Cercle1.Rayon = ItemC.Rayon And Cercle1.u0 = ItemC.u0 And Cercle1.u1 = ItemC.u1 Then
                                Ancien = True
                            End If
                        Next
                    End If
                    If Not Ancien Then
                        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                        Cercles.Add(Cercle1) ' Le cercle défini est stocké dans la collection Cercles
                        PictureBox1.Refresh()
                        If Loupe1.Visible Then
                            Loupe1.Refresh()
                        End If
                        Cercle1 = New Cercle
                    End If
                End If
                Prépare()
            Case "Ellipse"
                DefEllipse()
                If Ellipse1.Centre.X <> 0 And Ellipse1.Centre.Y <> 0 And Ellipse1.Rayon > 0 Then
                    If Ellipses.Count > 0 Then
                        For Each ItemE In Ellipses
                            If Ellipse1.Centre.X = ItemE.Centre.X And Ellipse1.Centre.Y = ItemE.Centre.Y _
                             And Ellipse1.Rayon = ItemE.Rayon And Ellipse1.Orientation = ItemE.Orientation _
                             And Ellipse1.Rapport = ItemE.Rapport Then
                                Ancien = True
                            End If
                        Next
                    End If
                    If Not Ancien Then
                        Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                        Ellipses.Add(Ellipse1) ' L'ellipse définie est stockée dans la collection Ellipses
                        PictureBox1.Refresh()
                        If Loupe1.Visible Then
                            Loupe1.Refresh()
                        End If
                        Ellipse1 = New Ellipse
                    End If
                End If
                Prépare()
            Case "Courbe"
                DefCourbe()
                ' A curve is stored only once it has a positive length.
                If Courbe1.Longueur > 0 Then
                    Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                    Courbes.Add(Courbe1) ' La courbe définie est stockée dans la collection Courbes
                    PictureBox1.Refresh()
                    If Loupe1.Visible Then
                        Loupe1.Refresh()
                    End If
                    Courbe1 = New Courbe
                End If
                Prépare()
            Case "Cote"
                DefCote()
                ' Validation is set by DefCote only when a dimension is complete; it is cleared
                ' after storing so the next dimension starts fresh.
                If Validation Then
                    Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                    Cotes.Add(Cote1) ' La cote définie est stockée dans la collection Cotes
                    PictureBox1.Refresh()
                    If Loupe1.Visible Then
                        Loupe1.Refresh()
                    End If
                    Cote1 = New Cote
                    Validation = False
                End If
                Prépare()
            Case "Texte" ' attente du texte ...
                ' The snapshot is pushed before DefTexte, so it is stored even when no text
                ' results.
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                'Du texte peut etre déterminé dans la fonction
                DefTexte()
                If Texte1.Chaine <> "" Then
                    Textes.Add(Texte1) ' Le texte défini est stocké dans la collection Textes
                    PictureBox1.Refresh()
                    If Loupe1.Visible Then Loupe1.Refresh()
                    Texte1 = New Texte
                End If
                Prépare()
            Case "Limiter"
                Limiter()
            Case "Raccorder"
                'Action : Trouver une droite à raccorder
                Raccorder2droites()
                Prépare()
            Case "Translation"
                Riper()
            Case "Rotation"
                Tourner()
                Prépare()
            Case "Trait"
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                Repasser()
            Case "Effacer"
                Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                ' The erase context menu is attached to the drawing before Effacer runs.
                PictureBox1.ContextMenu = MenuEffacer
                Effacer()
            Case "Décoder"
                Décoder()
        End Select
        BarreEtat.Panels(1).Text = Points.Count & " points " & Droites.Count & " droites " _
                                    & Cercles.Count & " Cercles " & Ellipses.Count & " Ellipses " _
                                    & Courbes.Count & " Courbes " & Cotes.Count & " Cotes "
    End Sub
    '_________________________________________________________________________________________________________
    'Objectifs : Toutes les fonctions propres à la SdD
    '_________________________________________________________________________________________________________
    '                       Raccorder2droites
    '_________________________________________________________________________________________________________
    Private Sub Raccorder2droites()
        Dim Arc As Cercle
        Dim DR0 As Droite
        Dim DR1 As Droite
        ' Fillet is a two-click sequence: while Rep1 holds no line, a click picks the first line;
        ' after that, a click picks the second and builds the arc.
        If Rep1.EntitéGéométrique <> "Droite" Then
            Rep1 = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, "", 0)
            If Rep1.EntitéGéométrique = "Droite" Then
                ' The radius is read from TextBox1 here and read again on the second click, so the
                ' value typed before the second click is the one used.
                Droite1 = Droites.Item(Rep1.Indice) ' devient la première droite à raccorder.
                Voir(Droite1)
                Rayon = Numcara(TextBox1.Text)
            End If
        ElseIf Rep2.EntitéGéométrique <> "Droite" Then
            Rep2 = Repère(Pclick, Nothing, Droites, Nothing, Nothing, Nothing, Nothing, Nothing, Rep1.EntitéGéométrique, Rep1.Indice)
            If Rep2.EntitéGéométrique = "Droite" Then
                Droite2 = Droites.Item(Rep2.Indice) ' devient la deuxième droite à raccorder.
                Dim PProjD2, PProjD1, PintP As Po1
                ' The intersection of the two untrimmed lines is used below to choose which end of
                ' each line gets cut back to the tangent point.
                PintP = Intersect2Drt(Droite1, Droite2)
                'Projection du point de repère sur la deuxième droite si vecteur plus court
                PProjD2 = ProjectPointDroite(Rep1.PointDeRepère, Droite2, True)
                Dim VEC1 = New Vecteur(PProjD2, Rep1.PointDeRepère)
                'Projection du point de repère sur la première droite si vecteur plus court
                PProjD1 = ProjectPointDroite(Rep2.PointDeRepère, Droite1, True)
                Dim VEC2 = New Vecteur(PProjD1, Rep2.PointDeRepère)
                '1 - saisir la variable rayon
                Rayon = Numcara(TextBox1.Text)
                Arc.Rayon = Rayon
                If Arc.Rayon > 0 Then
                    ' Each vector runs from the projection to the other line's picked point, so at
                    ' length Rayon it shifts each line toward the other pick. The offset lines
                    ' cross at the point that is Rayon away from both lines.
                    VEC2.Longueur = Rayon
                    VEC1.Longueur = Rayon
                    '2 - construction des vecteurs et des droites parallèles aux droites données
                    DR0.Pt0.X = Droite1.Pt0.X + VEC2.X
                    DR0.Pt0.Y = Droite1.Pt0.Y + VEC2.Y
                    DR0.Pt1.X = Droite1.Pt1.X + VEC2.X
                    DR0.Pt1.Y = Droite1.Pt1.Y + VEC2.Y
                    DR1.Pt0.X = Droite2.Pt0.X + VEC1.X
                    DR1.Pt0.Y = Droite2.Pt0.Y + VEC1.Y
                    DR1.Pt1.X = Droite2.Pt1.X + VEC1.X
                    DR1.Pt1.Y = Droite2.Pt1.Y + VEC1.Y
                    '3 - intersection de DR0 et DR1 on obtient le centre du cercle de raccord
                    Arc.Centre = Intersect2Drt(DR0, DR1)
                    '4 - On trouve le point de projection du centre sur chaque droite
                    'si la projection est un point d'extrémité de droite on prolonge cette droite
                    PProjD1 = ProjectPointDroite(Arc.Centre, Droite1, True)
                    PProjD2 = ProjectPointDroite(Arc.Centre, Droite2, True)
                    '5 - définir les angles de raccord de l'arc de cercle
                    'La diff entre les u de projection de Proj droites et le
                    'u du point de repère donne la position de raccord
                    Dim u1, u2, u3 As Double
                    u1 = Arc.Upoint(PProjD1)                            'angle de raccord du cercle
                    u2 = Arc.Upoint(PintP)                              'angle intersection des droites
                    u3 = Arc.Upoint(PProjD2)                            'angle de raccord du cercle
                    ' An angle of exactly -Pi/2 is moved to 3*Pi/2 before the two tangent angles
                    ' are ordered. For example, -1.5708 becomes 4.7124.
                    If u1 = Pi / -2 Then u1 = u1 + Pi * 2
                    If u3 = Pi / -2 Then u3 = u3 + Pi * 2
                    ' Keep u0 <= u1 so the span u1 - u0 is never negative.
                    If u1 >= u3 Then
                        Arc.u0 = u3 : Arc.u1 = u1
                    Else : Arc.u0 = u1 : Arc.u1 = u3
                    End If
                    ' A span over Pi would draw the long way round. The ends are swapped and the
                    ' new start is shifted by -2*Pi. For example, u0=0.5 and u1=5.5 become
                    ' u0=-0.783 and u1=0.5, a span of 1.283.
                    If Arc.u1 - Arc.u0 > Pi Then
                        u1 = Arc.u1
                        Arc.u1 = Arc.u0
                        Arc.u0 = u1 - Pi * 2
                    End If
                    ' The undo snapshot is taken only when an arc is actually built, just before
                    ' the sheet changes.
                    Plans.Add(New Plan(Points, Droites, Cercles, Cotes, Ellipses, Courbes, Textes)) ' l'état antérieur de la feuille
                    ' The arc takes the first picked line's colour, style and width.
                    Arc.Couleur = Droite1.Couleur
                    Arc.Style = Droite1.Style
                    Arc.Largeur = Droite1.Largeur
                    Cercles.Add(Arc)

                    u1 = Droite1.Upoint(PProjD1)                            'angle de raccord droite 1
                    ' The end of Droite1 that lies toward the intersection is moved to the tangent
                    ' point; otherwise the start is moved.
                    If Droite1.Upoint(PintP) > u1 And u1 > Droite1.u0 Then
                        Droite1.u1 = u1
                    Else
                        Droite1.u0 = u1
                    End If
                    ' Trimming may leave u0 above u1, so the two values are swapped back into
                    ' order.
                    If Droite1.u0 > Droite1.u1 Then
                        u2 = Droite1.u0
                        Droite1.u0 = Droite1.u1
                        Droite1.u1 = u2
                    End If
                    u3 = Droite2.Upoint(PProjD2)                            'angle de raccord droite 2
                    If Droite2.Upoint(PintP) > u3 And u3 > Droite2.u0 Then
                        Droite2.u1 = u3
                    Else
                        Droite2.u0 = u3
                    End If
                    If Droite2.u0 > Droite2.u1 Then
                        u2 = Droite2.u0
                        Droite2.u0 = Droite2.u1
                        Droite2.u1 = u2
                    End If
                End If
                '6 - On retire Droite1 et Droite2 pour ajouter les droites nb1 et nb2
                Droites.Add(Droite1)
                Droites.Add(Droite2)
                Droites.Remove(Rep1.Indice)
                ' Removing Rep1.Indice first shifts every later item down by one. A second index
                ' above it must therefore be reduced by one, for example indices 2 and 5 remove
                ' items 2 then 4.
                If Rep2.Indice > Rep1.Indice Then
                    Droites.Remove(Rep2.Indice - 1)
                Else
                    Droites.Remove(Rep2.Indice)
                End If
                ' Clearing both picks returns the fillet to its first-click state.
                Droite1 = New Droite : Droite2 = New Droite
                Rep1 = New ObjetRepéré : Rep2 = New ObjetRepéré
            End If
            PictureBox1.Refresh()
            If Loupe1.Visible Then
                Loupe1.Refresh()
            End If
        End If

    End Sub
    Private Sub FeuilleDessin_Activated(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The temporary file of a new drawing is kept out of the recent-files list.
        If Fichier <> VB6.GetPath() & "\Nouveau.tmp" Then
            'modification de la liste des fichiers recents
            RécentsUpdate()
        End If
        Fmr.ContextMenu = Nothing
    End Sub
    Private Sub MnuFichierEnregistrer_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MnuFichierEnregistrer.Click
        Dim boite As SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        boite.InitialDirectory = Fmr.DernierChemin
        boite.FileName = Racine
        boite.Title = "ENREGISTRER"
        boite.Filter = "Fichiers de dessin (*.cao)|*.cao"
        Dim resultat As DialogResult = boite.ShowDialog()
        If resultat = DialogResult.OK Then
            Fichier = boite.FileName
            Sauvegarde(Fichier)
            ' Dir returns only the file name, which is cut at its first dot. For example,
            ' "plan.v2.cao" gives "plan", and a name with no dot is kept whole.
            Racine = Dir(Fichier)
            Racine = Microsoft.VisualBasic.Left(Racine, InStr(Racine & ".", ".") - 1)
            Text = Racine
            'Extraction du dernier chemin
            Chemin = Microsoft.VisualBasic.Left(Fichier, Len(Fichier) - Len(Dir(Fichier)))
            Fmr.DernierChemin = Chemin
            RécentsUpdate()
        End If
        boite.Dispose()
    End Sub
    ''' <summary>
    ''' FichiersRécents is used from index 1 to NbrRécents, and index 0 is unused. The current file
    ''' ends up at position 1, most recent first.
    ''' </summary>
    Private Sub RécentsUpdate()
        Dim i, j As Short
        If NbrRécents = 0 Then
            NbrRécents = 1
            ReDim FichiersRécents(NbrRécents)
            FichiersRécents(1) = Fichier
        Else
            ' An existing entry for the same file is removed by shifting the later entries up one
            ' place, so it is never listed twice.
            For i = 1 To NbrRécents                                     'recherche si existant dans la liste
                If Fichier = FichiersRécents(i) Then
                    For j = i To NbrRécents - 1
                        FichiersRécents(j) = FichiersRécents(j + 1)
                    Next
                    NbrRécents = NbrRécents - 1
                End If
            Next
            NbrRécents = NbrRécents + 1                                 'ajoute le fichier à la liste
            ' The list is capped at the number of recent-file menu items. When full, ReDim
            ' Preserve drops the last, oldest entry.
            If NbrRécents > Fmr.mnuFichiersRécents.MenuItems.Count Then
                NbrRécents = Fmr.mnuFichiersRécents.MenuItems.Count
            End If
            ReDim Preserve FichiersRécents(NbrRécents)
            ' Shift all entries down one place to free position 1. For example, list [a,c] after
            ' removing b becomes [b,a,c].
            For i = NbrRécents To 2 Step -1
                FichiersRécents(i) = FichiersRécents(i - 1)
            Next
            FichiersRécents(1) = Fichier
        End If
        'Enregistrement de la liste des récents
        Dim appName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        ' The count is saved first, followed by one key per entry, Fichier1 to FichierN, under the
        ' assembly name.
        SaveSetting(appName, "Récents", "Liste", NbrRécents)
        For i = 1 To NbrRécents
            SaveSetting(appName, "Récents", "Fichier" & i, FichiersRécents(i))
        Next
    End Sub
End Class
