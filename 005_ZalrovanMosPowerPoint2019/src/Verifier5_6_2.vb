' Checks the slide titled MeanTitleText for an inserted histogram chart. The slide may hold only
' non-placeholder shapes and title or object placeholders. Its extended parts must match the
' answer slide's in count. The chartEx part found through ChartExRelationShipType must carry a
' title whose first text run is the fixed histogram text, plus data formulas and series layouts
' that equal the answer's by position.
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' 5.6.2 PowerPoint 2016のグラフを挿入する
''' </summary>
Public Class Verifier5_6_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "参考：QC7つ道具"

    ''' <summary>
    ''' Relationship type that marks the chartEx part, which is what separates the new chart part
    ''' from other extended parts.
    ''' </summary>
    Private Const ChartExRelationShipType As String = "http://schemas.microsoft.com/office/2014/relationships/chartEx"

    Protected Overrides Function VerifyInner() As Boolean

        ' Both slides are found by title. Below, shapes that are no placeholder and placeholders
        ' of type 0 (Title) or Object are allowed; any other placeholder on the learner's slide
        ' fails the check.
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        'タイトル とコンテンツ のレイアウト（タイトルのみのレイアウト）なので　title,body がない
        If workSlide.ShapeTree.Where(
            Function(s) ((s.PlaceHolderType <> PowerPoint2016Wrapper.Presentation.Shape.NotPlaceholder) AndAlso (s.PlaceHolderType <> 0) AndAlso (s.PlaceHolderType <> PlaceholderValues.Object))
            ).Count <> 0 Then Return False

        ' mc:AlternateContent requires="cx" となっている拡張パートがあることまでのチェック
        If workSlide.ExtendedParts.Count <> answerSlide.ExtendedParts.Count Then
            Return False
        End If

        '拡張パートの中身
        ' （typeは不特定でヒストグラムが含まれるものであればOKとする）
        Dim workExtendedPart = workSlide.ExtendedParts.FirstOrDefault(Function(p) ChartExRelationShipType.Equals(p.RelationshipType))
        ' The count check above compares part counts only. Here the first part of each slide with
        ' the chartEx relationship is chosen, regardless of its position.
        Dim answerExtendedPart = answerSlide.ExtendedParts.FirstOrDefault(Function(p) ChartExRelationShipType.Equals(p.RelationshipType))

        'title
        If GetXmlNodeListByTagName(workExtendedPart, "cx:title").Count = 0 Then
            Return False
        End If

        'タイトルあり となっている
        Dim workTitles = GetXmlNodeListByTagName(workExtendedPart, "a:t")
        ' The first a:t text in the part must equal ヒストグラム exactly, so a title such as ヒストグラム 1
        ' fails.
        If workTitles.Count = 0 OrElse Not workTitles(0).InnerText.Equals("ヒストグラム") Then
            Return False '取得したグラフ情報で判定する
        End If

        '元データ
        Dim workBaseDatas = GetXmlNodeListByTagName(workExtendedPart, "cx:f")
        Dim answerBaseDatas = GetXmlNodeListByTagName(answerExtendedPart, "cx:f")
        ' Data references are compared by index after a count check, so the same formulas in a
        ' different order fail.
        If workBaseDatas.Count <> answerBaseDatas.Count Then
            Return False
        End If
        For idx As Integer = 0 To workBaseDatas.Count - 1
            If Not String.Equals(workBaseDatas(idx).InnerText, answerBaseDatas(idx).InnerText) Then
                Return False
            End If
        Next
        Dim workSeriess = GetXmlNodeListByTagName(workExtendedPart, "cx:series")
        Dim answerSeriess = GetXmlNodeListByTagName(answerExtendedPart, "cx:series")
        If workSeriess.Count <> answerSeriess.Count Then
            Return False
        End If
        ' Each series' layoutId attribute value must equal the answer series at the same index.
        For idx As Integer = 0 To workSeriess.Count - 1
            If Not String.Equals(workSeriess(idx).Attributes.GetNamedItem("layoutId").Value, answerSeriess(idx).Attributes.GetNamedItem("layoutId").Value) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
