' Passes when the first picture on the slide titled MeanTitleText is the target of a main-sequence
' click effect with the expected preset settings. VerifyInner walks the slide's timing tree one
' level at a time and returns False whenever a required level is missing. Below the main
' sequence's first child, each click group's first child is treated as an effect node. Effect
' nodes with no set-behavior shape target, or with a target on a different shape, are skipped. The
' first effect that targets the picture decides the result.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier1_1_6
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "京ことば"
    Private Const PresetId As Integer = 47
    'スライドタイトル「京ことば」に色の変化を施すアニメーションが設定されている

    Protected Overrides Function VerifyInner() As Boolean
        'スライドタイトル「京ことば」に色の変化を施すアニメーションが設定されている
        Dim targetSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If targetSlide Is Nothing Then
            Return False
        End If
        '図を取得する
        Dim workPicture = targetSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Picture)()?.FirstOrDefault()
        If workPicture Is Nothing Then
            Return False
        End If
        ' Takes the picture's drawing Id as a string, so it can be compared with the ShapeId of a
        ' behavior's shape target.
        Dim workShapeId = workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Id.ToString()
        Dim workTiming = targetSlide.Timing
        If workTiming Is Nothing Then
            Return False
        End If
        Dim workTimeNode = workTiming.TimeNodeList
        If workTimeNode Is Nothing Then
            Return False
        End If
        Dim workParallel = workTimeNode.ParallelTimeNode
        If workParallel Is Nothing Then
            Return False
        End If
        Dim workCommon = workParallel.CommonTimeNode
        If workCommon Is Nothing Then
            Return False
        End If
        Dim workChildTimeNodeList = workCommon.ChildTimeNodeList
        If workChildTimeNodeList Is Nothing Then
            Return False
        End If
        Dim workSequence = workChildTimeNodeList.SequenceTimeNode
        If workSequence Is Nothing Then
            Return False
        End If
        ' The sequence node must be concurrent and must use Seek as its next action, or the check
        ' fails.
        If workSequence.Concurrent = False Then
            Return False
        End If
        If workSequence.NextAction <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then
            Return False
        End If
        Dim workCommon2 = workSequence.CommonTimeNode
        If workCommon2 Is Nothing Then
            Return False
        End If
        ' Requires an "indefinite" duration, and the node type must be MainSequence.
        If "indefinite".Equals(workCommon2.Duration) = False Then
            Return False
        End If
        If workCommon2.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then
            Return False
        End If
        Dim workChilds = workCommon2.ChildTimeNodeList
        If workChilds Is Nothing Then
            Return False
        End If
        ' Takes the first child of the main sequence; its own children are the click groups walked
        ' below.
        Dim workParallel2 = workChilds.FirstOrDefault()
        Dim workCommon3 = workParallel2.CommonTimeNode
        If workCommon3 Is Nothing Then
            Return False
        End If
        Dim workChildTimeNodeList2 = workCommon3.ChildTimeNodeList
        If workChildTimeNodeList2 Is Nothing Then
            Return False
        End If
        ' An empty click-group list fails, because no effect could target the picture.
        If (0 < workChildTimeNodeList2.Count) = False Then
            Return False
        End If
        Dim isOk As Boolean = False
        ' In each click group, the first child holds the effect node. A missing level here fails
        ' the whole check rather than skipping that group.
        For Each workParallel3 In workChildTimeNodeList2
            Dim workCommon4 = workParallel3.CommonTimeNode
            If workCommon4 Is Nothing Then
                Return False
            End If
            Dim workChildTimeNodeList3 = workCommon4.ChildTimeNodeList
            If workChildTimeNodeList3 Is Nothing Then
                Return False
            End If
            Dim workParallelChild = workChildTimeNodeList3.FirstOrDefault()
            If workParallelChild Is Nothing Then
                Return False
            End If
            Dim workCommon5 = workParallelChild.CommonTimeNode

            If workCommon5 Is Nothing Then
                Return False
            End If
            'ID
            If workCommon5.ChildTimeNodeList Is Nothing Then
                '対象外のタグ
                Continue For
            End If
            If workCommon5.ChildTimeNodeList.SetBehavior Is Nothing Then
                Continue For
            End If
            If workCommon5.ChildTimeNodeList.SetBehavior.CommonBehavior Is Nothing Then
                Continue For
            End If
            If workCommon5.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement Is Nothing Then
                Continue For
            End If
            If workCommon5.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget Is Nothing Then
                Continue For
            End If

            ' Effects on other shapes are skipped, so only the picture's own effect is judged.
            If workShapeId.Equals(workCommon5.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget.ShapeId) = False Then
                Continue For
            End If
            ' Once the picture's effect is found, every attribute must match: preset id PresetId,
            ' entrance class, subtype 0, hold fill and click-effect node type. Any mismatch fails
            ' at once, without looking at later effects.
            If workCommon5.PresetId <> PresetId Then
                Return False
            End If

            If workCommon5.PresetClass <> DocumentFormat.OpenXml.Presentation.TimeNodePresetClassValues.Entrance Then
                Return False
            End If
            If workCommon5.PresetSubtype <> 0 Then
                Return False
            End If
            If workCommon5.Fill <> DocumentFormat.OpenXml.Presentation.TimeNodeFillValues.Hold Then
                Return False
            End If
            If workCommon5.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.ClickEffect Then
                Return False
            End If
            ' A match ends the loop. If no effect targets the picture, isOk stays False and the
            ' check fails.
            isOk = True
            Exit For
        Next
        Return isOk
    End Function

End Class
