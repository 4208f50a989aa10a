' Holds application-wide hooks for error reporting and logging that callers may replace. When no
' exception handler is set, errors appear in a message box: the full text when a debugger is
' attached, otherwise just the message. Log lines are dropped when no appender is set. Failures
' inside either hook are caught here and never reach the caller.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

Public Class GlobalHandlers

    Public Shared Property ExceptionHandler As Action(Of Exception) = Nothing
    Public Shared Property LogAppender As Action(Of String) = Nothing

    Public Shared Sub HandleException(ex As Exception)
        Try
            If ExceptionHandler IsNot Nothing Then
                ExceptionHandler.Invoke(ex)
            ElseIf Debugger.IsAttached Then
                XtraMessageBox.Show(ex.ToString(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                XtraMessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch e As Exception
            ' A failure in the handler itself is reported with a plain MsgBox instead of being
            ' rethrown.
            MsgBox("Error in Global Exception Handler. " & e.ToString)
        End Try
    End Sub

    Public Shared Sub AppendLog(s As String)
        Try
            If LogAppender IsNot Nothing Then
                LogAppender.Invoke(s)
            End If
        Catch e As Exception
            ' Appender failures are visible only while debugging; otherwise they are ignored
            ' without a message.
            If Debugger.IsAttached Then
                MsgBox("Error in Global Log Appender. " & e.ToString)
            End If
        End Try
    End Sub

End Class
