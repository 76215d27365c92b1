Imports System.Reflection

''' <summary>
''' Lance les tests [Fact] un à un sur le fil principal, comme Module1.Main le programme, et sans
''' argument : FeuilleMère_Load lit Command(), que les arguments d'un lanceur rempliraient. La
''' variable d'environnement TESTS, si elle est donnée, ne garde que les tests dont le nom la
''' contient.
''' </summary>
Module Lanceur
    <STAThread()>
    Function Main() As Integer
        Dim Réussis, Échoués As Integer
        Dim Filtre As String = Environment.GetEnvironmentVariable("TESTS")
        For Each T As Type In GetType(Lanceur).Assembly.GetTypes()
            For Each M As MethodInfo In T.GetMethods()
                If M.GetCustomAttributes(GetType(FactAttribute), False).Length = 0 Then Continue For
                If Filtre <> "" And InStr(T.Name & "." & M.Name, Filtre) = 0 Then Continue For
                Try
                    M.Invoke(Activator.CreateInstance(T), Nothing)
                    Réussis += 1
                    Console.WriteLine("  réussi : " & T.Name & "." & M.Name)
                Catch Ex As TargetInvocationException
                    Échoués += 1
                    Console.WriteLine("[ÉCHEC]  " & T.Name & "." & M.Name & vbLf & Ex.InnerException.ToString)
                End Try
            Next
        Next
        Console.WriteLine(Réussis & " passed, " & Échoués & " failed")
        Return If(Échoués = 0, 0, 1)
    End Function
End Module
