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
        Try
            DeleteSetting(NomApplication)
        Catch
        End Try
        Module1.NbrRécents = 0
        ReDim Module1.FichiersRécents(0)
        Module1.Cadrillage = 0
        Module1.Précision = 8
        Fmr = New FeuilleMère
        Fmr.Show()
        Application.DoEvents()
        Return Fmr
    End Function

    Sub Arrêter()
        For Each F As Form In Fmr.MdiChildren
            F.Dispose()
        Next
        Fmr.Dispose()
        Application.DoEvents()
    End Sub

    Function Nouveau() As FeuilleDessin
        Démarrer()
        Fmr.MnuFichierNouveau.PerformClick()
        Application.DoEvents()
        Return Fds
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
    ''' Dès qu'une fenêtre modale s'ouvre, Réponse la reçoit sur le fil de l'interface.
    ''' </summary>
    Sub QuandModale(ByVal Réponse As Action(Of Form))
        Dim T As New Timer
        T.Interval = 50
        AddHandler T.Tick, Sub()
                               For Each F As Form In Application.OpenForms
                                   If F.Modal And F.Visible Then
                                       T.Stop()
                                       T.Dispose()
                                       Réponse(F)
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
    End Sub
End Module
