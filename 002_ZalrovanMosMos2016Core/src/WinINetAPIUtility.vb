' Declares wininet's InternetGetConnectedState, which reports whether a connection exists and
' fills lpdwFlags.
Imports System.Runtime.InteropServices

Public Class WinINetAPIUtility

    'インターネット接続状況の取得
    <DllImport("wininet.dll")> _
    Public Shared Function InternetGetConnectedState(ByRef lpdwFlags As Int32, ByVal dwReserved As Int32) As Boolean
    End Function

End Class
