<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>All tests share one run of the stub sites (stubs/sites), at the port that http_proxy names.</summary>
<CollectionDefinition("program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of StubSites)
End Class

''' <summary>The stub sites, started for the tests; Lines holds what they recorded.</summary>
Public Class StubSites
    Implements IDisposable

    Private ReadOnly sites As Process
    Private ReadOnly recorded As New List(Of String)

    Public Sub New()
        Dim top As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(top, "stubs", "sites"))
            top = Path.GetDirectoryName(top.TrimEnd("/"c))
        Loop
        Dim port As Integer = New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port
        Dim start As New ProcessStartInfo("mono", Path.Combine(top, "stubs/sites/bin/Debug/net48/sites.exe") & " " & port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        sites = Process.Start(start)
        AddHandler sites.OutputDataReceived, Sub(sender, e)
                                                 If e.Data IsNot Nothing Then SyncLock recorded : recorded.Add(e.Data) : End SyncLock
                                             End Sub
        sites.BeginOutputReadLine()
        Dim waited As Stopwatch = Stopwatch.StartNew()
        Do
            Try
                Using probe As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException When waited.ElapsedMilliseconds < 20000
                Thread.Sleep(200)
            End Try
        Loop
    End Sub

    ''' <summary>The lines recorded since the last call, after a short wait for the last to arrive.</summary>
    Public Function Lines() As List(Of String)
        Thread.Sleep(500)
        SyncLock recorded
            Dim taken As New List(Of String)(recorded)
            recorded.Clear()
            Return taken
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        sites.Kill()
    End Sub
End Class

Module Ui

    ''' <summary>Runs job on a UI thread of its own, with a FormMain shown as the program shows it.</summary>
    Sub WithMain(job As Action(Of FormMain))
        Dim failure As Exception = Nothing
        Dim worker As New Thread(Sub()
                                     Dim main As New FormMain()
                                     Try
                                         main.Show()
                                         Application.DoEvents()
                                         job(main)
                                     Catch ex As Exception
                                         failure = ex
                                     Finally
                                         main.Dispose()
                                     End Try
                                 End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.Start()
        worker.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    ''' <summary>Runs job while a timer on this thread calls tick every 200 ms, as a user watching the screen would.</summary>
    Sub Watching(tick As Action(Of System.Windows.Forms.Timer), job As Action)
        Using watch As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler watch.Tick, Sub() tick(watch)
            watch.Start()
            job()
        End Using
    End Sub

    ''' <summary>Runs job, closing each message box that stays open; gives the texts of those boxes.</summary>
    Function ClosingBoxes(job As Action) As List(Of String)
        Dim texts As New List(Of String)
        Watching(Sub(watch)
                     For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                         texts.Add(Field(box, "msgbox_text"))
                         box.Close()
                     Next
                 End Sub, job)
        Return texts
    End Function

    ''' <summary>Runs job, answering the file dialog that it opens with path, as a user types it and presses the button.</summary>
    Sub Choosing(dialog As FileDialog, path As String, job As Action)
        Watching(Sub(watch)
                     Dim button As Button = Field(dialog, "openSaveButton")
                     If button.FindForm() Is Nothing OrElse Not button.FindForm().Visible Then Return
                     watch.Stop()
                     DirectCast(Field(dialog, "fileNameComboBox"), ComboBox).Text = path
                     button.PerformClick()
                 End Sub, job)
    End Sub

    ''' <summary>A private field of owner, declared by its class or one it inherits from.</summary>
    Function Field(owner As Object, name As String) As Object
        Dim type As Type = owner.GetType()
        Do While type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner)
    End Function

    ''' <summary>Raises an event through its protected On… method, as Windows Forms does for a user's action.</summary>
    Sub Raise(owner As Object, method As String, e As EventArgs)
        owner.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, {e})
    End Sub

    ''' <summary>Adds a row to the list as 获取宝贝 fills it: number, name, id, price, picture.</summary>
    Sub AddRow(main As FormMain, ParamArray cells As String())
        main.LVSJ.Items.Add(New ListViewItem(cells))
    End Sub
End Module
