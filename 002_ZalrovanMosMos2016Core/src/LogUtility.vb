Option Explicit On
Option Strict On

Public Class LogUtility

#Region "Log"

    ''' <summary>
    ''' One log for every thread: My.Application is one object per thread, and each one's Log opens the
    ''' log file for itself, so under Mono a second thread's write failed on the file already open. Main.Run
    ''' sets this one up, whichever thread writes first.
    ''' </summary>
    Friend Shared ReadOnly Property Log As Microsoft.VisualBasic.Logging.Log = My.Application.Log

    ''' <summary>
    ''' ログにメッセージを出力します.
    ''' </summary>
    Public Shared Sub WriteEntry(source As System.Reflection.MethodBase, comment As String, eventType As System.Diagnostics.TraceEventType)
        ' Prefixes the message as Type.Method, so source must not be Nothing and must have a
        ' DeclaringType.
        Log.WriteEntry(String.Format("{0}.{1} : {2}", source.DeclaringType.Name, source.Name, comment), eventType)
    End Sub

    ''' <summary>
    ''' 指定された例外をログに出力します.
    ''' </summary>
    Public Shared Sub WriteException(ex As Exception, eventType As System.Diagnostics.TraceEventType, additionalInfo As String)
        ' ex.ToString is appended after additionalInfo, so the full exception text also appears in
        ' the extra information.
        Log.WriteException(ex, eventType, additionalInfo & vbNewLine & ex.ToString)
    End Sub

#End Region

End Class
