Imports System.Net
Imports System.Net.Sockets
Imports LMMS202502.My

''' <summary>
''' The main window and live logging, with a TcpListener in the test as the feed on the
''' configured address and port.
''' </summary>
Public Class frmMainTests

    Private ReadOnly Feed As New TcpListener(IPAddress.Parse(MySettings.Default.tcphost), MySettings.Default.tcpport)

    <Fact>
    Public Sub TheMainWindowOpensTheExportWindow()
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
                Dim lines = Text.Encoding.ASCII.GetBytes("MSG,3,1,1,4CA2D6" & vbCrLf & "MSG,1,1,1,484506" & vbCrLf)
                client.GetStream().Write(lines, 0, lines.Length)
                WaitFor(Function() main.lstLog.Items.Count >= 2)
                Assert.Equal({"MSG,3,1,1,4CA2D6", "MSG,1,1,1,484506"}, main.lstLog.Items.Cast(Of String).Take(2).Select(Function(line) line.TrimEnd(vbCr)))

                main.mnuStopLogging.PerformClick()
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
    Public Sub TheFeedClosingTheConnectionRaisesDisconnected()
        Feed.Start()
        Dim listener As New cPortListener
        Dim disconnected As New Threading.ManualResetEventSlim
        AddHandler listener.evtDisconnected, Sub() disconnected.Set()
        listener.startListening(MySettings.Default.tcphost, MySettings.Default.tcpport)
        Feed.AcceptTcpClient().Close()
        Assert.True(disconnected.Wait(10000))
        Feed.Stop()
    End Sub

    <Fact>
    Public Sub AnErrorIsAppendedWithATimeStampToTheErrorLog()
        Dim errorLog = MySettings.Default.errorlog
        Dim host = MySettings.Default.tcphost
        File.WriteAllText(errorLog, "earlier error" & vbCrLf)
        MySettings.Default("tcphost") = "no address"
        Try
            Call New cPortListener().startListening("no address", MySettings.Default.tcpport)
        Finally
            MySettings.Default("tcphost") = host
        End Try

        Dim lines = File.ReadAllLines(errorLog)
        Assert.Equal("earlier error", lines(0))
        Dim stamp = lines(1).Substring(0, lines(1).IndexOf(": ERROR in PortListener: "))
        Assert.InRange(Date.Parse(stamp), Date.Now.AddMinutes(-1), Date.Now)
    End Sub

End Class
