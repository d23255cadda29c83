Imports System.Threading
Imports Xunit.Runners

''' <summary>
''' Runs this assembly's tests in this process, with no command-line arguments: the program opens
''' whatever the process's command line names (Form1_Load), so a runner's own arguments would reach it.
''' </summary>
Public Module Runner
    Private ReadOnly finished As New ManualResetEvent(False)
    Private passed As Integer
    Private failed As Integer

    Function Main() As Integer
        Using r = AssemblyRunner.WithoutAppDomain(GetType(Runner).Assembly.Location)
            r.OnTestPassed = Sub(i)
                                 passed += 1
                                 Console.WriteLine("[PASS] " & i.TestDisplayName)
                             End Sub
            r.OnTestFailed = Sub(i)
                                 failed += 1
                                 Console.WriteLine("[FAIL] " & i.TestDisplayName & vbLf & i.ExceptionMessage & vbLf & i.ExceptionStackTrace)
                             End Sub
            r.OnErrorMessage = Sub(i)
                                   failed += 1
                                   Console.WriteLine("[ERROR] " & i.MesssageType.ToString & vbLf & i.ExceptionMessage & vbLf & i.ExceptionStackTrace)
                               End Sub
            r.OnExecutionComplete = Sub(i) finished.Set()
            ' ZALRARO_TESTS (part of a test's full name) runs only the tests that match.
            Dim only As String = Environment.GetEnvironmentVariable("ZALRARO_TESTS")
            If only <> "" Then r.TestCaseFilter = Function(tc) tc.DisplayName.Contains(only)
            r.Start(parallel:=False)
            finished.WaitOne()
            Do While r.Status <> AssemblyRunnerStatus.Idle
                Thread.Sleep(100)
            Loop
        End Using
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function
End Module
