' Wraps a diagram-drawing shape tree and exposes its shapes as a list built once in the
' constructor.
Imports DocumentFormat.OpenXml.Packaging
Imports Dsp = DocumentFormat.OpenXml.Office.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class ShapeTree
        Inherits Wrapper(Of Dsp.ShapeTree)

        Public Sub New(ByVal document As PresentationDocument, source As Dsp.ShapeTree)
            MyBase.New(document, source)

            ' Runs after the base constructor, so Document is available for the shape wrappers
            ' that Initialize creates.
            Initialize(Source)
        End Sub

#Region "Fields"
        Private _shapes As IEnumerable(Of OpenXml.Office.Drawing.Shape)
#End Region

#Region "Properties"
        Public ReadOnly Property Shapes As IEnumerable(Of OpenXml.Office.Drawing.Shape)
            Get
                Return _shapes
            End Get
        End Property

        Private Sub Initialize(source As Dsp.ShapeTree)
            Dim shapeList = New List(Of OpenXml.Office.Drawing.Shape)

            ' Only direct Shape children are taken; child elements of any other type under the
            ' tree are skipped.
            For Each x In source.Elements(Of Dsp.Shape)
                shapeList.Add(New OpenXml.Office.Drawing.Shape(Document, x))
            Next

            _shapes = shapeList
        End Sub
#End Region

    End Class
End Namespace
