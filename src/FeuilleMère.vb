' Main MDI window of a drawing program: it opens drawing child forms from the command line, the
' open dialog, a new blank sheet or the recent-file list, and keeps the Fichier menu in step with
' that list and with the open children. Each opening path fills the shared Fds with the full path,
' the root name (file name up to its first dot) and the folder, then calls Lire before Show. The
' root doubles as the child's caption, which is how an already open file is recognised.
' DernierChemin carries the last folder to the next open dialog. The automatic-load option is read
' from the application settings at load and written back on closing, under the assembly name.
Option Explicit On 
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class FeuilleMère
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Folder of the last file opened, with its trailing backslash when it comes from a file's
    ''' path; while empty, the open dialog works a folder out itself.
    ''' </summary>
    Public DernierChemin As String
    ''' <summary>
    ''' When True, startup opens the first recent file if it still exists; kept in the OCIA setting,
    ''' read in Load and written in Closing.
    ''' </summary>
    Public OptionChargementInitialAutomatique As Boolean = False

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

    End Sub

#Region "ACTIONS SUR LA FEUILLE"
    ''' <summary>
    ''' A command-line argument takes priority over the recent list; the first recent file is used
    ''' only when it exists and the option is on.
    ''' </summary>
    Private Sub FeuilleMère_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The assembly name is both the window title and the settings key, so after a rename the
        ' saved option is not found and the default False applies.
        Dim NomAssembly As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        'Titre de la feuille
        Me.Text = NomAssembly
        'Charge du paramètre OCIA
        Me.OptionChargementInitialAutomatique = CType(GetSetting(NomAssembly, "Option", "OCIA", "False"), Boolean)
        ' The child is created and parented before anything is known to load, so Fds is set after
        ' Load even when the child is never shown.
        Fds = New FeuilleDessin
        Fds.MdiParent = Me
        If (Command() <> "") Then
            Fds.Fichier = Command()
            ' The command line is taken as one path. In double quotes, its first and last
            ' characters are dropped, so "C:\Plans\mur.cao" with its quotes becomes
            ' C:\Plans\mur.cao; without quotes, it is kept as it is.
            If Microsoft.VisualBasic.Left(Fds.Fichier, 1) = Chr(34) Then Fds.Fichier = Mid$(Fds.Fichier, 2, Len(Fds.Fichier) - 2)
        Else
            If (NbrRécents > 0) Then
                If ((Dir(FichiersRécents(1)) <> "") And (OptionChargementInitialAutomatique = True)) Then
                    Fds.Fichier = FichiersRécents(1)
                End If
            End If
        End If

        ' With no file to load, or a file that does not exist, the drawing form created above
        ' stays hidden.
        If (Fds.Fichier = "") OrElse (Dir(Fds.Fichier) = "") Then Exit Sub

        ' Dir on an existing full path returns the bare file name, e.g. mur.cao for
        ' C:\Plans\mur.cao.
        Fds.Racine = Dir(Fds.Fichier)
        ' The root is the file name up to its first dot, so "mur.v2.cao" gives "mur". A name with
        ' no dot is kept whole.
        Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
        Fds.Text = Fds.Racine
        ' The folder is the full path less the file name, with its trailing backslash:
        ' C:\Plans\mur.cao gives "C:\Plans\", even in a folder named like the file.
        Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
        ' Remembered so the next open dialog starts in this folder.
        DernierChemin = Fds.Chemin
        ' Lire runs before Show, so the child is filled before it first appears.
        Call Fds.Lire(Fds.Fichier)
        Fds.Show()
    End Sub
    ''' <summary>
    ''' A new sheet gets a path named Nouveau.tmp under the folder GetPath returns; no Chemin is set
    ''' and nothing is read from disk.
    ''' </summary>
    Private Sub MnuFichierNouveau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFichierNouveau.Click
        Fds = New FeuilleDessin
        Fds.MdiParent = Me
        ' DernierChemin takes GetPath's value here, so the next open dialog starts in that folder.
        DernierChemin = GetPath()
        Fds.Fichier = (DernierChemin & "\" & "Nouveau" & ".tmp")
        Fds.Racine = "Nouveau"
        Fds.Text = Fds.Racine
        Fds.Show()
    End Sub
    ''' <summary>
    ''' Children are closed one at a time through ActiveMdiChild, as closing one makes another
    ''' active; the main window closes only after that loop ends, which then raises the confirmation
    ''' in Closing.
    ''' </summary>
    Private Sub mnuFichierQuitter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFichierQuitter.Click

        While (ActiveMdiChild Is Nothing = False)
            ActiveMdiChild.Close()
        End While

        Me.Close()
    End Sub
    ''' <summary>
    ''' Only the active child is closed; with no child active, nothing happens.
    ''' </summary>
    Private Sub mnuFichierFermer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFichierFermer.Click
        If (ActiveMdiChild Is Nothing = True) Then
            Exit Sub
        Else
            Me.ActiveMdiChild.Close()
        End If

    End Sub
#End Region

#Region "ACTIONS SUR LE MENU FICHIER"
    ''' <summary>
    ''' Under Mono the Fichier menu shown, sender, is the MDI-merged copy, whose items take the
    ''' state of the main window's own items only when the menus are merged. The state that
    ''' MnuFichier_Select sets on the own items is then copied onto the items shown.
    ''' </summary>
    Private Sub MnuFichier_Montrer(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuFichier.Select
        MnuFichier_Select(sender, e)
        Montrer(Me.MnuFichier, sender)
    End Sub
    ''' <summary>
    ''' Each copy is found by its MergeOrder, so the drawing window's Enregistrer, which has no
    ''' original, is skipped. The Récents items all have MergeOrder 0 and keep their order.
    ''' </summary>
    Private Sub Montrer(ByVal Originaux As Menu, ByVal Copies As Menu)
        Dim Original As MenuItem
        Dim Copie As MenuItem
        Dim J As Short = 0

        ' J indexes the originals and advances only when a copy's MergeOrder matches, so an
        ' unmatched copy is passed over without using up an original.
        For Each Copie In Copies.MenuItems
            Original = Originaux.MenuItems.Item(J)
            If (Original.MergeOrder = Copie.MergeOrder) Then
                Copie.Text = Original.Text
                Copie.Enabled = Original.Enabled
                Copie.Checked = Original.Checked
                Copie.Visible = Original.Visible
                ' The recursion gives submenu copies, such as the Récents items, the same text,
                ' state and visibility as their originals.
                Montrer(Original, Copie)
                J = J + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds the Récents submenu from FichiersRécents (1-based, NbrRécents entries) and sets
    ''' whether Fermer and Dernier are enabled; Montrer then copies these states onto the items
    ''' shown. Items past NbrRécents are hidden, and an item is Checked when an open child's caption
    ''' equals its root name.
    ''' </summary>
    Private Sub MnuFichier_Select(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NomFichier As String
        Dim Menu As MenuItem
        Dim J As Short

        ' With an empty list, both the submenu and Dernier are greyed and the items keep whatever
        ' state they last had.
        If (NbrRécents = 0) Then
            Me.mnuFichiersRécents.Enabled = False
            Me.mnuFichierRécent.Enabled = False
            Exit Sub
        Else
            Me.mnuFichiersRécents.Enabled = True
        End If

        'Remplissage de la liste des fichiers récents
        For Each Menu In Me.mnuFichiersRécents.MenuItems
            ' Menu.Index is 0-based while the list is 1-based, so item 0 shows FichiersRécents(1).
            If (Menu.Index < NbrRécents) Then
                'Mise en place du nom du fichier
                NomFichier = FichiersRécents(Menu.Index + 1)
                ' Dir returns an empty string for a file that no longer exists, which the test
                ' below catches.
                NomFichier = Dir(NomFichier)
                'test d' existence du fichier
                ' A missing file only hides its own item; when it is the first, Dernier is greyed
                ' below.
                If (Len(NomFichier) = 0) Then
                    Menu.Visible = False
                    Continue For
                End If
                ' Example: C:\Plans\mur.cao gives mur.cao, then mur; this text is what gets
                ' compared with the children's captions.
                NomFichier = Microsoft.VisualBasic.Left(NomFichier, InStr(NomFichier & ".", ".") - 1)
                'Mise en place du menu
                Menu.Text = NomFichier
                Menu.Enabled = True
                Menu.Checked = False
                ' Only captions are compared, so files with the same root in different folders
                ' both count as open.
                For J = 0 To MdiChildren.Length - 1
                    If (MdiChildren(J).Text = Menu.Text) Then
                        Menu.Checked = True
                    End If
                Next
                Menu.Visible = True
            Else
                Menu.Visible = False
            End If
        Next

        'Activation du menu fichier récent
        If (ActiveMdiChild Is Nothing) Then
            Me.mnuFichiersRécents.MenuItems.Item(0).Enabled = True
            Me.mnuFichierFermer.Enabled = False
        Else
            Me.mnuFichierFermer.Enabled = True
            If (ActiveMdiChild.Text = Me.mnuFichiersRécents.MenuItems.Item(0).Text) Then
                Me.mnuFichiersRécents.MenuItems.Item(0).Enabled = False
            Else
                Me.mnuFichiersRécents.MenuItems.Item(0).Enabled = True
            End If
        End If
        'Activation du menu fichier récent
        If ((ActiveMdiChild Is Nothing) And (NbrRécents > 0) And Me.mnuFichiersRécents.MenuItems.Item(0).Visible) Then
            Me.mnuFichierRécent.Enabled = True
        Else
            Me.mnuFichierRécent.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Picks a start folder, lets the user choose a .cao file, rejects a missing file, and
    ''' activates an already open child with the same root rather than opening it twice; otherwise
    ''' it builds and reads a new child.
    ''' </summary>
    Private Sub mnuFichierOuvrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFichierOuvrir.Click
        Dim OFD As OpenFileDialog = New OpenFileDialog
        Dim Nom As String
        Dim J As Short

        'Récupération de la valeur de DernierChemin
        If (DernierChemin = "") Then
            DernierChemin = GetPath()
            'Vérification de l' existence du derneir chemin
            If (NbrRécents > 0) Then
                DernierChemin = FichiersRécents(1)
                Nom = Dir(DernierChemin)
                If (Nom <> "") Then
                    ' If the cut raises an error, the assignment is skipped and DernierChemin
                    ' keeps the full path of the recent file.
                    On Error Resume Next
                    DernierChemin = Microsoft.VisualBasic.Left(DernierChemin, InStr(DernierChemin, Nom) - 1)
                    On Error GoTo 0
                Else
                    DernierChemin = GetPath()
                End If
            End If
        End If

        With OFD
            .InitialDirectory = DernierChemin
            ' Falls back to GetPath when the folder is still empty.
            If (.InitialDirectory = "") Then .InitialDirectory = GetPath()
            .Title = "OUVRIR"
            .FileName = ""
            .Filter = "Fichier de dessin (*.cao)|*.cao"
            If (.ShowDialog = DialogResult.OK) Then
                'Traitement du fichier choisie
                'Vérification qu' il existe
                If (Dir(.FileName) = "") Then
                    ' The dialog is disposed on each way out of this method.
                    MsgBox(.FileName & Chr(13) & "Le fichier n' existe pas ", MsgBoxStyle.Critical, "ATTENTION")
                    .Dispose()
                    Exit Sub
                End If
                'Vérification qu' il n' est pas déja ouvert
                Nom = Dir(.FileName)
                ' The root, not the full path, identifies an open child, so a file with the same
                ' root in another folder is treated as already open.
                Nom = Microsoft.VisualBasic.Left(Nom, InStr(Nom & ".", ".") - 1)
                For J = 0 To MdiChildren.Length - 1
                    If (MdiChildren(J).Text = Nom) Then
                        'Activation de la feuille si déja ouverte
                        MdiChildren(J).Activate()
                        .Dispose()
                        Exit Sub
                    End If
                Next
                'Lecture du fichier choisie
                Fds = New FeuilleDessin
                Fds.MdiParent = Me
                Fds.Fichier = .FileName
                Fds.Racine = Dir(Fds.Fichier)
                Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
                Fds.Text = Fds.Racine
                Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
                'Sauvegarde du dernier chemin
                DernierChemin = Fds.Chemin
                Call Fds.Lire(Fds.Fichier)
                Fds.Show()
            End If
            .Dispose()
        End With
    End Sub
#End Region

#Region "ACTIONS SUR LE MENU FICHIERS RÉCENTS"
    ''' <summary>
    ''' A Checked item means its file is already open, so the child whose caption equals the item's
    ''' text is activated instead; otherwise a child is built from FichiersRécents(1) as in Ouvrir.
    ''' Checked is only as current as the last MnuFichier_Select call.
    ''' </summary>
    Private Sub mnuRécent1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent1.Click
        Dim Grfs As System.Windows.Forms.Form
        If (mnuRécent1.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent1.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(1)
            ' There is no existence test here; MnuFichier_Select hides the item when its file is
            ' missing.
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '********************************************************************************
    Private Sub mnuFichierRécent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFichierRécent.Click
        ' Dernier always opens FichiersRécents(1) in a new child, without testing Checked;
        ' MnuFichier_Select enables it only when no child is active and the first file exists.
        Fds = New FeuilleDessin
        Fds.MdiParent = Me
        Fds.Fichier = FichiersRécents(1)
        Fds.Racine = Dir(Fds.Fichier)
        Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
        Fds.Text = Fds.Racine
        Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
        'Sauvegarde du dernier chemin
        DernierChemin = Fds.Chemin
        Call Fds.Lire(Fds.Fichier)
        Fds.Show()
    End Sub

    ''' <summary>
    ''' Item 2 uses FichiersRécents(2), following the index-plus-one mapping used when the menu is
    ''' filled; the logic matches mnuRécent1.
    ''' </summary>
    Private Sub mnuRécent2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent2.Click
        Dim Grfs As System.Windows.Forms.Form
        If (mnuRécent2.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent2.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(2)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '********************************************************************************

    Private Sub mnuRécent3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent3.Click
        Dim Grfs As System.Windows.Forms.Form
        ' Same logic as mnuRécent1, with list entry 3.
        If (mnuRécent3.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent3.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(3)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '********************************************************************************

    Private Sub mnuRécent4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent4.Click
        Dim Grfs As System.Windows.Forms.Form
        ' Same logic as mnuRécent1, with list entry 4.
        If (mnuRécent4.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent4.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(4)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '*************************************************************************************

    Private Sub mnuRécent5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent5.Click
        Dim Grfs As System.Windows.Forms.Form
        ' Same logic as mnuRécent1, with list entry 5.
        If (mnuRécent5.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent5.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(5)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '********************************************************************************

    Private Sub mnuRécent6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent6.Click
        Dim Grfs As System.Windows.Forms.Form
        ' Same logic as mnuRécent1, with list entry 6.
        If (mnuRécent6.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent6.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(6)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '*************************************************************************************
    Private Sub mnuRécent7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent7.Click
        Dim Grfs As System.Windows.Forms.Form
        ' Same logic as mnuRécent1, with list entry 7.
        If (mnuRécent7.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent7.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(7)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub
    '********************************************************************************

    Private Sub mnuRécent8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRécent8.Click
        Dim Grfs As System.Windows.Forms.Form
        ' Same logic as mnuRécent1, with list entry 8, the last item the menu provides.
        If (mnuRécent8.Checked = True) Then
            For Each Grfs In MdiChildren
                If (Grfs.Text = mnuRécent8.Text) Then
                    ActivateMdiChild(Grfs)
                End If
            Next
        Else
            Fds = New FeuilleDessin
            Fds.MdiParent = Me
            Fds.Fichier = FichiersRécents(8)
            Fds.Racine = Dir(Fds.Fichier)
            Fds.Racine = Microsoft.VisualBasic.Left(Fds.Racine, InStr(Fds.Racine & ".", ".") - 1)
            Fds.Text = Fds.Racine
            Fds.Chemin = Microsoft.VisualBasic.Left(Fds.Fichier, Len(Fds.Fichier) - Len(Dir(Fds.Fichier)))
            'Sauvegarde du dernier chemin
            DernierChemin = Fds.Chemin
            Call Fds.Lire(Fds.Fichier)
            Fds.Show()
        End If
    End Sub

#End Region

#Region " Aide et informations "
    ''' <summary>
    ''' The option is saved before the question is asked, so it is stored even when the answer is No
    ''' and the window stays open.
    ''' </summary>
    Private Sub FeuilleMère_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim NomAssembly As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        ' Converting the Boolean gives the text True or False, which Load converts back.
        SaveSetting(NomAssembly, "Option", "OCIA", CType(Me.OptionChargementInitialAutomatique, String))
        ' Only No cancels the closing.
        Dim Rep As MsgBoxResult = MsgBox("Voulez vous quitter " & Me.Text & " ?", MsgBoxStyle.YesNo, "CONFIRMATION")
        Select Case Rep
            Case MsgBoxResult.No
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' The labels are filled from the running assembly's name and its Major.Minor.Build version;
    ''' the box is shown modally and disposed once it is closed.
    ''' </summary>
    Private Sub MnuAideAPropos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAideAPropos.Click
        Dim FAbout As New FeuilleAbout()
        'WelmeLor
        FAbout.Label1.Text = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        'version
        FAbout.Label2.Text = "version " + System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major.ToString() + "." + System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor.ToString() + "." + System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build.ToString()
        'année
        FAbout.Label3.Text = "2006"
        'créateur
        FAbout.Label4.Text = "Développé par Jean Dupont"
        'adresse web
        FAbout.Label5.Text = "http://www.logiciel-plans.example"
        'titre de la fénêtre
        FAbout.Text = " à propos de " & FAbout.Label1.Text

        FAbout.ShowDialog()
        FAbout.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' The list is cleared in memory and only the count, 0, is written under Récents/Liste; the
    ''' code here checks NbrRécents before reading any entry.
    ''' </summary>
    Private Sub MnuEffacerListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEffacerListe.Click
        'Effacer la liste
        NbrRécents = 0
        ' After ReDim only element 0 remains, so the 1-based entries are gone.
        ReDim FichiersRécents(0)
        Dim NomAssembly As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        SaveSetting(NomAssembly, "Récents", "Liste", CStr(NbrRécents))

    End Sub

    ''' <summary>
    ''' Toggles the option; the new value reaches the settings only when the main window closes.
    ''' </summary>
    Private Sub MnuOCIA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOCIA.Click
        If (Me.OptionChargementInitialAutomatique = True) Then
            Me.OptionChargementInitialAutomatique = False
        Else
            Me.OptionChargementInitialAutomatique = True
            If NbrRécents > 0 Then
                ' Turning the option on also opens the first recent file right away, through the
                ' same handler as the first item of the Récents menu. The items are filled again
                ' first, so its Checked tells whether that file is already open.
                MnuFichier_Select(Me, e)
                Me.mnuRécent1.PerformClick()
            End If
        End If
    End Sub

    Private Sub MenuContextuel_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuContextuel.Popup
        ' The text is set on each popup, so it always names what the next click will do.
        If (Me.OptionChargementInitialAutomatique = True) Then
            Me.MnuOCIA.Text = " Ne pas charger automatiquement le dernier fichier lors du démarrage de WelmeLor"
        Else
            Me.MnuOCIA.Text = " Charger automatiquement le dernier fichier lors du démarrage de WelmeLor"
        End If
    End Sub

    Private Sub MnuModEmploi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuModEmploi.Click
        ' The help file is expected in the folder GetPath returns.
        Help.ShowHelp(Me, GetPath() & "\solvenor.chm")
    End Sub
End Class
