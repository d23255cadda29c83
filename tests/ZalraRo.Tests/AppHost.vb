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
    Private Shared uiThread As Thread

    ''' <summary>Runs steps on the running program's UI thread; modal dialogs that the steps open
    ''' are answered by the handlers registered with Dialogs.Answer.</summary>
    Public Shared Sub Run(ByVal steps As Action)
        SyncLock GetType(AppHost)
            If domain Is Nothing Then Start()
        End SyncLock
        Dim failure As String = driver.Run(steps)
        If failure <> "" Then Throw New Exception(failure)
    End Sub

    ''' <summary>Mono's file dialogs sometimes fail while Form1 is built here (a duplicate entry in its
    ''' list of mounts); a start that ends that way is tried again in a new domain.</summary>
    Private Shared Sub Start()
        Dim bin As String = Path.GetDirectoryName(GetType(AppHost).Assembly.Location)
        For attempt As Integer = 1 To 3
            Dim setup As New AppDomainSetup With {.ApplicationBase = bin, .ConfigurationFile = Path.Combine(bin, "ZalraRo.exe.config")}
            Dim d As AppDomain = AppDomain.CreateDomain("ZalraRo" & attempt, Nothing, setup)
            Dim dr = CType(d.CreateInstanceAndUnwrap(GetType(AppDriver).Assembly.FullName, GetType(AppDriver).FullName), AppDriver)
            Dim t As New Thread(Sub()
                                    Try
                                        dr.WatchStart()
                                        d.ExecuteAssemblyByName("ZalraRo")
                                    Catch ex As Exception
                                    End Try
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            Dim until As Date = Now.AddSeconds(60)
            Do Until dr.Started OrElse Not t.IsAlive OrElse Now > until
                Thread.Sleep(100)
            Loop
            If t.IsAlive AndAlso Now <= until Then
                domain = d
                driver = dr
                uiThread = t
                Exit Sub
            End If
        Next
        Throw New Exception("the program did not start")
    End Sub

    ''' <summary>Exits the program as a user does, after the last test: the demo version shows
    ''' FormDemo on the way out (Form1_FormClosing).</summary>
    Public Shared Sub ExitProgram()
        If domain Is Nothing Then Exit Sub
        Run(AddressOf ExitSteps)
        Assert.True(uiThread.Join(30000), "the program did not end")
        Assert.Contains("FormDemo", driver.SeenDialogs)
    End Sub
    Shared Sub ExitSteps()
        Dialogs.Answer("FormClosingPrompt", Dialogs.Tagged("close"))
        Dialogs.Answer("FormDemo", Dialogs.Click("ButtonClose"))
        frmMain.Close()
    End Sub
End Class

''' <summary>Every test class belongs to this collection; its fixture ends the program after the last test.</summary>
<CollectionDefinition("App")>
Public Class AppCollection
    Implements ICollectionFixture(Of AppExit)
End Class

Public Class AppExit
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        AppHost.ExitProgram()
    End Sub
End Class

''' <summary>Lives in the program's AppDomain.</summary>
Public Class AppDriver
    Inherits MarshalByRefObject

    Private Shared shown As Boolean

    ''' <summary>Called on the program's thread before it starts: nothing in the program is touched
    ''' from another thread until its main form is up and idle.</summary>
    Public Sub WatchStart()
        AddHandler Application.Idle, AddressOf Idle
    End Sub

    Private Shared Sub Idle(ByVal sender As Object, ByVal e As EventArgs)
        If frmMain Is Nothing OrElse Not frmMain.Visible Then Exit Sub
        RemoveHandler Application.Idle, AddressOf Idle
        Dialogs.StartWatching()
        shown = True
    End Sub

    Public Function SeenDialogs() As String()
        Return Dialogs.Seen.ToArray()
    End Function

    Public ReadOnly Property Started As Boolean
        Get
            Return shown
        End Get
    End Property

    ''' <summary>A step that waits over two minutes has met a dialog that no answer closes: the open
    ''' dialogs are closed so that the program goes on, and the test fails naming them.</summary>
    Public Function Run(ByVal steps As Action) As String
        Dim failure As String = ""
        Dim running = frmMain.BeginInvoke(New Action(Sub()
                                                         Try
                                                             Dialogs.Seen.Clear()
                                                             steps()
                                                         Catch ex As Exception
                                                             failure = ex.ToString()
                                                         Finally
                                                             Dialogs.Clear()
                                                         End Try
                                                     End Sub))
        If running.AsyncWaitHandle.WaitOne(120000) Then Return failure
        Dim left As String = ""
        Do Until running.IsCompleted
            frmMain.BeginInvoke(New Action(Sub() left &= Dialogs.CloseOpenDialogs()))
            running.AsyncWaitHandle.WaitOne(3000)
        Loop
        Return "timed out with these dialogs open: " & left & vbLf & failure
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
                    a.Value.Invoke(f)
                    Exit For
                End If
            Next
        Next
    End Sub

    Public Function CloseOpenDialogs() As String
        Dim names As String = ""
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Visible AndAlso f.Modal Then
                names &= f.GetType.Name & " """ & f.Text & """ "
                f.Close()
            End If
        Next
        Return names
    End Function

    ''' <summary>A control and everything inside it (Mono's dialogs name few of their controls).</summary>
    Public Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Clicks the button that carries this text (message boxes name no buttons).</summary>
    Public Function Press(ByVal text As String) As Action(Of Form)
        Return Sub(f) AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ''' <summary>Types text into a dialog's text box (an input box) and clicks its button.</summary>
    Public Function Typed(ByVal text As String, Optional ByVal button As String = "OK") As Action(Of Form)
        Return Sub(f)
                   AllControls(f).OfType(Of TextBox).First.Text = text
                   Press(button)(f)
               End Sub
    End Function

    ''' <summary>Answers Mono's file dialog: types the name into its file name box and clicks Open or
    ''' Save. It first lets the dialog finish the thumbnails of the folder's images: Mono's dialog
    ''' deadlocks when it closes while it still makes them.</summary>
    Public Function ChooseFile(ByVal file As String) As Action(Of Form)
        Return Sub(f)
                   Dim until As Date = Now.AddSeconds(2)
                   Do While Now < until
                       Application.DoEvents()
                       Threading.Thread.Sleep(20)
                   Loop
                   AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save" OrElse b.Text.Replace("&", "") = "Open").PerformClick()
               End Sub
    End Function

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
