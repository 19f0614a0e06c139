' Holds flags for the logging state. Setting ShouldBeConnected also sets the database flag and
' toggles frmMain's start and stop menu items, so only one of them is enabled.
Imports System.Windows.Forms

Public Class cStatus

    Private _ShouldBeConnected As Boolean
    Private _WritingData As Boolean
    Private _IsDBConnected As Boolean
    Private _IsListening As Boolean

    Public Property WritingData() As Boolean
        Get
            Return _WritingData
        End Get
        Set(ByVal value As Boolean)
            _WritingData = value
        End Set
    End Property

    Public Property ShouldBeConnected() As Boolean
        Get
            Return _ShouldBeConnected
        End Get
        Set(ByVal value As Boolean)
            _ShouldBeConnected = value
            ' The database flag follows the requested state directly, and nothing else in this
            ' class sets it.
            _IsDBConnected = value
            If value = True Then
                frmMain.mnuStartLogging.Enabled = False
                frmMain.mnuStopLogging.Enabled = True
            Else
                frmMain.mnuStartLogging.Enabled = True
                frmMain.mnuStopLogging.Enabled = False
            End If
        End Set
    End Property

End Class
