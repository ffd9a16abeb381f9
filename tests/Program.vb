Imports System.Reflection

''' <summary>
''' Runs the public Subs without parameters of every test module (a module whose name ends in
''' Tests), or only those
''' named on the command line, and closes with the line "N passed, N failed".
''' </summary>
Module Program
    Function Main(ByVal args As String()) As Integer
        Console.OutputEncoding = System.Text.Encoding.UTF8
        Dim passed As Integer = 0
        Dim failed As Integer = 0
        Dim tests = From t In GetType(Program).Assembly.GetTypes() Where t.Name.EndsWith("Tests")
                    From m In t.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
                    Where m.ReturnType Is GetType(Void) AndAlso m.GetParameters().Length = 0
                    Where args.Length = 0 OrElse args.Contains(m.Name) Select m
        For Each test In tests
            Dim name = test.DeclaringType.Name & "." & test.Name
            Try
                test.Invoke(Nothing, Nothing)
                passed += 1
                Console.WriteLine("ok     " & name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAILED " & name & ": " & ex.InnerException.ToString())
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

    Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    Sub Equal(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        Check(Object.Equals(expected, actual), String.Format("{0}: expected {1}, got {2}", what, expected, actual))
    End Sub
End Module
