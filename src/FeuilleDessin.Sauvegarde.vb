' Saves the drawing to a text file as a fixed sequence of values written with Write: a header
' string, the drawing settings, then each of Points, Droites, Cercles, Cotes, Ellipses, Courbes
' and Textes, each preceded by its count. No field names are stored, so whatever reads the file
' back must take the values in exactly this order and with the same per-entity layout. Décoder
' finds the entity at Pclick through Repère and lists its properties in Fdcd's rich text box by
' calling Espionner line after line, then shows Fdcd as a modal dialog. Espionner only appends, so
' report text builds up in that box across calls.
Partial Public Class FeuilleDessin
    Inherits System.Windows.Forms.Form

#Region " Sauvegarde et chargement "

    ''' <summary>
    ''' Each Write call emits one comma-separated value, with strings in quotes, so the file is a
    ''' flat stream whose meaning depends entirely on the order of the calls below.
    ''' </summary>
    Public Sub Sauvegarde(ByVal Fichier As String)

        Dim Num As Integer
        Dim Entete As String
        Dim Pt As Po1, T As Texte, Dr As Droite, Cr As Cercle, E As Ellipse, C As Cote, CB As Courbe
        Dim I As Integer
        Dim St As Short

        ' The header is the first value in the file, ahead of all drawing settings.
        Entete = "micoplan3.1"

        ' On ouvre le fichier de sauvegarde : 
        Num = FreeFile()
        ' Output mode creates the file or truncates an existing one, so a failed save can leave a
        ' partial file in place of the old one.
        FileOpen(Num, Fichier, OpenMode.Output)
        ' A failed write still closes the file below, and its error then goes on to the caller.
        Try

        ' On écrit les données du dessin : 
        Write(Num, Entete)
        Write(Num, Espace)
        ' The font is stored as four values (family name, size, style, unit), the same layout used
        ' later for each text.
        Write(Num, Police.FontFamily.Name)
        Write(Num, Police.Size)
        Write(Num, Police.Style)
        Write(Num, Police.Unit)
        Write(Num, TailleDesFlèches)
        Write(Num, Cartouche)

        'Points
        Write(Num, Points.Count)
        ' Each point takes three values: X, Y and its colour as a single ARGB integer.
        For Each Pt In Points
            Write(Num, Pt.X)
            Write(Num, Pt.Y)
            Write(Num, Pt.Couleur.ToArgb)
        Next

        'Droites
        Write(Num, Droites.Count)
        For Each Dr In Droites
            Write(Num, Dr.Pt0.X)
            Write(Num, Dr.Pt0.Y)
            Write(Num, Dr.Pt1.X)
            Write(Num, Dr.Pt1.Y)
            Write(Num, Dr.u0)
            Write(Num, Dr.u1)
            Write(Num, Dr.Couleur.ToArgb)
            ' The style block is a count followed by elements, where the count is the upper bound
            ' rather than the length: a four-element array writes 3 and then four values, while a
            ' Nothing style writes only 0.
            If Dr.Style Is Nothing Then
                St = 0
                Write(Num, St)
            Else
                St = UBound(Dr.Style)
                Write(Num, St)
                For I = 0 To St
                    Write(Num, Dr.Style(I))
                Next
            End If
            ' Width comes after the style elements, so its position depends on the style length
            ' just written.
            Write(Num, Dr.Largeur)
        Next

        'Cercles
        Write(Num, Cercles.Count)
        ' Circles use the same colour, style and width layout as lines, after centre, radius and
        ' u0, u1.
        For Each Cr In Cercles
            Write(Num, Cr.Centre.X)
            Write(Num, Cr.Centre.Y)
            Write(Num, Cr.Rayon)
            Write(Num, Cr.u0)
            Write(Num, Cr.u1)
            Write(Num, Cr.Couleur.ToArgb)
            If Cr.Style Is Nothing Then
                St = 0
                Write(Num, St)
            Else
                St = UBound(Cr.Style)
                Write(Num, St)
                For I = 0 To St
                    Write(Num, Cr.Style(I))
                Next
            End If
            Write(Num, Cr.Largeur)
        Next

        'Cotes
        Write(Num, Cotes.Count)
        For Each C In Cotes
            ' The type goes first because the geometry that follows depends on it; type 1 writes 4
            ' numbers and type 4 writes 16, for example.
            Write(Num, C.Type)
            ' A type outside 1 to 6 writes no geometry, only the common trailing fields from
            ' PointCote onward.
            Select Case C.Type
                Case 1
                    Write(Num, C.Point1.X)
                    Write(Num, C.Point1.Y)
                    Write(Num, C.Point2.X)
                    Write(Num, C.Point2.Y)
                Case 2
                    Write(Num, C.Point1.X)
                    Write(Num, C.Point1.Y)
                    Write(Num, C.Droite2.Pt0.X)
                    Write(Num, C.Droite2.Pt0.Y)
                    Write(Num, C.Droite2.Pt1.X)
                    Write(Num, C.Droite2.Pt1.Y)
                    Write(Num, C.Droite2.u0)
                    Write(Num, C.Droite2.u1)
                Case 3
                    Write(Num, C.Droite1.Pt0.X)
                    Write(Num, C.Droite1.Pt0.Y)
                    Write(Num, C.Droite1.Pt1.X)
                    Write(Num, C.Droite1.Pt1.Y)
                    Write(Num, C.Droite1.u0)
                    Write(Num, C.Droite1.u1)
                    Write(Num, C.Point2.X)
                    Write(Num, C.Point2.Y)
                Case 4
                    Write(Num, C.Droite1.Pt0.X)
                    Write(Num, C.Droite1.Pt0.Y)
                    Write(Num, C.Droite1.Pt1.X)
                    Write(Num, C.Droite1.Pt1.Y)
                    Write(Num, C.Droite1.u0)
                    Write(Num, C.Droite1.u1)
                    Write(Num, C.Point1.X)
                    Write(Num, C.Point1.Y)
                    Write(Num, C.Droite2.Pt0.X)
                    Write(Num, C.Droite2.Pt0.Y)
                    Write(Num, C.Droite2.Pt1.X)
                    Write(Num, C.Droite2.Pt1.Y)
                    Write(Num, C.Droite2.u0)
                    Write(Num, C.Droite2.u1)
                    Write(Num, C.Point2.X)
                    Write(Num, C.Point2.Y)
                Case 5
                    Write(Num, C.Cercle.Centre.X)
                    Write(Num, C.Cercle.Centre.Y)
                    Write(Num, C.Cercle.Rayon)
                Case 6
                    Write(Num, C.Cercle.Centre.X)
                    Write(Num, C.Cercle.Centre.Y)
                    Write(Num, C.Cercle.Rayon)
                    Write(Num, C.Cercle.u0)
                    Write(Num, C.Cercle.u1)
            End Select
            Write(Num, C.PointCote.X)
            Write(Num, C.PointCote.Y)
            Write(Num, C.PointTexte.X)
            Write(Num, C.PointTexte.Y)
            Write(Num, C.Text)
            ' An empty colour is replaced by CouleurEncre on the Cote object itself, so saving
            ' also changes the drawing held in memory.
            If C.Couleur.Equals(Color.Empty) Then C.Couleur = CouleurEncre
            Write(Num, C.Couleur.ToArgb)
        Next

        'Ellipses
        Write(Num, Ellipses.Count)
        ' An ellipse writes centre, orientation, ratio, radius and u0, u1 before the shared
        ' colour, style and width layout.
        For Each E In Ellipses
            Write(Num, E.Centre.X)
            Write(Num, E.Centre.Y)
            Write(Num, E.Orientation)
            Write(Num, E.Rapport)
            Write(Num, E.Rayon)
            Write(Num, E.u0)
            Write(Num, E.u1)
            Write(Num, E.Couleur.ToArgb)
            If E.Style Is Nothing Then
                St = 0
                Write(Num, St)
            Else
                St = UBound(E.Style)
                Write(Num, St)
                For I = 0 To St
                    Write(Num, E.Style(I))
                Next
            End If
            Write(Num, E.Largeur)
        Next

        'Courbes
        Write(Num, Courbes.Count)
        For Each CB In Courbes
            ' The count is written first so the reader knows how many coordinate pairs follow; a
            ' Longueur of 3 writes 3 and then six coordinates for points 1 to 3.
            Write(Num, CB.Longueur)
            'Le premier point (0) n'a pas lieu d'être sauvegardé
            For I = 1 To CB.Longueur
                Write(Num, CB(I).X)
                Write(Num, CB(I).Y)
            Next
            Write(Num, CB.Couleur.ToArgb)
            If CB.Style Is Nothing Then
                St = 0
                Write(Num, St)
            Else
                St = UBound(CB.Style)
                Write(Num, St)
                For I = 0 To St
                    Write(Num, CB.Style(I))
                Next
            End If
            Write(Num, CB.Largeur)
        Next

        'Textes
        Write(Num, Textes.Count)
        ' Each text writes its string, colour and four font values, then its position, and has no
        ' style or width.
        For Each T In Textes
            Write(Num, T.Chaine)
            Write(Num, T.Couleur.ToArgb)
            Write(Num, T.Police.FontFamily.Name)
            Write(Num, T.Police.Size)
            Write(Num, T.Police.Style)
            Write(Num, T.Police.Unit)
            Write(Num, T.Position.X)
            Write(Num, T.Position.Y)
        Next

        ' On ferme le fichier : 
        Finally
        ' Closing in Finally releases the file number from FreeFile even when a write throws.
        FileClose(Num)
        End Try

    End Sub

