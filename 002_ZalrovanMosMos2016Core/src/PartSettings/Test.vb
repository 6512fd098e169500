' One test id, an XML-serializable entry in a TestPart's Tests list.
Imports System.Xml.Serialization

Namespace PartSettings
<Serializable()>
Public Class Test
    Public Id As Integer
End Class
End Namespace
