' Strips leading and trailing runs of CR and LF; TrimSpaceAndEndNewLine then also trims white
' space at both ends.
Imports System.Text.RegularExpressions

Public Class StringUtility

    Public Shared Function TrimEndNewLine(source As String) As String
        source = Regex.Replace(source, "[\r\n]+$", "")
        source = Regex.Replace(source, "^[\r\n]+", "")
        Return source
    End Function

    Public Shared Function TrimSpaceAndEndNewLine(source As String) As String
        Return TrimEndNewLine(source).Trim()
    End Function

End Class
