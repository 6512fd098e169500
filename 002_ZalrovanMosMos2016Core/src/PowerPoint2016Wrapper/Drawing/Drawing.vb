' Wraps an Office drawing element and builds its shape tree wrapper once, in the constructor.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Drawing
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Office.Drawing.Drawing)
        Private _shapeTree As ShapeTree
        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office.Drawing.Drawing)
            MyBase.New(document, source)
            ' Built eagerly from source.ShapeTree with no presence check, so the property returns
            ' the same instance every time.
            _shapeTree = New ShapeTree(document, source.ShapeTree)
        End Sub
        Public ReadOnly Property ShapeTree As ShapeTree
            Get
                Return _shapeTree
            End Get
        End Property
    End Class
End Namespace
