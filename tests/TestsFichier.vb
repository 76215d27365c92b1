Imports DESSIN.ModuleGéométrie

''' <summary>
''' Fenêtre principale et fichiers : démarrage, Nouveau, Ouvrir, Enregistrer, Lire, récents,
''' Fermer, Quitter, menu contextuel et « à propos ».
''' </summary>
Public Class TestsFichier

    Sub Contenu(ByVal F As FeuilleDessin, ByVal Attendu As String)
        ' Joins the counts of the seven collections in one string, so a mismatch shows every count
        ' at once. Démo.cao gives "2 3 2 1 1 1 1".
        Assert.Equal(Attendu, F.Points.Count & " " & F.Droites.Count & " " & F.Cercles.Count & " " & F.Ellipses.Count & " " & F.Courbes.Count & " " & F.Cotes.Count & " " & F.Textes.Count)
    End Sub

    <Fact>
    Sub Nouveau_OuvreUneFeuilleDessin()
        ' Démarrer clears saved settings and the recent list, so no earlier run affects the test.
        Démarrer()
        Try
            Fmr.MnuFichierNouveau.PerformClick()
            Application.DoEvents()
            ' The new sheet is kept in the module-level Fds and must be the active MDI child,
            ' titled "Nouveau".
            Assert.Same(Fds, Fmr.ActiveMdiChild)
            Assert.Equal("Nouveau", Fds.Text)
            Assert.True(Fds.Visible)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub PremierDémarrage_DernierOuvreDémo()
        Effacer()
        ' With settings cleared, Lancer runs the real Main, so startup reads an empty recent list
        ' as on a first launch.
        Lancer(Sub()
                   ' PerformSelect raises the menu's Select event, as opening the menu would.
                   Fmr.MnuFichier.PerformSelect()
                   Assert.True(Fmr.mnuFichierRécent.Enabled)
                   ' Dernier stays enabled with no recent file and opens Démo.
                   Fmr.mnuFichierRécent.PerformClick()
                   Application.DoEvents()
                   Assert.Equal("Démo", Fmr.ActiveMdiChild.Text)
                   Contenu(Fds, "2 3 2 1 1 1 1")
               End Sub)
    End Sub

    <Fact>
    Sub Démarrage_LitLesRécentsSansLesFichiersDisparus()
        ' Essai copies Démo.cao under a new name in a temp folder, so tests may delete or
        ' overwrite it.
        Dim Plan As String = Essai("plan1")
        Effacer()
        ' Of the three saved entries, the first and third name missing files, so only Plan should
        ' survive startup.
        SaveSetting(NomApplication, "Récents", "Liste", "3")
        SaveSetting(NomApplication, "Récents", "Fichier1", Plan & ".absent")
        SaveSetting(NomApplication, "Récents", "Fichier2", Plan)
        SaveSetting(NomApplication, "Récents", "Fichier3", "/nulle/part/plan.cao")
        Lancer(Sub()
                   ' NbrRécents counts the surviving entries. FichiersRécents is read from index
                   ' 1, with index 0 left unused.
                   Assert.Equal(1, CInt(NbrRécents))
                   Assert.Equal(Plan, FichiersRécents(1))
                   Fmr.MnuFichier.PerformSelect()
                   ' The menu item shows the file name without folder or extension.
                   Assert.Equal("plan1", Fmr.mnuRécent1.Text)
                   Assert.False(Fmr.mnuRécent2.Visible)
                   ' Sans l'option OCIA, rien ne s'ouvre au démarrage.
                   Assert.Null(Fmr.ActiveMdiChild)
               End Sub)
    End Sub

    <Fact>
    Sub Démarrage_OCIA_OuvreLePremierRécent()
        Dim Plan As String = Essai("plan1")
        Effacer()
        SaveSetting(NomApplication, "Récents", "Liste", "1")
        SaveSetting(NomApplication, "Récents", "Fichier1", Plan)
        ' OCIA set to "True" in the Option section makes startup open the first recent file.
        SaveSetting(NomApplication, "Option", "OCIA", "True")
        Lancer(Sub()
                   Assert.Equal("plan1", Fmr.ActiveMdiChild.Text)
                   Contenu(Fds, "2 3 2 1 1 1 1")
               End Sub)
    End Sub

    <Fact>
    Sub LigneDeCommande_OuvreLeDessin()
        Dim Plan As String = Essai("plan3")
        Dim SansPoint As String = Plan.Replace(".cao", "")
        ' The copy without an extension tests opening a path that lacks ".cao".
        IO.File.Copy(Plan, SansPoint, True)
        ' Entre guillemets comme Windows le passe, puis sans guillemets, puis sans point.
        For Each Argument As String In New String() {"\""" & Plan & "\""", Plan, SansPoint}
            Effacer()
            ' Mono runs DESSIN.exe as a separate process. In the first form, the backslash-escaped
            ' quotes reach the program as literal quote characters.
            Dim Info As New ProcessStartInfo("mono", """" & IO.Path.Combine(Microsoft.VisualBasic.Compatibility.VB6.GetPath(), "DESSIN.exe") & """ """ & Argument & """")
            Info.UseShellExecute = False
            Dim Programme As Process = Process.Start(Info)
            ' The expected recent entry is the argument without those literal quotes, so all three
            ' forms must end as the bare path.
            Dim Attendu As String = Argument.Replace("\""", "")
            Try
                ' La fenêtre du dessin ouvert se place en tête des récents quand elle s'active.
                Dim Fin As Date = Now.AddSeconds(30)
                ' Settings are shared with the child process, and the loop polls every 0.2 s for
                ' up to 30 s. Effacer before each launch keeps the previous run's entry from
                ' ending the wait early.
                While GetSetting(NomApplication, "Récents", "Fichier1", "") <> Attendu And Now < Fin
                    Threading.Thread.Sleep(200)
                End While
                Assert.Equal(Attendu, GetSetting(NomApplication, "Récents", "Fichier1", ""))
            Finally
                ' Kill ends the child process whether or not the assertion passed.
                Programme.Kill()
            End Try
        Next
    End Sub

    <Fact>
    Sub Ouvrir_ChargePuisActiveSansRecharger()
        Dim Plan As String = Essai("plan1")
        Démarrer()
        Try
            ' QuandFichier types Plan into the open dialog and accepts it.
            QuandFichier(Plan)
            Fmr.mnuFichierOuvrir.PerformClick()
            Application.DoEvents()
            Dim Ouvert As FeuilleDessin = Fmr.ActiveMdiChild
            Assert.Equal("plan1", Ouvert.Text)
            Contenu(Ouvert, "2 3 2 1 1 1 1")
            ' A new sheet is activated first, so reopening the file must switch back to the
            ' earlier window.
            Fmr.MnuFichierNouveau.PerformClick()
            Dim Nombre As Integer = Fmr.MdiChildren.Length
            QuandFichier(Plan)
            Fmr.mnuFichierOuvrir.PerformClick()
            Application.DoEvents()
            ' Opening a file that is already open adds no window and reactivates the one holding
            ' it.
            Assert.Equal(Nombre, Fmr.MdiChildren.Length)
            Assert.Same(Ouvert, Fmr.ActiveMdiChild)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Ouvrir_FichierDisparu_Prévient()
        Dim Plan As String = Essai("plan4")
        Dim Texte As String = ""
        Démarrer()
        Try
            ' Le fichier choisi disparaît avant d'être lu.
            QuandFichier(Plan, Sub()
                                   IO.File.Delete(Plan)
                                   QuandModale(Sub(M)
                                                   Texte = Message(M)
                                                   M.Close()
                                               End Sub)
                               End Sub)
            Fmr.mnuFichierOuvrir.PerformClick()
            Application.DoEvents()
            ' The warning is read from the message box's text field, and no sheet may remain open.
            Assert.Contains("Le fichier n' existe pas", Texte)
            Assert.Null(Fmr.ActiveMdiChild)
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Enregistrer_NommeLaFenêtreEtLaMetEnTêteDesRécents()
        Dim Plan As String = Essai("plan2")
        ' The copy is deleted at once, so Enregistrer writes a file that did not exist before.
        IO.File.Delete(Plan)
        Dim F As FeuilleDessin = Nouveau()
        Try
            Bouton(F.BarreOutils, F.BoutonPoint)
            Cliquer(F, 50, 50)
            QuandFichier(Plan)
            ' With no file name yet, Enregistrer asks for one through the save dialog, which
            ' QuandFichier answers.
            F.MnuFichierEnregistrer.PerformClick()
            Assert.Equal("plan2", F.Text)
            Assert.True(IO.File.Exists(Plan))
            Assert.Equal(Plan, FichiersRécents(1))
            Assert.Equal(Plan, GetSetting(NomApplication, "Récents", "Fichier1", ""))
            ' A fresh FeuilleDessin that is never shown reads the file back and must hold one
            ' point and nothing else.
            Dim Relu As New FeuilleDessin
            Relu.Lire(Plan)
            Contenu(Relu, "1 0 0 0 0 0 0")
        Finally
            Arrêter()
        End Try
    End Sub

    ''' <summary>
    ''' RécentsUpdate : un fichier déjà listé remonte en tête sans doublon, et la liste s'arrête au
    ''' nombre d'éléments du menu Récents.
    ''' </summary>
    <Fact>
    Sub Récents_SansDoublonEtBornés()
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' After ten entries, the list holds plan10 down to plan3, because plan2 and plan1 fall
            ' off the end of the eight.
            For I As Integer = 1 To 10
                F.Fichier = "plan" & I & ".cao"
                Invoquer(F, "RécentsUpdate")
            Next
            ' plan5 is already listed, so it moves to the head and its old place closes up. plan4
            ' and plan3 both remain, and the count stays 8.
            F.Fichier = "plan5.cao"
            Invoquer(F, "RécentsUpdate")
            Assert.Equal(8, CInt(NbrRécents))
            ' Join starts with the unused empty item 0, hence the Trim.
            Assert.Equal("plan5.cao plan10.cao plan9.cao plan8.cao plan7.cao plan6.cao plan4.cao plan3.cao", Join(FichiersRécents, " ").Trim)
            Assert.Equal("8", GetSetting(NomApplication, "Récents", "Liste"))
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub SauvegardeLire_RelitToutCeQuiEstÉcrit()
        Dim Plan As String = Essai("plan5")
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' Every kind of object gets non-default values, so each field must survive Sauvegarde
            ' followed by Lire.
            Dim P As New Po1(10, 20) : P.Couleur = Color.Red
            F.Points.Add(P)
            Dim D As Droite
            D.Pt0 = New Po1(1, 2) : D.Pt1 = New Po1(30, 40) : D.u0 = 0.25 : D.u1 = 1.5
            D.Style = New Single() {12, 4, 4, 4} : D.Largeur = 2 : D.Couleur = Color.Blue
            F.Droites.Add(D)
            Dim C As Cercle
            C.Centre = New Po1(50, 60) : C.Rayon = 7 : C.u0 = 1 : C.u1 = 2 : C.Style = New Single() {8, 4} : C.Largeur = 1
            F.Cercles.Add(C)
            ' There is one dimension for each type from 1 to 6, all sharing the same line and
            ' circle. Point1 is (T, 2), so the fourth has X = 4.
            For T As Byte = 1 To 6
                Dim Ct As Cote
                Ct.Type = T : Ct.Point1 = New Po1(T, 2) : Ct.Point2 = New Po1(3, T) : Ct.Droite1 = D : Ct.Droite2 = D
                Ct.Cercle = C : Ct.PointCote = New Po1(5, 6) : Ct.PointTexte = New Po1(7, 8) : Ct.Text = "cote " & T
                F.Cotes.Add(Ct)
            Next
            Dim E As Ellipse
            E.Centre = New Po1(100, 100) : E.Rayon = 20 : E.Rapport = 0.5 : E.Orientation = 0.3 : E.u0 = 0 : E.u1 = 3
            F.Ellipses.Add(E)
            Dim Crb As New Courbe
            Crb.Ajouter(New Coordonnées(1, 1)) : Crb.Ajouter(New Coordonnées(2, 3)) : Crb.Ajouter(New Coordonnées(4, 2))
            F.Courbes.Add(Crb)
            Dim Tx As Texte
            Tx.Police = New Font("Arial", 9, FontStyle.Italic) : Tx.Chaine = "plan" : Tx.Position = New Coordonnées(40, 30)
            F.Textes.Add(Tx)
            ' The sheet-wide settings are private fields, set through reflection before saving and
            ' read back the same way.
            Fixer(F, "Espace", 420.0)
            Fixer(F, "Police", New Font("Arial", 14, FontStyle.Bold))
            Fixer(F, "TailleDesFlèches", CByte(6))
            Fixer(F, "Cartouche", False)
            F.Sauvegarde(Plan)

            ' A second sheet reads the file, so nothing comes from the writer's memory.
            Dim R As New FeuilleDessin
            R.Lire(Plan)
            Contenu(R, "1 1 1 1 1 6 1")
            Assert.Equal(Color.Red.ToArgb, R.Points(1).Couleur.ToArgb)
            Assert.Equal(New Single() {12, 4, 4, 4}, R.Droites(1).Style)
            Assert.Equal(1.5, R.Droites(1).u1)
            Assert.Equal(2.0F, R.Droites(1).Largeur)
            Assert.Equal(2.0, R.Cercles(1).u1)
            Assert.Equal(New Single() {8, 4}, R.Cercles(1).Style)
            For T As Integer = 1 To 6
                Assert.Equal(CByte(T), R.Cotes(T).Type)
                Assert.Equal("cote " & T, R.Cotes(T).Text)
            Next
            Assert.Equal(CDbl(4), R.Cotes(4).Point1.X)
            Assert.Equal(CDbl(7), R.Cotes(6).Cercle.Rayon)
            ' The circle saved with bounds 1 to 2 comes back on the type 5 dimension as a full
            ' circle ending at 2π, while the plain circle keeps u1 = 2.
            Assert.Equal(2 * Math.PI, R.Cotes(5).Cercle.u1, 10)
            Assert.Equal(0.3, R.Ellipses(1).Orientation)
            Assert.Equal(3, R.Courbes(1).Longueur)
            Assert.Equal(2.0, R.Courbes(1).Indice(3).Y)
            ' Text strings come back in capitals, and the font style is kept.
            Assert.Equal("PLAN", R.Textes(1).Chaine)
            Assert.Equal(FontStyle.Italic, R.Textes(1).Police.Style)
            Assert.Equal(420.0, Champ(R, "Espace"))
            Assert.Equal(14.0F, Champ(R, "Police").Size)
            Assert.Equal(CByte(6), Champ(R, "TailleDesFlèches"))
            Assert.False(Champ(R, "Cartouche"))
        Finally
            Arrêter()
        End Try
    End Sub

    ''' <summary>
    ''' Les trois anciennes mises en page que Lire connaît, et un en-tête inconnu.
    ''' </summary>
    <Fact>
    Sub Lire_AnciensFormatsEtEnTêteInconnu()
        Dim Plan As String = Essai("ancien")
        Dim F As FeuilleDessin = Nouveau()
        Try
            ' Each write replaces the file. Each Lire replaces the sheet's content, so after the
            ' second file the earlier point and circle are gone.
            IO.File.WriteAllText(Plan, """micoplan1"",297,1,10,20,-16777216,1,1,2,3,4,0,1,-16777216,1,5,6,7,0,3,-16777216,")
            F.Lire(Plan)
            ' The first layout yields one point, one line and one circle, and turns the title
            ' block off.
            Contenu(F, "1 1 1 0 0 0 0")
            Assert.Equal(7.0, F.Cercles(1).Rayon)
            Assert.False(Champ(F, "Cartouche"))

            ' Une cote de type 1 sans couleur ; un fichier plus court s'arrête aux cotes.
            IO.File.WriteAllText(Plan, """micoplan2"",420,0,1,1,2,3,4,0,1,-16777216,1,8,4,2,0,1,1,1,2,3,4,5,6,7,8,""12"",")
            F.Lire(Plan)
            Contenu(F, "0 1 0 0 0 1 0")
            Assert.Equal(New Single() {8, 4}, F.Droites(1).Style)
            Assert.Equal("12", F.Cotes(1).Text)
            Assert.Equal(420.0, Champ(F, "Espace"))

            IO.File.WriteAllText(Plan, """micoplan3"",297,""Arial"",10,0,3,5,0,0,0,0,1,1,2,3,0.5,5,0,6,-16777216,0,1,0,")
            F.Lire(Plan)
            ' The third layout carries a font name and yields a single ellipse, plus the arrow
            ' size.
            Contenu(F, "0 0 0 1 0 0 0")
            Assert.Equal(0.5, F.Ellipses(1).Rapport)
            Assert.Equal(CByte(5), Champ(F, "TailleDesFlèches"))

            IO.File.WriteAllText(Plan, """autreplan"",297,1,10,20,-16777216,")
            F.Lire(Plan)
            ' An unknown header leaves every collection empty.
            Contenu(F, "0 0 0 0 0 0 0")
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub Récents_OuvrentLeNièmeOuActiventSaFenêtre()
        Dim Plan1 As String = Essai("plan1")
        Dim Plan2 As String = Essai("plan2")
        Démarrer()
        Try
            NbrRécents = 2
            ' The recent arrays are filled directly, with item 0 left empty.
            FichiersRécents = New String() {"", Plan1, Plan2}
            Fmr.MnuFichier.PerformSelect()
            Fmr.mnuRécent2.PerformClick()
            Application.DoEvents()
            ' The second item opens plan2 in a new window.
            Assert.Equal("plan2", Fmr.ActiveMdiChild.Text)
            ' Le dessin activé passe en tête de la liste : le deuxième est maintenant plan1.
            Fmr.MnuFichier.PerformSelect()
            ' Activation moved plan2 to the head of the list, and its item is checked as the
            ' active drawing.
            Assert.True(Fmr.mnuRécent1.Checked)
            Fmr.mnuRécent2.PerformClick()
            Application.DoEvents()
            ' The second item is now plan1, which opens in its own window.
            Assert.Equal("plan1", Fmr.ActiveMdiChild.Text)
            Dim Nombre As Integer = Fmr.MdiChildren.Length
            Fmr.MnuFichier.PerformSelect()
            ' The list is now plan1, plan2. plan2 is already open, so its item is checked and
            ' clicking it only reactivates its window.
            Assert.Equal("plan2", Fmr.mnuRécent2.Text)
            Assert.True(Fmr.mnuRécent2.Checked)
            Fmr.mnuRécent2.PerformClick()
            Application.DoEvents()
            Assert.Equal(Nombre, Fmr.MdiChildren.Length)
            Assert.Equal("plan2", Fmr.ActiveMdiChild.Text)
            ' Un fichier disparu ne cache que son article.
            IO.File.Delete(Plan1)
            Fmr.MnuFichier.PerformSelect()
            Assert.True(Fmr.mnuFichiersRécents.Enabled)
            ' After plan1's file is deleted, the list still starts with plan2. Only plan1's item
            ' is hidden, and the submenu stays enabled.
            Assert.Equal("plan2 True False", Fmr.mnuRécent1.Text & " " & Fmr.mnuRécent1.Visible & " " & Fmr.mnuRécent2.Visible)
        Finally
            Arrêter()
        End Try
    End Sub

    ''' <summary>
    ''' Fichier ouvert comme par l'utilisateur : le menu montré est celui de la fenêtre principale,
    ''' fusionné par Mono avec celui de la feuille de dessin.
    ''' </summary>
    Function FichierMontré() As Menu
        ' ActiveMenu is a non-public property of Mono's Form, so it is reached through reflection.
        ' PerformSelect updates the Fichier item before it is inspected, and Nothing comes back if
        ' there is no such item.
        Dim Montré As Menu = Fmr.GetType.GetProperty("ActiveMenu", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Fmr)
        For Each M As MenuItem In Montré.MenuItems
            If M.Text = "Fichier" Then M.PerformSelect() : Return M
        Next
        Return Nothing
    End Function

    Function ÉtatDe(ByVal Menu As Menu, ByVal Texte As String) As String
        For Each M As MenuItem In Menu.MenuItems
            ' Returns the item's text, then " grisé" if it is disabled and " coché" if it is
            ' checked; " absent" means no item carries that text.
            If M.Text = Texte Then Return Texte & If(M.Enabled, "", " grisé") & If(M.Checked, " coché", "")
        Next
        Return Texte & " absent"
    End Function

    <Fact>
    Sub MenuFichier_LeMenuMontréSuitLesDessinsEtLesRécents()
        Dim Plan1 As String = Essai("plan1")
        Dim Plan2 As String = Essai("plan2")
        Effacer()
        SaveSetting(NomApplication, "Récents", "Liste", "2")
        SaveSetting(NomApplication, "Récents", "Fichier1", Plan1)
        SaveSetting(NomApplication, "Récents", "Fichier2", Plan2)
        Lancer(Sub()
                   Dim Fichier As Menu = FichierMontré()
                   ' The recent-files submenu is the fifth item of the Fichier menu shown.
                   Dim Récents As Menu = Fichier.MenuItems(4)
                   ' With no drawing open, Dernier is enabled and Fermer greyed, and both recent
                   ' items are listed and visible.
                   Assert.Equal("Dernier|Fermer grisé|plan1|plan2|2", ÉtatDe(Fichier, "Dernier") & "|" & ÉtatDe(Fichier, "Fermer") & "|" & Récents.MenuItems(0).Text & "|" & Récents.MenuItems(1).Text & "|" & Récents.MenuItems.Cast(Of MenuItem).Count(Function(M) M.Visible))
                   Fmr.MnuFichierNouveau.PerformClick()
                   Application.DoEvents()
                   Fichier = FichierMontré()
                   ' Once a sheet is open, the states swap: Dernier is greyed and Fermer enabled.
                   Assert.Equal("Dernier grisé|Fermer", ÉtatDe(Fichier, "Dernier") & "|" & ÉtatDe(Fichier, "Fermer"))
                   ' The second recent item, clicked through the merged menu, opens plan2.
                   Fichier.MenuItems(4).MenuItems(1).PerformClick()
                   Application.DoEvents()
                   Assert.Equal("plan2", Fmr.ActiveMdiChild.Text)
                   Récents = FichierMontré().MenuItems(4)
                   ' plan2 now heads the list, greyed and checked as the active drawing, and plan1
                   ' follows, enabled.
                   Assert.Equal("plan2 grisé coché|plan1", ÉtatDe(Récents, "plan2") & "|" & ÉtatDe(Récents, "plan1"))
               End Sub)
    End Sub

    <Fact>
    Sub FermerPuisQuitter_NonGardeLaFenêtrePrincipale()
        Démarrer()
        Try
            Fmr.MnuFichierNouveau.PerformClick()
            Fmr.MnuFichierNouveau.PerformClick()
            ' Two sheets are opened and Fermer closes the active one, leaving one visible.
            Fmr.mnuFichierFermer.PerformClick()
            Application.DoEvents()
            Assert.Equal(1, VisiblesDe(Fmr))
            Dim Question As String = ""
            ' The watcher records the confirmation text and answers No.
            QuandModale(Sub(M)
                            Question = Message(M)
                            Répondre(M, "No")
                        End Sub)
            Fmr.mnuFichierQuitter.PerformClick()
            Application.DoEvents()
            Assert.Equal("Voulez vous quitter DESSIN ?", Question)
            ' Refusing to quit still closes the remaining drawing, while the main window stays
            ' visible.
            Assert.Equal(0, VisiblesDe(Fmr))
            Assert.True(Fmr.Visible)
        Finally
            Arrêter()
        End Try
    End Sub

    Function VisiblesDe(ByVal M As Form) As Integer
        For Each F As Form In M.MdiChildren
            ' Only visible MDI children are counted; hidden ones are skipped.
            If F.Visible Then VisiblesDe += 1
        Next
    End Function

    <Fact>
    Sub MenuContextuel_EffaceLaListeEtBasculeOCIA()
        Démarrer()
        Try
            NbrRécents = 1
            FichiersRécents = New String() {"", Essai("plan1")}
            ' Clearing the list sets the count to 0 and saves "0" at once.
            Fmr.MnuEffacerListe.PerformClick()
            Assert.Equal(0, CInt(NbrRécents))
            Assert.Equal("0", GetSetting(NomApplication, "Récents", "Liste"))
            ' OnPopup is protected, so it is invoked through reflection to run the popup handler
            ' that relabels MnuOCIA.
            Fmr.MenuContextuel.GetType.GetMethod("OnPopup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Fmr.MenuContextuel, {EventArgs.Empty})
            Assert.StartsWith(" Charger automatiquement", Fmr.MnuOCIA.Text)
            ' Clicking the item turns the option on, and the next popup relabels it to offer the
            ' opposite choice.
            Fmr.MnuOCIA.PerformClick()
            Assert.True(Fmr.OptionChargementInitialAutomatique)
            Fmr.MenuContextuel.GetType.GetMethod("OnPopup", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Fmr.MenuContextuel, {EventArgs.Empty})
            Assert.StartsWith(" Ne pas charger", Fmr.MnuOCIA.Text)
            ' L'option s'enregistre à la fermeture, même refusée.
            QuandModale(Sub(M) Répondre(M, "No"))
            Fmr.Close()
            ' The setting is read after Close returns, even though the No answer kept the window
            ' open.
            Assert.Equal("True", GetSetting(NomApplication, "Option", "OCIA"))
        Finally
            Arrêter()
        End Try
    End Sub

    <Fact>
    Sub APropos_MontreNomVersionAnnéeAuteurAdresse()
        Démarrer()
        Try
            Dim Lu As String = ""
            ' The watcher collects the about box's title and its five labels joined by "|", then
            ' closes it with OK.
            QuandModale(Sub(D)
                            Dim A As FeuilleAbout = D
                            Lu = A.Text & "|" & A.Label1.Text & "|" & A.Label2.Text & "|" & A.Label3.Text & "|" & A.Label4.Text & "|" & A.Label5.Text
                            A.BoutonOK.PerformClick()
                        End Sub)
            Fmr.MnuAideAPropos.PerformClick()
            ' Comparing everything in one string makes any changed label show in the failure
            ' message.
            Assert.Equal(" à propos de DESSIN|DESSIN|version 1.0.0|2006|Développé par Jean Dupont|http://www.logiciel-plans.example", Lu)
        Finally
            Arrêter()
        End Try
    End Sub

End Class
