' Loads the recent-file list from the application's stored settings at startup, drops entries
' whose files no longer exist, and falls back to a single demo file when no entries are stored. It
' then shows the main form modally.
Imports Microsoft.VisualBasic.Compatibility.VB6

Module Module1

    ' Variables de configuration
    Public NbrRécents As Short
    Public FichiersRécents() As String
    Public Précision As Short = 8
    Public Cadrillage As Short = 0

    ' Feuilles MDI
    Public Fmr As FeuilleMère
    Public Fds As FeuilleDessin

    <STAThread()> _
    Sub Main()
        Dim NomApplication As String
        Dim Num As Short, NumLu As Short, NumEcrit As Short

        NomApplication = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name

        ' Chargement des variables de configuration ----------------------------------------------------

        '   Nombres de fichier récents
        NbrRécents = Val(GetSetting(NomApplication, "Récents", "Liste", ""))

        '   Nom des derniers fichiers
        If NbrRécents > 0 Then
            ' Slots run from 1 to NbrRécents; slot 0 is left unused.
            ReDim FichiersRécents(NbrRécents)
            For Num = 1 To NbrRécents
                FichiersRécents(Num) = GetSetting(NomApplication, "Récents", "Fichier" & CStr(Num), "")
            Next Num
            NumEcrit = 0
            ' Compacts in place: with three names and the second missing, the third moves to slot
            ' 2 and the count ends at 2.
            For NumLu = 1 To NbrRécents
                On Error Resume Next ' si le fichier récent n'est pas trouvé dans le chemin indiqué
                If Dir(FichiersRécents(NumLu)) = "" Then
                    On Error GoTo 0
                    NbrRécents = NbrRécents - 1
                Else
                    NumEcrit = NumEcrit + 1
                    FichiersRécents(NumEcrit) = FichiersRécents(NumLu)
                End If
            Next NumLu
            On Error GoTo 0
            If NbrRécents > 0 Then
                ' Trims the array to the kept count.
                ReDim Preserve FichiersRécents(NbrRécents)
            End If
        Else
            NbrRécents = 1
            ReDim Preserve FichiersRécents(1)
            FichiersRécents(1) = GetPath() & "\" & "Démo.cao"
        End If

        Fmr = New FeuilleMère
        ' Blocks until the main form closes, after which Main returns.
        Fmr.ShowDialog()

    End Sub

End Module
