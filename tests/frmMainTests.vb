Imports System.Net
Imports System.Net.Sockets
Imports LMMS202502.My

''' <summary>
''' The main window and live logging, with a TcpListener in the test as the feed on the
''' configured address and port.
''' </summary>
Public Class frmMainTests

    ''' <summary>
    ''' The test's listener binds the same host and port from settings that mnuStartLogging passes
    ''' to startListening, so the program connects to the test.
    ''' </summary>
    Private ReadOnly Feed As New TcpListener(IPAddress.Parse(MySettings.Default.tcphost), MySettings.Default.tcpport)

    Private Sub Send(client As TcpClient, data As String)
        ' No line end is added, so callers decide where each line breaks, even partway through a
        ' line.
        Dim bytes = Text.Encoding.UTF8.GetBytes(data)
        client.GetStream().Write(bytes, 0, bytes.Length)
    End Sub

    <Fact>
    Public Sub TheMainWindowOpensTheExportWindow()
        ' This is the default instance; once closed, the next access creates a new window.
        Dim main = MyProject.Forms.frmMain
        main.Show()
        Assert.True(main.mnuStartLogging.Enabled)
        Assert.False(main.mnuStopLogging.Enabled)

        CloseMessageBoxes()
        main.mnuOfflineExport.PerformClick()
        Assert.True(MyProject.Forms.Form1.Visible)
        main.Close()
    End Sub

    <Fact>
    Public Sub StartLoggingListsTheFeedLinesAndStopLoggingSwapsTheMenusBack()
        ' The listener must be running before the click, so the program's connect finds it.
        Feed.Start()
        Dim main = MyProject.Forms.frmMain
        main.Show()
        ' The window and the port are freed even when an assertion fails, so the next test
        ' starts from a new window.
        Try
            main.mnuStartLogging.PerformClick()
            Assert.False(main.mnuStartLogging.Enabled)
            Assert.True(main.mnuStopLogging.Enabled)

            Using client = Feed.AcceptTcpClient()
                ' The second line arrives in two reads.
                Send(client, "MSG,3,1,1,4CA2D6" & vbCrLf & "MSG,1,1")
                ' WaitFor pumps messages so the BeginInvoke calls can add items; only the complete
                ' first line may appear until the rest of "MSG,1,1" arrives.
                WaitFor(Function() main.lstLog.Items.Count >= 1)
                Send(client, ",1,484506" & vbCrLf)
                WaitFor(Function() main.lstLog.Items.Count >= 2)
                ' The CR is trimmed so the lines compare equal whether or not a CRLF split leaves
                ' it on.
                Assert.Equal({"MSG,3,1,1,4CA2D6", "MSG,1,1,1,484506"}, main.lstLog.Items.Cast(Of String).Select(Function(line) line.TrimEnd(vbCr)))

                main.mnuStopLogging.PerformClick()
                ' The menus change back asynchronously, so the test waits before asserting.
                WaitFor(Function() main.mnuStartLogging.Enabled)
                Assert.True(main.mnuStartLogging.Enabled)
                Assert.False(main.mnuStopLogging.Enabled)
            End Using
        Finally
            Feed.Stop()
            main.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TheFeedClosingTheConnectionRaisesTheLinesInOrderThenDisconnected()
        Feed.Start()
        ' Without a form, the handlers run on the listener's own thread and append straight to the
        ' list.
        Dim listener As New cPortListener
        Dim lines As New List(Of String)
        Dim disconnected As New Threading.ManualResetEventSlim
        ' The handler of the first line is slow, so the rest arrives while it runs.
        AddHandler listener.evtDataArrived, Sub(sender, e)
                                                If e.msg = "first" Then Threading.Thread.Sleep(1500)
                                                lines.Add(e.msg)
                                            End Sub
        AddHandler listener.evtDisconnected, Sub() disconnected.Set()
        listener.startListening(MySettings.Default.tcphost, MySettings.Default.tcpport)
        Using client = Feed.AcceptTcpClient()
            Send(client, "first" & vbLf)
            ' The pause lets "first" be read alone, so the slow handler is still running when the
            ' rest arrives.
            Threading.Thread.Sleep(100)
            ' "last" has no line end; the test expects it to be raised when the connection closes,
            ' before evtDisconnected.
            Send(client, "second" & vbLf & "last")
        End Using
        Feed.Stop()
        ' Wait returns False after 10 seconds, so the test fails instead of hanging.
        Assert.True(disconnected.Wait(10000))
        Assert.Equal({"first", "second", "last"}, lines)
    End Sub

    <Fact>
    Public Sub ErrorsAreAppendedWithATimeStampToTheErrorLog()
        Dim errorLog = MySettings.Default.errorlog
        ' Seeding one line shows that errors are appended rather than overwriting the file.
        File.WriteAllText(errorLog, "earlier error" & vbCrLf)
        Dim listener As New cPortListener
        Dim disconnected As New Threading.ManualResetEventSlim
        AddHandler listener.evtDisconnected, Sub() disconnected.Set()
        ' "no address" is not a parseable host, so this attempt fails and logs the first of two
        ' expected errors.
        listener.startListening("no address", MySettings.Default.tcpport)
        ' Nothing listens on the feed's port, so this connect is refused.
        listener.startListening(MySettings.Default.tcphost, MySettings.Default.tcpport)
        Assert.True(disconnected.Wait(10000))

        Dim lines = File.ReadAllLines(errorLog)
        Assert.Equal(3, lines.Length)
        Assert.Equal("earlier error", lines(0))
        For Each line In lines.Skip(1)
            ' Each new line must start with a timestamp before the marker, and that timestamp must
            ' fall within the last minute.
            Dim stamp = line.Substring(0, line.IndexOf(": ERROR in PortListener: "))
            Assert.InRange(Date.Parse(stamp), Date.Now.AddMinutes(-1), Date.Now)
        Next
    End Sub

End Class
