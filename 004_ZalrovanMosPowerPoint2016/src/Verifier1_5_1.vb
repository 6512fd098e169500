' Checks the timing tree of the slide with the title constant for a muted video. It descends from
' the root time node to the video media node, requiring each element on the path and a fixed set
' of attribute values. It then follows the media node's target shape id to a picture whose name
' must equal the video name constant. Any missing element or differing value returns False, and
' the answer document is not used.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' ■1.5.1　スライドにビデオを挿入
''' </summary>
Public Class Verifier1_5_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 取り上げるスライドのタイトル
    ''' </summary>
    Private Const MeanTitleText As String = "当店のご案内"
    Private Const MeanVideoName = "ferret"

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1. 「当店のご案内」というタイトルのスライドを選択 
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)


        'スライドが存在しないと
        If workSlide Is Nothing Then Return False
        'timing設定が存在しないと
        If workSlide.Timing Is Nothing Then Return False
        'TimeNodeListがないと
        If workSlide.Timing.TimeNodeList Is Nothing Then Return False
        'TimeNodeListの中にParallelTimeNodeがないと
        If workSlide.Timing.TimeNodeList.ParallelTimeNode Is Nothing Then Return False
        'ParallelTimeNodeの中にCommonTimeNodeがないと
        If workSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode Is Nothing Then Return False

        '一旦CommonTimeNodeに入ってみる
        With workSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode

            ' [継続時間] を、 [次のクリック時] から[再生時間] に変更していないと
            If Not .Duration.Equals("indefinite") Then Return False
            ' 再開の設定が「never」でないと
            If .Restart <> TimeNodeRestartValues.Never Then Return False
            ' ｢timing/cTn/nodeType｣の属性値が"tmRoot"でないと
            If .NodeType <> TimeNodeValues.TmingRoot Then Return False
            ' 子タグ「timing/cTn/childTnLst」がないと
            If .ChildTimeNodeList Is Nothing Then Return False
            ' 子タグchildTnLstの下に「timing/cTn/childTnLst/video」がないと
            If .ChildTimeNodeList.Video Is Nothing Then Return False
            ' ｢timing/cTn/childTnLst/video/cMediaNode｣がないと
            If .ChildTimeNodeList.Video.CommonMediaNode Is Nothing Then Return False
            'ビデオの [音量をミュートにする] チェックボックスをオン
            If Not .ChildTimeNodeList.Video.CommonMediaNode.Mute Then Return False
            '子タグ「cmtvide/cTn」がないと
            Dim videoTimeNode = .ChildTimeNodeList.Video.CommonMediaNode.CommonTimeNode
            ' The inner With switches to the video's own time node, whose fill, display and start
            ' condition are checked before the outer block resumes with the target element.
            If videoTimeNode Is Nothing Then Return False

            '一旦二段目に入ってみる
            With videoTimeNode

                'cmtvide/cTnのfill属性が「remove」でないと
                If .Fill <> TimeNodeFillValues.Remove Then Return False
                ' ｢cmtvide/cTn｣の属性に｢display｣が指定されていると
                If .Display Then Return False

                ' ｢cmtvide/cTn/stCondLst｣がないと
                If .StartConditionList Is Nothing Then Return False
                ' ｢cmtvide/cTn/stCondLst/cond｣がないと
                If .StartConditionList.FirstOrDefault() Is Nothing Then Return False

                ' ｢cmtvide/cTn/stCondLst/cond/delay｣の値がindefiniteでないと
                If Not .StartConditionList.FirstOrDefault().Delay.Equals("indefinite") Then Return False
            End With

            ' ｢cmtvide/tgtEl｣がないと
            If .ChildTimeNodeList.Video.CommonMediaNode.TargetElement Is Nothing Then Return False

            ' ｢cmtvide/tgtEl/spTgt｣がないと
            If .ChildTimeNodeList.Video.CommonMediaNode.TargetElement.ShapeTarget Is Nothing Then Return False

            ' The shape id from the target element ties the timing entry to a picture on the same
            ' slide, which GetPictureById looks up in the shape tree.
            Dim videoId = .ChildTimeNodeList.Video.CommonMediaNode.TargetElement.ShapeTarget.ShapeId
            Dim videoPic = workSlide.ShapeTree.GetPictureById(videoId)
            If videoPic Is Nothing Then Return False
            If Not videoPic.Name.Equals(MeanVideoName) Then Return False
        End With
        Return True

    End Function

End Class
