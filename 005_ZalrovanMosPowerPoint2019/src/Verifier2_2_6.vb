' Checks that the first picture on the slide titled MeanTitleText has an on-click entrance
' animation. It reads the picture's shape id and then walks the slide's timing tree level by
' level: root parallel node, then the main sequence, then the first click group, then each effect
' group inside it. If any level is missing, the method returns False. An effect whose set behavior
' targets the picture's id must be an entrance effect with preset subtype 1, hold fill and
' click-effect type. The method returns True only when such an effect passes every check.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.[Drawing]
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports P = DocumentFormat.OpenXml.Presentation

Public Class Verifier2_2_6
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText = "健康診断は社員の義務"
    Protected Overrides Function VerifyInner() As Boolean
        Dim w_targetSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If w_targetSlide Is Nothing Then
            Return False
        End If
        Dim w_pic = w_targetSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Picture).FirstOrDefault()
        If w_pic Is Nothing Then
            Return False
        End If
        ' The timing tree refers to animated shapes by this drawing-properties id, so it is kept
        ' as a string for the comparison with ShapeTarget.ShapeId below.
        Dim pictureId As String = w_pic.NonVisualPictureProperties.NonVisualDrawingProperties.Id.ToString()

        Dim w_timing As Timing = w_targetSlide.Timing
        If w_timing Is Nothing Then
            Return False
        End If
        Dim w_tnList As TimeNodeList = w_timing.TimeNodeList
        If w_tnList Is Nothing Then
            Return False
        End If
        Dim w_pTn As ParallelTimeNode = w_tnList.ParallelTimeNode
        If w_pTn Is Nothing Then
            Return False
        End If
        Dim w_cTn As CommonTimeNode = w_pTn.CommonTimeNode
        If w_cTn Is Nothing Then
            Return False
        End If
        Dim w_cTnChildTimeNodeList As ChildTimeNodeList = w_cTn.ChildTimeNodeList
        If w_cTnChildTimeNodeList Is Nothing Then
            Return False
        End If
        Dim w_seq As SequenceTimeNode = w_cTnChildTimeNodeList.SequenceTimeNode
        If w_seq Is Nothing Then
            Return False
        End If
        ' The main sequence must be marked concurrent and must use Seek as its next action.
        If Not w_seq.Concurrent Then
            Return False
        End If
        If w_seq.NextAction <> P.NextActionValues.Seek Then
            Return False
        End If

        Dim w_seqCTn As CommonTimeNode = w_seq.CommonTimeNode
        If w_seqCTn Is Nothing Then
            Return False
        End If
        If Not "indefinite".Equals(w_seqCTn.Duration) Then
            Return False
        End If
        ' Only the main sequence node type is accepted here; other sequence types fail the check.
        If w_seqCTn.NodeType <> P.TimeNodeValues.MainSequence Then
            Return False
        End If
        Dim w_childTimeNodeList As ChildTimeNodeList = w_seqCTn.ChildTimeNodeList
        If w_childTimeNodeList Is Nothing Then
            Return False
        End If
        ' Only the first parallel node under the main sequence is inspected, so an effect placed
        ' in a later click group is never found.
        Dim w_pTn1 As ParallelTimeNode = w_childTimeNodeList.FirstOrDefault()
        Dim w_pTn1CTn As CommonTimeNode = w_pTn1.CommonTimeNode
        If w_pTn1CTn Is Nothing Then
            Return False
        End If
        Dim w_pTn1ChildTimeNodeList As ChildTimeNodeList = w_pTn1CTn.ChildTimeNodeList
        If w_pTn1ChildTimeNodeList Is Nothing Then
            Return False
        End If
        ' An empty first group has no effects to match, so it fails at once.
        If Not (0 < w_pTn1ChildTimeNodeList.Count) Then
            Return False
        End If

        ' flg stays False unless an effect targeting the picture is found and passes every check,
        ' so a slide whose animations all target other shapes returns False.
        Dim flg = False
        ' A group lacking a common node, a child list or a first child ends the whole check with
        ' False, even if a later group would have matched.
        For Each wPTn2 As ParallelTimeNode In w_pTn1ChildTimeNodeList
            Dim w_pTn2CTn As CommonTimeNode = wPTn2.CommonTimeNode
            If w_pTn2CTn Is Nothing Then
                Return False
            End If
            Dim w_pTn2ChildTimeNodeList As ChildTimeNodeList = w_pTn2CTn.ChildTimeNodeList
            If w_pTn2ChildTimeNodeList Is Nothing Then
                Return False
            End If
            Dim w_pTn3 As ParallelTimeNode = w_pTn2ChildTimeNodeList.FirstOrDefault()
            If w_pTn3 Is Nothing Then
                Return False
            End If
            Dim w_pTn3CommonTimeNode = w_pTn3.CommonTimeNode
            If w_pTn3CommonTimeNode Is Nothing Then
                Return False
            End If

            ' Effects without a set behavior pointing at a shape target are skipped rather than
            ' failing, so other kinds of effects may sit alongside the one being checked.
            If w_pTn3CommonTimeNode.ChildTimeNodeList IsNot Nothing _
            AndAlso w_pTn3CommonTimeNode.ChildTimeNodeList.SetBehavior IsNot Nothing _
            AndAlso w_pTn3CommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior IsNot Nothing _
            AndAlso w_pTn3CommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement IsNot Nothing _
            AndAlso w_pTn3CommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget IsNot Nothing Then
                If pictureId.Equals(w_pTn3CommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget.ShapeId) Then
                    If Not w_pTn3CommonTimeNode.PresetClass = P.TimeNodePresetClassValues.Entrance Then
                        Return False
                    End If

                    ' Besides the entrance class, the preset subtype must be exactly 1.
                    If w_pTn3CommonTimeNode.PresetSubtype <> 1 Then
                        Return False
                    End If

                    If w_pTn3CommonTimeNode.Fill <> P.TimeNodeFillValues.Hold Then
                        Return False
                    End If

                    If w_pTn3CommonTimeNode.NodeType <> P.TimeNodeValues.ClickEffect Then
                        Return False
                    End If
                    flg = True
                    ' The loop stops at the first effect that targets the picture, so any later
                    ' effects on the same picture go unchecked.
                    Exit For
                End If
            End If
        Next
        Return flg

    End Function


End Class
