' Checks that the slide whose centered title reads MeanCenteredTitleText anchors that title in the
' middle and gives the title run a specific outer shadow. VerifyInner goes from slide to
' centered-title placeholder, body properties, first paragraph, matching run, effect list and
' outer shadow. It returns False at the first missing element or differing attribute.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports PlaceholderValues = DocumentFormat.OpenXml.Presentation.PlaceholderValues
Imports TextAnchoringTypeValues = DocumentFormat.OpenXml.Drawing.TextAnchoringTypeValues
Imports RectangleAlignmentValues = DocumentFormat.OpenXml.Drawing.RectangleAlignmentValues

Public Class Verifier3_1_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' スライドインデックス。
    ''' </summary>
    Private Const SlideIndex As Integer = 0

    ''' <summary>
    ''' スライドタイトル。
    ''' </summary>
    Private Const MeanCenteredTitleText As String = "魅惑の香港"

    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ''対象スライドを取得
        Dim workSlide As Slide = WorkDocument.Slides.GetByCenteredTitle(MeanCenteredTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        ''タイトルプレースホルダーを取得
        Dim titlePlaceholder As Shape = workSlide.ShapeTree.FirstOrDefault(Function(sp) sp.PlaceHolderType = PlaceholderValues.CenteredTitle)
        If titlePlaceholder Is Nothing Then
            Return False
        End If

        ''タイトルプレースホルダーのアンカーの設定
        If titlePlaceholder.TextBody.BodyProperties.Anchor <> TextAnchoringTypeValues.Center Then
            Return False
        End If

        ''段落を取得
        Dim paragraph As Paragraph = titlePlaceholder.TextBody.Paragraphs(SlideIndex)

        ''テキストのEffectListを取得
        Dim titleRun As Run = paragraph.Runs.Where(Function(r) MeanCenteredTitleText.Equals(r.Text.InnetText)).FirstOrDefault
        ' The run must sit in the paragraph at index SlideIndex, which is 0, and its text must
        ' equal the title exactly. A title split across several runs therefore matches none of
        ' them.
        If titleRun Is Nothing Then
            Return False
        End If

        Dim titleRunProperties As RunProperties = titleRun.RunProperties
        If titleRunProperties.EffectList Is Nothing Then
            Return False
        End If

        Dim effectList As EffectList = titleRunProperties.EffectList

        If effectList.OuterShadow Is Nothing Then
            Return False
        End If

        Dim outerShadow As OuterShadow = effectList.OuterShadow

        ' Every shadow attribute is compared exactly, with no tolerance: top-left alignment, blur
        ' radius 38100, direction 2700000 and distance 38100.
        If outerShadow.Alignment <> RectangleAlignmentValues.TopLeft Then
            Return False
        End If

        If outerShadow.BlurRadius <> 38100 Then
            Return False
        End If

        If outerShadow.Direction <> 2700000 Then
            Return False
        End If

        If outerShadow.Distance <> 38100 Then
            Return False
        End If

        ' The colour must be given as an RGB hex value; a shadow coloured any other way has no
        ' RgbColorModelHex and fails here.
        If outerShadow.RgbColorModelHex Is Nothing Then
            Return False
        End If

        If outerShadow.RgbColorModelHex.Value <> "000000" Then
            Return False
        End If

        ' The alpha element must be present and equal 43137 exactly.
        If outerShadow.RgbColorModelHex.Alpha Is Nothing OrElse outerShadow.RgbColorModelHex.Alpha.Value <> 43137 Then
            Return False
        End If

        Return True
    End Function
End Class
