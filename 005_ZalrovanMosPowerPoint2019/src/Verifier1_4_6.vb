Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports System.IO.Packaging
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
''' Checks the first-level picture bullet and indents of the content placeholder in the layout named
''' MeanSlideLayoutName against the answer file.
''' </summary>
Public Class Verifier1_4_6
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' Grades a learner's presentation by comparing the "Content Placeholder 2" shape in one named
    ''' slide layout with the same shape in the answer file. VerifyInner finds the layout in each
    ''' document through GetSlideLayout, then compares the level 1 indent and left margin. It then
    ''' requires a picture bullet whose relationship id equals the answer's, and resolves that id to
    ''' image parts with GetSlideLayoutImagePart to compare their byte lengths. Each check returns
    ''' False as soon as it fails, so later checks run only after earlier ones pass, and levels 2 to
    ''' 5 must be absent for True.
    ''' </summary>
    Private Shared ReadOnly MeanImageSizes As List(Of Long) = New List(Of Long) From {96551}
    Private Const MeanChar As String = "u"
    Private Const MeanTypeface As String = "Wingdings"
    Private Const MeanSlideLayoutName As String = "タイトルとコンテンツ"


    ''' <summary>
    ''' Returns True only when every check below passes.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        'スライドマスターがあることを確認
        If Me.WorkDocument.SlideMasters.Count = 0 Then
            Return False
        End If
        ' GetSlideLayout returns Nothing unless there is exactly one slide master, so a file with
        ' a second master fails.
        Dim targetSlideLayout As SlideLayout = Me.GetSlideLayout(Me.WorkDocument.SlideMasters, MeanSlideLayoutName)
        If targetSlideLayout Is Nothing Then Return False
        'answerドキュメントのレイアウトを参照
        Dim answerSlideLayout As SlideLayout = Me.GetSlideLayout(Me.AnswerDocument.SlideMasters, MeanSlideLayoutName)

        'コンテンツのプレースホルダーを取得
        Dim targetPicture As DocumentFormat.OpenXml.Presentation.Shape = targetSlideLayout.CommonSlideData.ShapeTree.Descendants(Of DocumentFormat.OpenXml.Presentation.Shape).FirstOrDefault(Function(p) p.NonVisualShapeProperties IsNot Nothing AndAlso p.NonVisualShapeProperties.NonVisualDrawingProperties IsNot Nothing AndAlso p.NonVisualShapeProperties.NonVisualDrawingProperties.Name.Value.Equals("Content Placeholder 2"))
        ' Both layouts look up the shape by its exact drawing name, and FirstOrDefault takes the
        ' first match in document order.
        Dim answerPicture As DocumentFormat.OpenXml.Presentation.Shape = answerSlideLayout.CommonSlideData.ShapeTree.Descendants(Of DocumentFormat.OpenXml.Presentation.Shape).FirstOrDefault(Function(p) p.NonVisualShapeProperties IsNot Nothing AndAlso p.NonVisualShapeProperties.NonVisualDrawingProperties IsNot Nothing AndAlso p.NonVisualShapeProperties.NonVisualDrawingProperties.Name.Value.Equals("Content Placeholder 2"))

        '●箇条書きのインデントと図箇条書きの確認

        Dim targetShapeListStyle As ListStyle = targetPicture.TextBody.ListStyle
        ' The list style is read from the shape's own text body, so values the shape would inherit
        ' from the master are not seen here.
        Dim answerShapeListStyle As ListStyle = answerPicture.TextBody.ListStyle

        ' The learner's file must define level 1 properties, since every later comparison reads
        ' them.
        If targetShapeListStyle.Level1ParagraphProperties Is Nothing Then Return False
        'インデントと左余白を許容誤差1800で比較
        If targetShapeListStyle.Level1ParagraphProperties.Indent IsNot Nothing Then
            ' Indent is compared only when the learner set it, so an absent attribute passes; 1800
            ' is passed as the tolerance.
            If Not Me.IsSameVal_OpenXmlSimpleType(targetShapeListStyle.Level1ParagraphProperties.Indent,
                answerShapeListStyle.Level1ParagraphProperties.Indent, 1800) Then Return False
        End If
        ' Left margin follows the same rule: it is skipped when absent and compared with tolerance
        ' 1800 when present.
        If targetShapeListStyle.Level1ParagraphProperties.LeftMargin IsNot Nothing Then
            If Not Me.IsSameVal_OpenXmlSimpleType(targetShapeListStyle.Level1ParagraphProperties.LeftMargin,
                answerShapeListStyle.Level1ParagraphProperties.LeftMargin, 1800) Then Return False
        End If

        '図の箇条書きチェック
        Dim targetBuClassWingding As BulletFontText = targetShapeListStyle.Level1ParagraphProperties.Elements(Of BulletFontText).FirstOrDefault
        Dim targetPictureBullet As PictureBullet = targetShapeListStyle.Level1ParagraphProperties.Elements(Of PictureBullet).FirstOrDefault
        ' Only the first picture bullet element under level 1 is considered in each file.
        Dim answerPictureBullet As PictureBullet = answerShapeListStyle.Level1ParagraphProperties.Elements(Of PictureBullet).FirstOrDefault

        If targetPictureBullet Is Nothing Then
            Return False
        End If
        ' A picture bullet without a blip has no image reference to compare.
        If targetPictureBullet.Blip Is Nothing Then Return False
        ' The relationship ids must match exactly. The answer's image part is also looked up with
        ' the learner's id, so both files need the image under the same id.
        If Not Me.IsSameVal_OpenXmlSimpleType(targetPictureBullet.Blip.Embed,
            answerPictureBullet.Blip.Embed) Then
            Return False
        End If

        'スライドレイアウトの画像と一致するかを判定
        Dim targetSlideLayoutPart As ZipPackagePart = Me.GetSlideLayoutImagePart(targetSlideLayout, targetPictureBullet.Blip.Embed)
        ' Nothing here means that no related part carries the bullet's id, or that the part could
        ' not be read as a ZipPackagePart.
        If targetSlideLayoutPart Is Nothing Then
            Return False
        End If
        ' The learner's id is reused for the answer layout, which works because the ids were
        ' required to be equal above.
        Dim answerSlideLayoutPart As ZipPackagePart = Me.GetSlideLayoutImagePart(answerSlideLayout, targetPictureBullet.Blip.Embed)

        'スライドレイアウト内の図
        Dim targetSLPImageSize As Int64
        ' The image is judged by stream length alone, so a different image of exactly the same
        ' byte size also passes.
        Using targetStream As System.IO.Stream = targetSlideLayoutPart.GetStream()
            targetSLPImageSize = targetStream.Length()
        End Using
        'Answerの図の値を比較
        Dim answerSLPImageSize As Int64
        Using answerStream As System.IO.Stream = answerSlideLayoutPart.GetStream()
            answerSLPImageSize = answerStream.Length()
        End Using

        ' Equal lengths are the only image test; for example, 20480 against 20481 bytes fails.
        If Not targetSLPImageSize.Equals(answerSLPImageSize) Then
            Return False
        End If
        '箇条書きの余分な要素が除外されているかの判定
        If targetShapeListStyle.Level2ParagraphProperties IsNot Nothing Then
            ' Any level 2 to 5 definition left in the list style fails the check; levels 6 to 9
            ' are not examined.
            Return False
        End If
        If targetShapeListStyle.Level3ParagraphProperties IsNot Nothing Then
            Return False
        End If
        If targetShapeListStyle.Level4ParagraphProperties IsNot Nothing Then
            Return False
        End If
        If targetShapeListStyle.Level5ParagraphProperties IsNot Nothing Then
            Return False
        End If

        ' Reached only after the placeholder, indents, bullet image and removed levels all
        ' matched.
        Return True

    End Function

    ''' <summary>
    ''' Returns Nothing when the master count is not exactly one. The layout name must match
    ''' exactly, with ordinal Equals.
    ''' </summary>
    Private Function GetSlideLayout(TargetslideMasters As PowerPoint2016Wrapper.Presentation.SlideMasters, SlideLayoutName As String) As SlideLayout


        ' Exactly one master is required, so the layout search has a single master to look in.
        Dim targetSlideMaster As PowerPoint2016Wrapper.Presentation.SlideMaster
        Dim targetSlideLayout As SlideLayout

        '１つのスライドマスターがあるかを検証する
        If TargetslideMasters.Count <> 1 Then
            Return Nothing
        End If

        ' Layouts are searched only among this master's layout parts, by the CommonSlideData name,
        ' and the ?. turns a missing match into Nothing.
        targetSlideMaster = TargetslideMasters.FirstOrDefault
        Dim targetSlideLayoutParts As IEnumerable(Of SlideLayoutPart) = targetSlideMaster.Source.SlideMasterPart.SlideLayoutParts
        '指定したスライドマスター内のスライドレイアウトから指定した名前を持つスライドレイアウトを取得する
        targetSlideLayout = targetSlideLayoutParts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(SlideLayoutName))?.SlideLayout
        Return targetSlideLayout
    End Function

    ''' <summary>
    ''' Returns the package part of the image related under the given id, or Nothing if no related
    ''' part has that id.
    ''' </summary>
    Private Function GetSlideLayoutImagePart(ByVal slideLayout As SlideLayout, ByVal TargetRelationshipId As String) As ZipPackagePart

        '対象のRelationshipIDのパートを取得する
        For Each pair As IdPartPair In slideLayout.SlideLayoutPart.Parts
            ' The comparison is ordinal and case-sensitive, and a Nothing id matches no
            ' relationship id.
            If String.Equals(TargetRelationshipId, pair.RelationshipId) Then
                ' CType throws if the part under this id is not an ImagePart.
                Dim part As ImagePart = CType(pair.OpenXmlPart, ImagePart)

                ' 非公開プロパティ PackagePart からパッケージのパートを取得します。
                Dim property_ As System.Reflection.PropertyInfo = part.GetType().GetProperty("PackagePart", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
                ' GetProperty returns Nothing when the runtime type has no non-public instance
                ' property of that name, and the loop then moves on.
                If property_ IsNot Nothing Then
                    Dim fullPath As Object = property_.GetValue(part)
                    ' Only a ZipPackagePart is returned; any other value falls through to the next
                    ' relationship.
                    If fullPath IsNot Nothing AndAlso TypeOf fullPath Is ZipPackagePart Then
                        Return CType(fullPath, ZipPackagePart)
                    End If
                End If
            End If
        Next

        ' Reached when no relationship matched or no matched part yielded a ZipPackagePart.
        Return Nothing
    End Function

End Class