#End Region

    Private Sub Décoder()

        MsgBox(PictureBox1.Width)


        ' A line break separates this report from earlier text, and making the box read-only stops
        ' the user from editing the report.
        Fdcd.RichTextBox1.Text = Fdcd.RichTextBox1.Text & vbCr
        Fdcd.RichTextBox1.ReadOnly = True

        Dim [OR] As ObjetRepéré
        ' Only the entity type name and index from the result are used below.
        [OR] = Repère(Pclick, Points, Droites, Cercles, Ellipses, Courbes, Nothing, Nothing, "", 0)
        Dim Pt As Po1, Dr As Droite, Cr As Cercle

        ' Only the "Point", "Droite" and "Cercle" results get detail lines; any other result adds
        ' just the closing separator.
        If [OR].EntitéGéométrique = "Point" Then
            Pt = Points([OR].Indice) : Voir(Pt)
            Espionner("POINT n°" & [OR].Indice & " (sur " & Points.Count & ")")
            Espionner("     X = " & Format$(Pt.X, "0.##"))
            Espionner("     Y = " & Format$(Pt.Y, "0.##"))
            Espionner("Couleur : " & Pt.Couleur.Name)
            Espionner("     Rouge = " & Pt.Couleur.R)
            Espionner("     Vert  = " & Pt.Couleur.G)
            Espionner("     Bleu  = " & Pt.Couleur.B)
            Espionner("-----------")
            ' The distance from the click to the point is shown next to Précision so the user can
            ' compare how close the hit was with the allowed tolerance.
            Espionner("Repéré à " & Format$(DistPP(Pclick, Pt), "0.##"))
            Espionner(" pour " & Format$(Précision, "0.## maxi"))
        End If

        If [OR].EntitéGéométrique = "Droite" Then
            Dr = Droites([OR].Indice) : Voir(Dr)
            Espionner("DROITE n°" & [OR].Indice & " (sur " & Droites.Count & ")")
            Espionner("Premier point")
            Espionner("     X = " & Format$(Dr.Pt0.X, "0.##"))
            Espionner("     Y = " & Format$(Dr.Pt0.Y, "0.##"))
            Espionner("Deusième point")
            Espionner("     X = " & Format$(Dr.Pt1.X, "0.##"))
            Espionner("     Y = " & Format$(Dr.Pt1.Y, "0.##"))
            Espionner("Délimiteurs")
            Espionner("     Origine = " & Format$(Dr.u0, "0.##"))
            Espionner("   Extrémité = " & Format$(Dr.u1, "0.##"))
            Espionner("Couleur : " & Dr.Couleur.Name)
            Espionner("     Rouge = " & Dr.Couleur.R)
            Espionner("     Vert  = " & Dr.Couleur.G)
            Espionner("     Bleu  = " & Dr.Couleur.B)
            Espionner("-----------")
            ' Upoint gives the click's parameter along the line, on the same scale as the u0 and
            ' u1 limits shown above, and DistPD gives its distance from the line.
            Espionner("Repéré pour u= " & Format$(Dr.Upoint(Pclick), "0.##") & " à " & Format$(DistPD(Pclick, Dr), "0.##"))
            Espionner(" pour " & Format$(Précision, "0.## maxi"))
        End If

        If [OR].EntitéGéométrique = "Cercle" Then
            Cr = Cercles([OR].Indice) : Voir(Cr)
            Espionner("CERCLE n°" & [OR].Indice & " (sur " & Cercles.Count & ")")
            Espionner("Centre")
            Espionner("     X = " & Format$(Cr.Centre.X, "0.##"))
            Espionner("     Y = " & Format$(Cr.Centre.Y, "0.##"))
            Espionner("Rayon = " & Format$(Cr.Rayon, "0.00"))
            Espionner("Délimiteurs")
            ' Circle limits are stored in radians and shown in degrees; a u0 of Pi/2 displays as
            ' 90°.
            Espionner("     Origine = " & Format$(Cr.u0 * 180 / Pi, "0.##") & "°")
            Espionner("   Extrémité = " & Format$(Cr.u1 * 180 / Pi, "0.##") & "°")
            Espionner("Couleur : " & Cr.Couleur.Name)
            Espionner("     Rouge = " & Cr.Couleur.R)
            Espionner("     Vert  = " & Cr.Couleur.G)
            Espionner("     Bleu  = " & Cr.Couleur.B)
            Espionner("-----------")
            ' The click's angle on the circle is converted the same way, so it can be checked
            ' against the displayed limits.
            Espionner("Repéré pour " & Format$(Cr.Upoint(Pclick) * 180 / Pi, "0.##") & "°  à " & Format$(DistPC(Pclick, Cr), "0.##"))
            Espionner(" pour " & Format$(Précision, "0.## maxi"))
        End If

        Espionner("_____________")
        ' ShowDialog blocks until the user closes the report form.
        Fdcd.ShowDialog()

    End Sub

    Public Sub Espionner(ByVal Texte As String)
        ' A vbCr goes before the new text, so each call starts a new line under everything already
        ' in the box.
        Fdcd.RichTextBox1.Text = Fdcd.RichTextBox1.Text & vbCr & Texte
    End Sub


End Class
