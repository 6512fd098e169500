' XML-serializable part setting: a number, a caption and its tests.
Imports System.Xml.Serialization

Namespace PartSettings
<Serializable()>
Public Class TestPart
    Public PartNumber As Integer
    Public Caption As String
    Public Tests As New List(Of Test)
End Class
End Namespace
