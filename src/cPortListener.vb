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
    ' The unfinished last line of the previous read, and the bytes of a character that a read cut.
    Private m_rest As String = ""
    Private m_decoder As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()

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
    ''' completes. Setup errors are logged, not raised; a failed connect is logged and raises
    ''' evtDisconnected.
    ''' </summary>
    Public Sub startListening(ByVal host As String, ByVal port As Integer)
        Try
            m_socClient = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Dim ipAddr As IPAddress = IPAddress.Parse(host)
            Dim remoteEP As New IPEndPoint(ipAddr, port)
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
            m_socClient.EndConnect(p)
            m_socClient.BeginReceive(receivebuffer, 0, 512, SocketFlags.None, New AsyncCallback(AddressOf OnDataReceived), m_socClient)
            Dim eventargs As New System.EventArgs
            RaiseEvent evtConnected(Me, eventargs)

        Catch ex As Exception
            cStaticFunctions.log("ERROR in PortListener: " & ex.Message)
            closeconnections()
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
            ' A last line that did not end with LF is raised before the disconnect.
            If m_rest <> "" Then RaiseEvent evtDataArrived(Me, New SocketEventArgs With {.msg = Trim(m_rest)})
        Catch ex As Exception
        End Try
        m_rest = ""
        m_decoder.Reset()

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
                Dim chars(512) As Char
                Dim receiveString As String = New String(chars, 0, m_decoder.GetChars(receivebuffer, 0, byteCount, chars, 0))
                System.Array.Clear(receivebuffer, 0, 512)
                ' One instance is reused for every line, so handlers must copy msg rather than
                ' keep the object.
                Dim eventargs As New SocketEventArgs
                Try
                    ' The unfinished line of the previous read goes first.
                    receiveString = m_rest & receiveString
                    ' Splits on LF only, so a CR stays in the line. The text after the last LF is
                    ' an unfinished line: it is kept and joined to the next read.
                    Dim arrRec As String() = receiveString.Split(vbLf)
                    m_rest = arrRec(arrRec.Length - 1)
                    ReDim Preserve arrRec(arrRec.Length - 2)
                    For Each rec As String In arrRec
                        eventargs.msg = Trim(rec)
                        RaiseEvent evtDataArrived(Me, eventargs)
                    Next
                Catch ex As Exception
                End Try
                Try
                    ' The next receive is started only after this batch is raised, so batches are
                    ' raised one at a time and in order.
                    m_socClient.BeginReceive(receivebuffer, 0, 512, SocketFlags.None, New AsyncCallback(AddressOf OnDataReceived), m_socClient)
                Catch ex As Exception
                    closeconnections()
                End Try
            End If
        Catch ex As Exception
            cStaticFunctions.log("ERROR in PortListener: " & ex.Message)
        End Try
    End Sub

End Class
