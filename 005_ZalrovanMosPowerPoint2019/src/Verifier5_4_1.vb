' Checks that the work presentation has exactly one slide master, and that this master holds a
' layout with the expected name, stored as slide layout part 7. That layout's title placeholder
' must use a 48-point level-1 default size, and the layout must carry picture and table
' placeholders. The layout's shapes are found by the type of their first placeholder element, and
' the table placeholder must start to the right of the picture placeholder's right edge. Each
' check returns False at once, so the first rule that fails ends the verification.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports A = DocumentFormat.OpenXml.Drawing

Public Class Verifier5_4_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "写真リスト"
    Private Const permissionOffsetX As Integer = 1
    Private Const permissionOffsetY As Integer = 2084833
    Private Const permissionExtentsCx As Integer = 12191999
    Private Const permissionExtentsCy As Integer = 4385871

    Protected Overrides Function VerifyInner() As Boolean

        Dim slideMasterCollection = WorkDocument.SlideMasters
        If slideMasterCollection.Count <> 1 Then Return False

        Dim slideMaster = slideMasterCollection.FirstOrDefault

        '設問の指示どおりの設定をもつスライドレイアウトの抽出
        Dim workSlideLayout = slideMaster.Source.SlideMasterPart.SlideLayoutParts _
            .FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(MeanTitleText))?.SlideLayout
        ' The layout is matched by its CommonSlideData name against MeanTitleText, so Nothing here
        ' means no layout of the single master carries that name.
        If workSlideLayout Is Nothing Then Return False
        Dim slideLayoutIndex = GetSlideLayoutIndex(workSlideLayout)
        ' GetSlideLayoutIndex reads the number from the part file name, so the named layout must
        ' be stored as slideLayout7.xml; a correctly named layout in any other part fails.
        If slideLayoutIndex <> 7 Then Return False

        'タイトル設定確認
        Dim workTitleShape = workSlideLayout.CommonSlideData.ShapeTree.Elements(Of Shape) _
            .FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape)().FirstOrDefault IsNot Nothing _
             AndAlso sh.Descendants(Of PlaceholderShape)().FirstOrDefault.Type.Value = PlaceholderValues.Title)
        ' Shapes are tested only by their first PlaceholderShape descendant: a shape with none is
        ' skipped, and the first shape whose placeholder type is Title is used.
        If workTitleShape Is Nothing Then Return False
        Dim workTitleParaP = workTitleShape.TextBody.ListStyle.Level1ParagraphProperties
        Dim workTitleDefRunP = workTitleParaP.Descendants(Of A.DefaultRunProperties)().FirstOrDefault()
        If workTitleDefRunP Is Nothing OrElse workTitleDefRunP.FontSize Is Nothing Then Return False
        ' Font sizes are stored in hundredths of a point, so 4800 means 48 pt; only the size in
        ' the placeholder's own level-1 list style is read, not sizes set on runs in its text.
        If Not workTitleDefRunP.FontSize.Value = 4800 Then Return False

        '画像設定確認
        Dim workPictureShape = workSlideLayout.CommonSlideData.ShapeTree.Elements(Of Shape) _
            .FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape)().FirstOrDefault IsNot Nothing _
             AndAlso sh.Descendants(Of PlaceholderShape)().FirstOrDefault.Type.Value = PlaceholderValues.Picture)
        If workPictureShape Is Nothing Then Return False

        'テキスト設定確認
        Dim workBodyShape = workSlideLayout.CommonSlideData.ShapeTree.Elements(Of Shape) _
            .FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape)().FirstOrDefault IsNot Nothing _
             AndAlso sh.Descendants(Of PlaceholderShape)().FirstOrDefault.Type.Value = PlaceholderValues.Table)
        ' The body shape sought here is the placeholder whose type is Table.
        If workBodyShape Is Nothing Then Return False

        'ピクチャ位置とテキスト位置の重なり防止確認
        ' 画像の右下座標X
        Dim workPictureShapePointOFFSRX = _
          workPictureShape.Descendants(Of A.Offset)().FirstOrDefault().X.Value + _
          workPictureShape.Descendants(Of A.Extents)().FirstOrDefault().Cx.Value
        'テキストの左上座標X
        Dim workBodyShapePointOFFSX = _
          workBodyShape.Descendants(Of A.Offset)().FirstOrDefault().X.Value
        'テキストの左上座標Xが画像エリア内ならエラー
        If workBodyShapePointOFFSX < workPictureShapePointOFFSRX Then Return False


        ' This second overlap test reads ShapeProperties.Transform2D directly, while the first
        ' used the first Offset and Extents found anywhere in the shape, and it compares strictly.
        ' Example: a picture at X 1,000,000 with Cx 4,000,000 has its right edge at 5,000,000; a
        ' body at X 5,000,000 passes the first test but fails here, while 5,000,001 passes both.
        If workPictureShape.ShapeProperties Is Nothing Then Return False
        Dim workPictureXfrm = workPictureShape.ShapeProperties.Transform2D
        If workPictureXfrm Is Nothing Then Return False
        If workBodyShape.ShapeProperties Is Nothing Then Return False
        Dim workBodyXfrm = workBodyShape.ShapeProperties.Transform2D
        If workBodyXfrm Is Nothing Then Return False

        'テキスト位置と画像位置の重なりがないことの確認
        ' テキスト位置が、画像の右辺座標Xより右なら OK
        If Not (workPictureXfrm.Offset.X.Value + workPictureXfrm.Extents.Cx.Value < workBodyXfrm.Offset.X.Value) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Derives the layout's number by stripping the folder prefix and the .xml suffix from its part
    ''' URI, so /ppt/slideLayouts/slideLayout7.xml gives 7; an empty URI yields 0, which the check
    ''' in VerifyInner rejects.
    ''' </summary>
    Private Function GetSlideLayoutIndex(slideLayout As DocumentFormat.OpenXml.Presentation.SlideLayout) As Integer
        Dim partUriString = slideLayout.SlideLayoutPart.Uri.OriginalString

        If String.IsNullOrEmpty(partUriString) Then
            Return 0
        End If

        Return CInt(partUriString.Replace("/ppt/slideLayouts/slideLayout", "").Replace(".xml", ""))
    End Function
End Class
