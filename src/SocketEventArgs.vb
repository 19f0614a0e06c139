''' <summary>
''' The arguments of cPortListener.evtDataArrived: msg holds one line of the feed.
''' </summary>
Public Class SocketEventArgs
    Inherits EventArgs

    Public msg As String

End Class
