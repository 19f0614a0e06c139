Public Class frmMain

    Private WithEvents PortListener As New cPortListener
    Private Status As New cStatus

    Private Sub mnuStartLogging_Click(sender As Object, e As EventArgs) Handles mnuStartLogging.Click
        PortListener.startListening(My.Settings.tcphost, My.Settings.tcpport)
        Status.ShouldBeConnected = True
    End Sub

    Private Sub mnuStopLogging_Click(sender As Object, e As EventArgs) Handles mnuStopLogging.Click
        PortListener.stopListening()
    End Sub

    Private Sub mnuOfflineExport_Click(sender As Object, e As EventArgs) Handles mnuOfflineExport.Click
        Form1.Show()
    End Sub

    ''' <summary>
    ''' Runs on a socket thread, and e is reused for every line, so msg is copied before it is
    ''' handed to the UI thread.
    ''' </summary>
    Private Sub PortListener_evtDataArrived(sender As Object, e As SocketEventArgs) Handles PortListener.evtDataArrived
        Dim line As String = e.msg
        BeginInvoke(New Action(Sub() lstLog.Items.Add(line)))
    End Sub

    Private Sub PortListener_evtDisconnected(sender As Object, e As EventArgs) Handles PortListener.evtDisconnected
        BeginInvoke(New Action(Sub() Status.ShouldBeConnected = False))
    End Sub

End Class
