' Wraps My.Application.Log: entries are prefixed as "Type.Method : comment", e.g. "Form1.Load :
' started", and exception entries append ex.ToString() after a line break.
Imports System.Reflection

Public Class LogUtility

    Public Shared Sub WriteEntry(source As MethodBase, comment As String, eventType As TraceEventType)
        My.Application.Log.WriteEntry(String.Format("{0}.{1} : {2}", source.DeclaringType.Name, source.Name, comment), eventType)
    End Sub

    Public Shared Sub WriteException(ex As Exception, eventType As TraceEventType, additionalInfo As String)
        My.Application.Log.WriteException(ex, eventType, additionalInfo + vbCrLf & ex.ToString())
    End Sub

End Class
