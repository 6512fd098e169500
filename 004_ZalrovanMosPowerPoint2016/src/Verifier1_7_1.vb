' Checks that the slide titled by MeanTitleText holds the picture named AudioFileName, and that
' its timing tree holds one play command plus an audio node with fixed settings. VerifyInner first
' resolves the picture's shape id. It then walks the tree one level at a time: the timing root,
' the main sequence, a single click group, a single inner group, the media-call effect and its
' command. Each level's attributes are checked before it descends. The command and the audio node
' must both point at that shape id; any absent node or differing value returns False at the step
' where it is found.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

' ''' <summary>
' ''' スライド「パーソナルカラーとは」に挿入されたオーディオに
' ''' 「一連のクリック-オーディオオプション-ループ再生」を設定する
' ''' </summary>
Public Class Verifier1_7_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "パーソナルカラーとは"
    ''' <summary>
    ''' Compared with the picture's non-visual name by ordinal, case-sensitive equality, so a
    ''' renamed picture is not found.
    ''' </summary>
    Private Const AudioFileName As String = "MS900082196[1].mid"
    ''' <summary>
    ''' The command name must match this text exactly; any other command text fails.
    ''' </summary>
    Private Const commandText As String = "playFrom(0.0)"

    ''' <summary>
    ''' 作成者テストで実行する検定処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        '作成対象スライドを取得
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        'ファイル名で検索
        Dim matchedAudio = workSlide.ShapeTree.Pictures?.FirstOrDefault(
            Function(p)
                Return (p.NonVisualPictureProperties IsNot Nothing AndAlso
                    p.NonVisualPictureProperties.NonVisualDrawingProperties IsNot Nothing AndAlso
                    p.NonVisualPictureProperties.NonVisualDrawingProperties.Name.Equals(AudioFileName))
            End Function)

        If matchedAudio Is Nothing Then
            Return False
        End If

        'IDを取得
        Dim audioShapeId = matchedAudio.NonVisualPictureProperties.NonVisualDrawingProperties.Id.ToString()

        'アニメーションの存在チェック
        Dim slideTiming = workSlide.Timing
        ' Guards every level that the following checks dereference directly.
        If slideTiming Is Nothing OrElse
                slideTiming.TimeNodeList Is Nothing OrElse
                slideTiming.TimeNodeList.ParallelTimeNode Is Nothing OrElse
                slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode Is Nothing OrElse
                slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList Is Nothing Then
            Return False
        End If

        'ルートの存在チェック
        If slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.Duration <> "indefinite" OrElse
                slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.Source.Restart.Value <> TimeNodeRestartValues.Never OrElse
                slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.NodeType <> TimeNodeValues.TmingRoot Then
            Return False
        End If


        'ルートの子ノード
        Dim rootChildSequenceNode = slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode
        ' Elements looks only at direct children, so the main sequence itself must carry both a
        ' previous-condition list and a next-condition list.
        If rootChildSequenceNode Is Nothing OrElse
                rootChildSequenceNode.Source.Elements(Of PreviousConditionList).FirstOrDefault Is Nothing OrElse
                rootChildSequenceNode.Source.Elements(Of NextConditionList).FirstOrDefault Is Nothing OrElse
                rootChildSequenceNode.CommonTimeNode Is Nothing Then

            Return False
        End If

        If rootChildSequenceNode.CommonTimeNode.Duration <> "indefinite" OrElse
            rootChildSequenceNode.CommonTimeNode.NodeType <> TimeNodeValues.MainSequence Then

            Return False
        End If

        ' Exactly one parallel child is allowed under the main sequence, so a second click group
        ' on the slide makes the check fail.
        Dim sequentialNode = rootChildSequenceNode.CommonTimeNode
        '順次ノードの子ノードのチェック
        If sequentialNode.ChildTimeNodeList Is Nothing OrElse '子タイミングタイムリストの存在チェック
           sequentialNode.ChildTimeNodeList.ParallelTimeNodeList.Count <> 1 OrElse '子パラレルノードは1つ
                sequentialNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault.CommonTimeNode Is Nothing Then '一つ目の子パラレルノードの下に子タイムノードが存在するか.
            Return False
        End If

        '順次ノードの子パラレルノード
        Dim sequentialChildParallelNode = sequentialNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault.CommonTimeNode
        ' Two distinct start conditions are needed: one with delay indefinite, and one with delay
        ' 0 triggered OnEnd. No single condition can satisfy both.
        If sequentialChildParallelNode.Fill <> TimeNodeFillValues.Hold OrElse
            sequentialChildParallelNode.StartConditionList Is Nothing OrElse
                sequentialChildParallelNode.StartConditionList.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso
                                                                      c.Delay.Equals("indefinite")) Is Nothing OrElse
                sequentialChildParallelNode.StartConditionList.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso
                                                                      c.Delay.Equals("0") AndAlso
                                                                      c.Event = TriggerEventValues.OnEnd) Is Nothing OrElse
                sequentialChildParallelNode.ChildTimeNodeList Is Nothing OrElse
                sequentialChildParallelNode.ChildTimeNodeList.ParallelTimeNodeList.Count <> 1 OrElse
                sequentialChildParallelNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault.CommonTimeNode Is Nothing Then
            Return False
        End If

        '一つ目の子ノード
        Dim firstChildParallelNode = sequentialChildParallelNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault.CommonTimeNode
        ' The inner group must also hold, must have a start condition with delay 0, and must
        ' contain exactly one child group.
        If firstChildParallelNode.Fill <> TimeNodeFillValues.Hold OrElse
            firstChildParallelNode.StartConditionList Is Nothing OrElse
                firstChildParallelNode.StartConditionList.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso
                                                                     c.Delay.Equals("0")) Is Nothing OrElse
                firstChildParallelNode.ChildTimeNodeList Is Nothing OrElse
                firstChildParallelNode.ChildTimeNodeList.ParallelTimeNodeList.Count <> 1 OrElse
                firstChildParallelNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault.CommonTimeNode Is Nothing Then
            Return False
        End If

        '一つ目の子ノードの一つ目の子ノード
        Dim firstChildChildParallelNode = firstChildParallelNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault.CommonTimeNode
        ' The effect node must be an after-effect of the media-call class with preset id 1 and
        ' subtype 0; all four values must match exactly.
        If firstChildChildParallelNode.Fill <> TimeNodeFillValues.Hold OrElse
            firstChildChildParallelNode.NodeType <> TimeNodeValues.AfterEffect OrElse
            firstChildChildParallelNode.PresetClass <> TimeNodePresetClassValues.MediaCall OrElse
            firstChildChildParallelNode.PresetId <> 1 OrElse
            firstChildChildParallelNode.PresetSubtype <> 0 OrElse
            firstChildChildParallelNode.StartConditionList Is Nothing OrElse
                firstChildChildParallelNode.StartConditionList.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso
                                                                                  c.Delay.Equals("0")) Is Nothing OrElse
                firstChildChildParallelNode.ChildTimeNodeList Is Nothing Then

            Return False
        End If

        'コマンド
        Dim firstChildChildCommandNode = firstChildChildParallelNode.ChildTimeNodeList.Source.Elements(Of Command)().FirstOrDefault
        If firstChildChildCommandNode Is Nothing OrElse
                firstChildChildCommandNode.CommandName.Value <> commandText OrElse
                firstChildChildCommandNode.Type.Value <> CommandValues.Call OrElse
                firstChildChildCommandNode.CommonBehavior Is Nothing Then

            Return False
        End If

        '共有体と詳細
        Dim firstChildChildCommonBehavior = firstChildChildCommandNode.CommonBehavior
        ' The behavior duration is compared as the string "1". Its target shape id must equal
        ' audioShapeId, which ties the command to the picture found above.
        If firstChildChildCommonBehavior.CommonTimeNode Is Nothing OrElse
                firstChildChildCommonBehavior.CommonTimeNode.Fill.Value <> TimeNodeFillValues.Hold OrElse
                firstChildChildCommonBehavior.CommonTimeNode.Duration.Value <> "1" OrElse
                firstChildChildCommonBehavior.TargetElement Is Nothing OrElse
                firstChildChildCommonBehavior.TargetElement.ShapeTarget Is Nothing OrElse
                firstChildChildCommonBehavior.TargetElement.ShapeTarget.ShapeId Is Nothing OrElse
                Not firstChildChildCommonBehavior.TargetElement.ShapeTarget.ShapeId.Value.Equals(audioShapeId) Then
            Return False
        End If

        'オーディオを探す
        Dim targetAudio As Audio = slideTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.Source.Elements(Of Audio)().FirstOrDefault(Function(a) a.Descendants(Of ShapeTarget)().FirstOrDefault IsNot Nothing AndAlso
                                                                                                                                      a.Descendants(Of ShapeTarget)().FirstOrDefault.ShapeId IsNot Nothing AndAlso
                                                                                                                                      a.Descendants(Of ShapeTarget)().FirstOrDefault.ShapeId.Value.Equals(audioShapeId))
        ' Volume and slide count must equal the exact values shown; any other value fails.
        If targetAudio Is Nothing OrElse
                targetAudio.CommonMediaNode Is Nothing OrElse
                targetAudio.CommonMediaNode.Volume.Value <> 80000 OrElse
                targetAudio.CommonMediaNode.SlideCount.Value <> 999 Then

            Return False
        End If

        Return True

    End Function

End Class
