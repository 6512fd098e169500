' Exposes the four crop edges of a DrawingML source rectangle as integers, read from the source on
' each access.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class SourceRectangle
        Inherits Wrapper(Of OpenXmlDrawing.SourceRectangle)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.SourceRectangle)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Public ReadOnly Property Bottom As Int32
            Get
                ' Missing or valueless attributes return 0 because the property is Int32, so an
                ' absent edge and an explicit zero look the same. Values are in thousandths of a
                ' percent, so 25000 crops 25% from that edge; the other edges follow the same
                ' rule.
                If Source.Bottom Is Nothing OrElse Not Source.Bottom.HasValue Then Return Nothing
                Return Source.Bottom.Value
            End Get
        End Property

        Public ReadOnly Property Left As Int32
            Get
                If Source.Left Is Nothing OrElse Not Source.Left.HasValue Then Return Nothing
                Return Source.Left.Value
            End Get
        End Property

        Public ReadOnly Property Right As Int32
            Get
                If Source.Right Is Nothing OrElse Not Source.Right.HasValue Then Return Nothing
                Return Source.Right.Value
            End Get
        End Property

        Public ReadOnly Property Top As Int32
            Get
                If Source.Top Is Nothing OrElse Not Source.Top.HasValue Then Return Nothing
                Return Source.Top.Value
            End Get
        End Property
#End Region

    End Class
End Namespace
