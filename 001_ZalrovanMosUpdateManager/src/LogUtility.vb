Imports System.Reflection

Public Class LogUtility
    Public Shared Sub WriteEntry(source As MethodBase, comment As String, eventType As TraceEventType)
        ' Prefixes the text with the declaring type and member, e.g. "Main.Run : message".
        My.Application.Log.WriteEntry(String.Format("{0}.{1} : {2}", source.DeclaringType.Name, source.Name, comment), eventType)
    End Sub

    Public Shared Sub WriteException(ex As Exception, eventType As TraceEventType, additionalInfo As String)
        ' The logged text is the caller's note, a line break, then the full exception text.
        My.Application.Log.WriteException(ex, eventType, additionalInfo & vbCrLf & ex.ToString)
    End Sub
End Class
