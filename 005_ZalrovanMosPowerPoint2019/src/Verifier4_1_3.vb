' Checks that the work presentation has a single slide master with a layout named オリジナル1 that is
' the last-numbered layout and holds title, body and media placeholders placed left to right.
' VerifyInner finds the layout by name and confirms its part number through GetSlideLayoutIndex.
' It then locates each placeholder by its type and compares horizontal offsets and widths read
' from the placeholders' transforms.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Shape = DocumentFormat.OpenXml.Presentation.Shape
Imports SlideMaster = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.SlideMaster

Public Class Verifier4_1_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "オリジナル1"

    ''' <summary>
    ''' Fallback title left edge and width, used only when the title shape has no Transform2D of its
    ''' own; their sum, 3200401, becomes the title's right edge.
    ''' </summary>
    Private Const TitleShapeOffsetX As Long = 252919
    Private Const TitleShapeExtentsX As Long = 2947482


    Protected Overrides Function VerifyInner() As Boolean

        Dim colSlideMasters As IEnumerable(Of SlideMaster) = WorkDocument.SlideMasters

        ' Exactly one slide master is required; zero or several fail.
        If colSlideMasters.Count <> 1 Then Return False

        Dim objSlideMaster As SlideMaster = colSlideMasters.FirstOrDefault()
        Dim colParts As IEnumerable(Of SlideLayoutPart) = objSlideMaster.Source.SlideMasterPart.SlideLayoutParts
        ' Layouts are matched on the exact CommonSlideData name.
        Dim objSlideLayoutPart As SlideLayoutPart = colParts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(MeanTitleText))
        If objSlideLayoutPart Is Nothing Then Return False
        Dim objSlideLayout As SlideLayout = objSlideLayoutPart.SlideLayout
        Dim index As Integer = GetSlideLayoutIndex(objSlideLayout)

        ' The layout's file number must equal the number of layout parts, so with 11 layouts the
        ' named one must be stored as slideLayout11.xml, the highest-numbered part.
        If index <> colParts.Count Then Return False

        'タイトルの合否判定
        Dim objTitleShape As Shape = objSlideLayout.CommonSlideData.ShapeTree.Elements(Of Shape).
            FirstOrDefault(Function(sh) _
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.Title)

        If objTitleShape Is Nothing Then Return False

        'コンテンツの合否判定
        Dim objContentShape As Shape = objSlideLayout.CommonSlideData.ShapeTree.Elements(Of Shape).
            FirstOrDefault(Function(sh) _
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.Body)

        If objContentShape Is Nothing Then Return False
        ' A body placeholder with no orientation attribute passes; only an explicit vertical
        ' orientation fails.
        If objContentShape.Descendants(Of PlaceholderShape).FirstOrDefault.Orientation IsNot Nothing Then
            If objContentShape.Descendants(Of PlaceholderShape).FirstOrDefault.Orientation.Value = DirectionValues.Vertical Then Return False
        End If

        'メディアの合否判定
        Dim objDateShape As Shape = objSlideLayout.CommonSlideData.ShapeTree.Elements(Of Shape).
            FirstOrDefault(Function(sh) _
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso
                               sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.Media)

        If objDateShape Is Nothing Then Return False

        '位置の合否判定
        Dim objTitleTransform As Transform2D = objTitleShape.Descendants(Of Transform2D).FirstOrDefault
        Dim titlePositionX As Long

        ' Example: without a transform, the title's right edge is 252919 + 2947482 = 3200401 EMU,
        ' so the content must start at X of at least 3200401.
        If objTitleTransform Is Nothing Then
            titlePositionX = TitleShapeOffsetX + TitleShapeExtentsX
        Else
            titlePositionX = objTitleShape.Descendants(Of Offset).FirstOrDefault.X.Value + objTitleShape.Descendants(Of Extents).FirstOrDefault.Cx.Value
        End If

        Dim contentPositionX As Long = objContentShape.Descendants(Of Offset).FirstOrDefault.X.Value

        ' Content may touch the title's right edge but not overlap it; equal values pass.
        If contentPositionX < titlePositionX Then Return False

        Dim contentExtentsX As Long = objContentShape.Descendants(Of Offset).FirstOrDefault.X.Value + objContentShape.Descendants(Of Extents).FirstOrDefault.Cx.Value
        Dim datePositionX As Long = objDateShape.Descendants(Of Offset).FirstOrDefault.X.Value

        ' The media placeholder must likewise begin at or to the right of the content's right
        ' edge, so content at 3300000 with width 4000000 needs media X of at least 7300000.
        If datePositionX < contentExtentsX Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Strips the fixed folder prefix and the .xml suffix from the part URI, so
    ''' /ppt/slideLayouts/slideLayout7.xml yields "7", which becomes 7 when converted to Integer on
    ''' return; an empty URI yields 0.
    ''' </summary>
    Private Function GetSlideLayoutIndex(ByVal slideLayout As SlideLayout) As Integer

        Dim uriString As String = slideLayout.SlideLayoutPart.Uri.OriginalString

        If String.IsNullOrEmpty(uriString) Then Return 0

        Return uriString.Replace("/ppt/slideLayouts/slideLayout", "").Replace(".xml", "")

    End Function


End Class
