Option Explicit On
Option Strict On

Public Class LogUtility

#Region "Log"

    ''' <summary>
    ''' ログにメッセージを出力します.
    ''' </summary>
    Public Shared Sub WriteEntry(source As System.Reflection.MethodBase, comment As String, eventType As System.Diagnostics.TraceEventType)
        ' Prefixes the message as Type.Method, so source must not be Nothing and must have a
        ' DeclaringType.
        My.Application.Log.WriteEntry(String.Format("{0}.{1} : {2}", source.DeclaringType.Name, source.Name, comment), eventType)
    End Sub

    ''' <summary>
    ''' 指定された例外をログに出力します.
    ''' </summary>
    Public Shared Sub WriteException(ex As Exception, eventType As System.Diagnostics.TraceEventType, additionalInfo As String)
        ' ex.ToString is appended after additionalInfo, so the full exception text also appears in
        ' the extra information.
        My.Application.Log.WriteException(ex, eventType, additionalInfo & vbNewLine & ex.ToString)
    End Sub

#End Region

End Class
