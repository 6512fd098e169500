' Exposes the four edge attributes of a DrawingML rect element as strings, read from the source on
' each access.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Rectangle
        Inherits Wrapper(Of OpenXmlDrawing.Rectangle)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.Rectangle)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Public ReadOnly Property Bottom As String
            Get
                ' An absent attribute and one present without a value both read as String.Empty,
                ' so callers should test for empty rather than Nothing. Left, Right and Top below
                ' follow the same rule.
                If Source.Bottom Is Nothing OrElse Not Source.Bottom.HasValue Then Return String.Empty
                Return Source.Bottom.Value
            End Get
        End Property

        Public ReadOnly Property Left As String
            Get
                If Source.Left Is Nothing OrElse Not Source.Left.HasValue Then Return String.Empty
                Return Source.Left.Value
            End Get
        End Property

        Public ReadOnly Property Right As String
            Get
                If Source.Right Is Nothing OrElse Not Source.Right.HasValue Then Return String.Empty
                Return Source.Right.Value
            End Get
        End Property

        Public ReadOnly Property Top As String
            Get
                If Source.Top Is Nothing OrElse Not Source.Top.HasValue Then Return String.Empty
                Return Source.Top.Value
            End Get
        End Property
#End Region

    End Class
End Namespace
