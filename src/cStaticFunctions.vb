' Appends a timestamped line to the file named by the errorlog setting, and swallows every
' failure.
Imports System.IO


Public Class cStaticFunctions

    Public Shared Sub log(ByVal msg As String)
        Dim logger As StreamWriter = Nothing
        Try
            logger = File.AppendText(My.Settings.Item("errorlog"))
            logger.WriteLine(Now() & ": " & msg)
            logger.Flush()
        Catch ex As Exception
        Finally
            Try
                ' If AppendText failed, logger is still Nothing, so Close throws and the inner
                ' Catch absorbs it.
                logger.Close()
            Catch ex As Exception
            End Try
        End Try

    End Sub


End Class
