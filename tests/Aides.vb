Imports System.Reflection

''' <summary>
''' Aides des tests : démarrent le programme comme Module1.Main le joint, passent les clics et les
''' saisies par les gestionnaires des contrôles, et répondent aux fenêtres modales.
''' </summary>
Module Aides
    Public ReadOnly NomApplication As String = GetType(FeuilleMère).Assembly.GetName().Name

    ''' <summary>
    ''' Sans liste enregistrée, comme au premier démarrage, puis Fmr montré comme par Main.
    ''' </summary>
    Function Démarrer() As FeuilleMère
        Effacer()
        Module1.NbrRécents = 0
        ReDim Module1.FichiersRécents(0)
        Module1.Cadrillage = 0
        Module1.Précision = 8
        Fmr = New FeuilleMère
        Fmr.Show()
        Application.DoEvents()
        Return Fmr
    End Function

    Sub Effacer()
        Try
            DeleteSetting(NomApplication)
        Catch
        End Try
    End Sub

    Sub Arrêter()
        For Each F As Form In Fmr.MdiChildren
            F.Dispose()
        Next
        Fmr.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Chemin d'une copie de Démo.cao nommée Nom, dans un dossier d'essai.
    ''' </summary>
    Function Essai(ByVal Nom As String) As String
        Dim Dossier As String = IO.Path.Combine(IO.Path.GetTempPath(), "dessin-essais")
        Dim Chemin As String = IO.Path.Combine(Dossier, Nom & ".cao")
        IO.Directory.CreateDirectory(Dossier)
        IO.File.Copy(IO.Path.Combine(Microsoft.VisualBasic.Compatibility.VB6.GetPath(), "Démo.cao"), Chemin, True)
        Return Chemin
    End Function

    Function Nouveau() As FeuilleDessin
        Démarrer()
        Fmr.MnuFichierNouveau.PerformClick()
        Application.DoEvents()
        Return Fds
    End Function

    Function Drt(ByVal X0 As Double, ByVal Y0 As Double, ByVal X1 As Double, ByVal Y1 As Double) As ModuleGéométrie.Droite
        Drt.Pt0 = New ModuleGéométrie.Po1(X0, Y0) : Drt.Pt1 = New ModuleGéométrie.Po1(X1, Y1) : Drt.u0 = 0 : Drt.u1 = 1
    End Function

    Function Crc(ByVal X As Double, ByVal Y As Double, ByVal R As Double) As ModuleGéométrie.Cercle
        Crc.Centre = New ModuleGéométrie.Po1(X, Y) : Crc.Rayon = R : Crc.u0 = 0 : Crc.u1 = 2 * Math.PI
    End Function

    ''' <summary>
    ''' Courbe passant par les points (X, Y) donnés à la suite.
    ''' </summary>
    Function Crb(ByVal ParamArray XY() As Double) As ModuleGéométrie.Courbe
        Dim Lieu As New Collection
        For I As Integer = 0 To UBound(XY) Step 2
            Lieu.Add(New ModuleGéométrie.Coordonnées(XY(I), XY(I + 1)))
        Next
        Crb.Parcours = Lieu
    End Function

    Function Dernier(ByVal C As Collection) As Object
        Return C(C.Count)
    End Function

    Function Invoquer(ByVal Objet As Object, ByVal Nom As String, ByVal ParamArray Arguments() As Object) As Object
        Dim T As Type = Objet.GetType
        Dim M As MethodInfo = Nothing
        While M Is Nothing
            M = T.GetMethod(Nom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.DeclaredOnly)
            T = T.BaseType
        End While
        Return M.Invoke(Objet, Arguments)
    End Function

    Function Champ(ByVal Objet As Object, ByVal Nom As String) As Object
        Return Objet.GetType.GetField(Nom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Objet)
    End Function

    Sub Fixer(ByVal Objet As Object, ByVal Nom As String, ByVal Valeur As Object)
        Objet.GetType.GetField(Nom, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(Objet, Valeur)
    End Sub

    ''' <summary>
    ''' Texte d'une boîte de message de Mono.
    ''' </summary>
    Function Message(ByVal Boîte As Form) As String
        Return Champ(Boîte, "msgbox_text")
    End Function

    Sub Bouton(ByVal Barre As ToolBar, ByVal Btn As ToolBarButton)
        Invoquer(Barre, "OnButtonClick", New ToolBarButtonClickEventArgs(Btn))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Clic gauche sur la feuille au point (X, Y) du dessin, converti en pixels comme le fait
    ''' PictureBox1_MouseDown en sens inverse.
    ''' </summary>
    Sub Cliquer(ByVal F As FeuilleDessin, ByVal X As Double, ByVal Y As Double)
        Dim Px As Integer = CInt((X + Champ(F, "DécalX")) * F.Echelle)
        Dim Py As Integer = CInt((Champ(F, "DécalY") - Y) * F.Echelle)
        Invoquer(F.PictureBox1, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Px, Py, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Tape le texte dans la boîte du bas puis Entrée.
    ''' </summary>
    Sub Saisir(ByVal F As FeuilleDessin, ByVal Texte As String)
        F.TextBox1.Text = Texte
        Invoquer(F.TextBox1, "OnKeyDown", New KeyEventArgs(Keys.Return))
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Lance Module1.Main tel quel ; Action s'exécute dans la boucle de FeuilleMère montrée, qui
    ''' est ensuite fermée en répondant Oui à la confirmation.
    ''' </summary>
    Sub Lancer(ByVal Action As Action)
        Dim Erreur As Exception = Nothing
        Dim T As New Timer
        T.Interval = 50
        AddHandler T.Tick, Sub()
                               If Fmr Is Nothing OrElse Not Fmr.Visible Then Exit Sub
                               T.Stop()
                               T.Dispose()
                               Try
                                   Action()
                               Catch Ex As Exception
                                   Erreur = Ex
                               End Try
                               QuandModale(Sub(M) Répondre(M, "Yes"))
                               Fmr.Close()
                           End Sub
        Fmr = Nothing
        T.Start()
        Module1.Main()
        If Erreur IsNot Nothing Then Throw New Exception(Erreur.Message, Erreur)
    End Sub

    ''' <summary>
    ''' Clique le bouton de la boîte qui porte ce texte.
    ''' </summary>
    Sub Répondre(ByVal Boîte As Form, ByVal Texte As String)
        For Each C As Control In Boîte.Controls
            If TypeOf C Is Button AndAlso C.Text = Texte Then CType(C, Button).PerformClick() : Exit Sub
        Next
    End Sub

    ''' <summary>
    ''' Dès qu'une fenêtre modale s'ouvre, hors de celles déjà ouvertes, Réponse la reçoit sur le fil
    ''' de l'interface.
    ''' </summary>
    Sub QuandModale(ByVal Réponse As Action(Of Form))
        Dim Déjà As New List(Of Form)
        For Each F As Form In Application.OpenForms
            Déjà.Add(F)
        Next
        Dim T As New Timer
        T.Interval = 50
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms
                                   If F.Modal And F.Visible And Not Déjà.Contains(F) Then
                                       T.Stop()
                                       T.Dispose()
                                       Réponse(F)
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
    End Sub

    ''' <summary>
    ''' Répond à la boîte d'ouverture ou d'enregistrement : tape le nom du fichier, puis clique son
    ''' bouton d'acceptation ; Après s'exécute ensuite, la boîte encore ouverte.
    ''' </summary>
    Sub QuandFichier(ByVal Chemin As String, Optional ByVal Après As Action = Nothing)
        QuandModale(Sub(D)
                        For Each C As Control In D.Controls
                            If C.GetType Is GetType(ComboBox) AndAlso CType(C, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then C.Text = Chemin
                        Next
                        CType(D.AcceptButton, Button).PerformClick()
                        If Après IsNot Nothing Then Après()
                    End Sub)
    End Sub
End Module
