' Checks a slide layout named MeanTitleText under the work document's single slide master. The
' layout must be the highest-numbered layout part, and it must contain title, body and media
' placeholders. The body must not be vertical, and the three placeholders must run left to right
' without overlapping: title, then body, then media. GetSlideLayoutIndex supplies the layout's
' number from its part file name, and any failed check returns False at once.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_1_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "オリジナル1"
    Private Const TitleShapeOffsetX As Long = 252919
    Private Const TitleShapeExtentsX As Long = 2947482

    Protected Overrides Function VerifyInner() As Boolean

        Dim slideMasters = WorkDocument.SlideMasters
        If Not slideMasters.Count = 1 Then Return False
        Dim slideMaster = slideMasters.FirstOrDefault

        '作成されたスライドレイアウトを取得
        Dim slideLayouts = slideMaster.Source.SlideMasterPart.SlideLayoutParts
        Dim slideLayoutPart = slideLayouts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name IsNot Nothing AndAlso MeanTitleText.Equals(sp.SlideLayout.CommonSlideData.Name.Value))
        If slideLayoutPart Is Nothing Then Return False
        Dim slideLayout = slideLayoutPart.SlideLayout
        Dim slideLayoutIndex = GetSlideLayoutIndex(slideLayout)
        ' The index equals the layout count only for the last-numbered file, for example
        ' slideLayout12.xml among 12 layout parts.
        If Not slideLayoutIndex = slideLayouts.Count Then Return False


        'タイトルプレースホルダーチェック
        Dim titleShape = slideLayout.CommonSlideData.ShapeTree.Elements(Of Shape).
            FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.Title)
        ' Placeholder shapes are matched by the type of the first PlaceholderShape among their
        ' descendants, and the first matching shape in the tree is used.
        If titleShape Is Nothing Then Return False

        '本文プレースホルダチェック（縦書きかどうか）
        Dim bodyShape = slideLayout.CommonSlideData.ShapeTree.Elements(Of Shape).
            FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.Body)
        If bodyShape Is Nothing Then Return False
        ' Only an explicit Vertical orientation fails; a body placeholder with no orientation
        ' attribute is accepted.
        If Not bodyShape.Descendants(Of PlaceholderShape).FirstOrDefault.Orientation Is Nothing _
            AndAlso bodyShape.Descendants(Of PlaceholderShape).FirstOrDefault.Orientation.Value =
            DirectionValues.Vertical Then
            Return False
        End If

        'メディアプレースホルダチェック
        Dim mediaShape = slideLayout.CommonSlideData.ShapeTree.Elements(Of Shape).FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape).FirstOrDefault IsNot Nothing AndAlso sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type IsNot Nothing AndAlso sh.Descendants(Of PlaceholderShape).FirstOrDefault.Type.Value = PlaceholderValues.Media)
        If mediaShape Is Nothing Then Return False

        'タイトルプレースホルダーの右端位置
        Dim compareTitleShapeOffsetX As Long
        If titleShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Transform2D).FirstOrDefault Is Nothing Then
            ' When the title has no Transform2D of its own, its right edge falls back to these
            ' constants: 252919 + 2947482 = 3200401.
            compareTitleShapeOffsetX = TitleShapeOffsetX + TitleShapeExtentsX
        Else
            compareTitleShapeOffsetX = titleShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Offset).FirstOrDefault.X.Value +
                titleShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Extents).FirstOrDefault.Cx.Value
        End If

        '本文プレースホルダーがタイトルの右側にあるかチェック
        Dim compareBodyShapeOffsetX = bodyShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Offset).FirstOrDefault.X.Value
        ' Edges may touch: a body that starts exactly at the title's right edge passes, and one
        ' that starts one unit to the left fails.
        If compareBodyShapeOffsetX < compareTitleShapeOffsetX Then Return False

        'メディアプレースホルダーが本文の右側にあるかチェック
        Dim bodyShapeRightOffsetX = bodyShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Offset).FirstOrDefault.X.Value +
            bodyShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Extents).FirstOrDefault.Cx.Value
        Dim mediaShapeLeftOffsetX = mediaShape.Descendants(Of DocumentFormat.OpenXml.Drawing.Offset).FirstOrDefault.X.Value

        ' The same rule applies to the media placeholder against the body's right edge (X + Cx),
        ' which fixes the order as title, body, media.
        If mediaShapeLeftOffsetX < bodyShapeRightOffsetX Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Reads the number from the part URI by stripping the fixed path prefix and the .xml suffix,
    ''' so /ppt/slideLayouts/slideLayout3.xml gives 3. An empty URI string gives 0.
    ''' </summary>
    Private Function GetSlideLayoutIndex(slideLayout As SlideLayout) As Integer
        Dim layoutFileName = slideLayout.SlideLayoutPart.Uri.OriginalString
        If String.IsNullOrEmpty(layoutFileName) Then Return 0
        Return CInt(layoutFileName.Replace("/ppt/slideLayouts/slideLayout", "").Replace(".xml", ""))

    End Function

End Class
