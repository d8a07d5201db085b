Imports System.Reflection

''' <summary>
''' Runs every public method marked Fact, one after another on this (UI) thread, and closes with
''' the line "N passed, N failed". A name given on the command line runs only the tests whose
''' class or method name holds it.
''' </summary>
Public Module Runner

    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim passed = 0, failed = 0
        Dim tests = From t In GetType(Runner).Assembly.GetTypes()
                    From m In t.GetMethods()
                    Where m.GetCustomAttributes(GetType(FactAttribute), False).Any()
                    Where args.Length = 0 OrElse (t.Name & "." & m.Name).Contains(args(0))
                    Order By t.Name, m.Name
                    Select t, m
        For Each test In tests
            Dim name = test.t.Name & "." & test.m.Name
            ' A test left waiting on a dialog nobody answers ends the run instead of hanging it.
            Dim watchdog As New Threading.Timer(Sub()
                                                    Console.WriteLine("FAIL " & name & ": still waiting after 120 s")
                                                    Console.WriteLine(passed & " passed, " & (failed + 1) & " failed")
                                                    Environment.Exit(1)
                                                End Sub, Nothing, 120000, Threading.Timeout.Infinite)
            Try
                test.m.Invoke(Activator.CreateInstance(test.t), Nothing)
                passed += 1
                Console.WriteLine("PASS " & name)
            Catch ex As TargetInvocationException
                failed += 1
                Console.WriteLine("FAIL " & name & ": " & ex.InnerException.ToString())
            End Try
            watchdog.Dispose()
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

End Module
