Imports LMMS202502.SocketEventArgs
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class cPortListener

    Private m_socClient As Socket
    ''' <summary>
    ''' The array holds 513 bytes (indices 0 to 512), but every receive and clear uses only the
    ''' first 512.
    ''' </summary>
    Private receivebuffer(512) As Byte

    Public Delegate Sub EventHandlerDefaultMessage(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub EventHandlerMessage(ByVal sender As Object, ByVal e As SocketEventArgs)

    Public Event evtDataArrived As EventHandlerMessage
    Public Event evtConnected As EventHandlerDefaultMessage
    Public Event evtDisconnected As EventHandlerDefaultMessage


    Public Sub sendSomething()
        Try
            Dim rec(512) As Byte
            m_socClient.Send(rec, 512, SocketFlags.None)
        Catch ex As Exception
        End Try
    End Sub

    Public Function isConnected() As Boolean
        Dim tMain As Thread = Nothing
        Try
            tMain = New Thread(AddressOf sendSomething)
            tMain.Start()
            If m_socClient.Connected Then
                Return True
            Else
                Return False
            End If
        Catch
            Return False
        Finally
            tMain.Abort()
        End Try

    End Function

    ''' <summary>
    ''' The connect runs asynchronously, and OnConnected runs on a pool thread when the attempt
    ''' completes. Setup errors are logged, not raised.
    ''' </summary>
    Public Sub startListening(ByVal host As String, ByVal port As Integer)
        Try
            m_socClient = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Dim ipAddr As IPAddress = IPAddress.Parse(My.Settings.tcphost)
            Dim remoteEP As New IPEndPoint(ipAddr.Address, port)
            m_socClient.BeginConnect(remoteEP, New AsyncCallback(AddressOf OnConnected), Nothing)
        Catch ex As Exception
            cStaticFunctions.log("ERROR in PortListener: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The receive loop starts before evtConnected is raised, so handlers run on a socket thread,
    ''' not on the UI thread.
    ''' </summary>
    Public Sub OnConnected(ByVal p As IAsyncResult)
        Try
            m_socClient.BeginReceive(receivebuffer, 0, 512, SocketFlags.None, New AsyncCallback(AddressOf OnDataReceived), m_socClient)
            Dim eventargs As New System.EventArgs
            RaiseEvent evtConnected(Me, eventargs)

        Catch ex As Exception
        End Try
    End Sub

    Public Sub stopListening()
        closeconnections()
    End Sub

    ''' <summary>
    ''' Each step has its own Try, so a failure on an already closed socket does not skip the later
    ''' steps, and evtDisconnected is still raised.
    ''' </summary>
    Private Sub closeconnections()
        Try
            m_socClient.EndReceive(Nothing)
        Catch ex As Exception
        End Try

        Try
            m_socClient.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try

        Try
            m_socClient.Close()
        Catch ex As Exception
        End Try

        Try
            Dim eventargs As New System.EventArgs
            RaiseEvent evtDisconnected(Me, eventargs)
        Catch ex As Exception
        End Try

    End Sub

    Public Sub OnDataReceived(ByVal p As IAsyncResult)
        Try
            If m_socClient.Connected Then
                Dim byteCount As Integer
                Try
                    byteCount = m_socClient.EndReceive(p)
                Catch ex As Exception
                End Try
                ' Zero means the peer closed the connection. A failed EndReceive also leaves
                ' byteCount at 0 and lands here.
                If byteCount = 0 Then
                    closeconnections()
                    Exit Sub
                End If
                Dim receiveString As String = System.Text.Encoding.UTF8.GetString(receivebuffer, 0, receivebuffer.Length)
                System.Array.Clear(receivebuffer, 0, 512)
                Try
                    ' The next receive is started before this batch is raised, so a slow handler
                    ' does not hold up reading.
                    Dim m As IAsyncResult = m_socClient.BeginReceive(receivebuffer, 0, 512, SocketFlags.None, New AsyncCallback(AddressOf OnDataReceived), m_socClient)
                Catch ex As Exception
                    closeconnections()
                End Try
                ' One instance is reused for every line, so handlers must copy msg rather than
                ' keep the object.
                Dim eventargs As New SocketEventArgs
                Try
                    ' Keeps the first byteCount characters. For example, 20 ASCII bytes keep 20
                    ' characters and drop the zeros left by the clear.
                    receiveString = Trim(Mid(receiveString, 1, byteCount))
                    ' Splits on LF only, so a CR stays in the line. A trailing LF yields a final
                    ' empty line that is still raised.
                    Dim arrRec As String() = receiveString.Split(vbLf)
                    For Each rec As String In arrRec
                        eventargs.msg = rec
                        RaiseEvent evtDataArrived(Me, eventargs)
                    Next
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            cStaticFunctions.log("ERROR in PortListener: " & ex.Message)
        End Try
    End Sub

End Class
