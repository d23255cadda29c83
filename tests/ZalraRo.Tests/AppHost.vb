Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts ZalraRo.exe once, as its users start it, in an AppDomain of its own (Form1_Load ends the
''' process unless the entry assembly is ZalraRo.exe), and runs test steps on the main form's thread.
''' Steps are Shared methods of the test classes, so the delegate crosses into that domain.
''' </summary>
Public Class AppHost

    Private Shared domain As AppDomain
    Private Shared driver As AppDriver

    ''' <summary>Runs steps on the running program's UI thread; modal dialogs that the steps open
    ''' are answered by the handlers registered with Dialogs.Answer.</summary>
    Public Shared Sub Run(ByVal steps As Action)
        SyncLock GetType(AppHost)
            If domain Is Nothing Then Start()
        End SyncLock
        Dim failure As String = driver.Run(steps)
        If failure <> "" Then Throw New Exception(failure)
    End Sub

    Private Shared Sub Start()
        Dim bin As String = Path.GetDirectoryName(GetType(AppHost).Assembly.Location)
        Dim setup As New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = Path.Combine(bin, "ZalraRo.exe.config")}
        domain = AppDomain.CreateDomain("ZalraRo", Nothing, setup)
        Dim t As New Thread(Sub() domain.ExecuteAssemblyByName("ZalraRo"))
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
        driver = CType(domain.CreateInstanceAndUnwrap(GetType(AppDriver).Assembly.FullName, GetType(AppDriver).FullName), AppDriver)
        driver.WaitForMainForm()
    End Sub
End Class

''' <summary>Lives in the program's AppDomain.</summary>
Public Class AppDriver
    Inherits MarshalByRefObject

    Public Sub WaitForMainForm()
        Dim until As Date = Now.AddSeconds(60)
        Do While Now < until
            Dim f As Form1 = frmMain
            If f IsNot Nothing AndAlso f.IsHandleCreated AndAlso f.Visible Then
                f.Invoke(New Action(AddressOf Dialogs.StartWatching))
                Exit Sub
            End If
            Thread.Sleep(100)
        Loop
        Throw New Exception("the main form did not start")
    End Sub

    Public Function Run(ByVal steps As Action) As String
        Dim failure As String = ""
        frmMain.Invoke(New Action(Sub()
                                      Try
                                          steps()
                                      Catch ex As Exception
                                          failure = ex.ToString()
                                      Finally
                                          Dialogs.Clear()
                                      End Try
                                  End Sub))
        Return failure
    End Function

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function
End Class

''' <summary>
''' Answers the modal dialogs that a step opens: a timer on the UI thread keeps running inside a
''' dialog's message loop, finds the open form and hands it to the answer registered for its type
''' (or its title, for message boxes).
''' </summary>
Public Module Dialogs
    Private answers As New List(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents watch As System.Windows.Forms.Timer
    Public Seen As New List(Of String)

    Public Sub StartWatching()
        watch = New System.Windows.Forms.Timer With {.Interval = 150}
        watch.Start()
    End Sub

    ''' <summary>key: a form's type name or a message box's title.</summary>
    Public Sub Answer(ByVal key As String, ByVal act As Action(Of Form))
        answers.Add(New KeyValuePair(Of String, Action(Of Form))(key, act))
    End Sub

    Public Sub Clear()
        answers.Clear()
    End Sub

    Private Sub watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watch.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse Not f.Modal Then Continue For
            For i As Integer = 0 To answers.Count - 1
                Dim a = answers(i)
                If a.Key = f.GetType.Name OrElse a.Key = f.Text Then
                    Seen.Add(a.Key)
                    answers.RemoveAt(i)
                    a.Value(f)
                    Exit For
                End If
            Next
        Next
    End Sub

    ''' <summary>Sets a form's Tag and closes it, as its own buttons do.</summary>
    Public Function Tagged(ByVal tag As String) As Action(Of Form)
        Return Sub(f)
                   f.Tag = tag
                   f.Close()
               End Sub
    End Function

    ''' <summary>Clicks a button of the form, found by name.</summary>
    Public Function Click(ByVal button As String) As Action(Of Form)
        Return Sub(f) CType(f.Controls.Find(button, True)(0), Button).PerformClick()
    End Function
End Module
