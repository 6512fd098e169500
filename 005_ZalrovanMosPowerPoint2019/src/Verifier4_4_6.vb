' Checks only the work document's animation order on the slide titled by SlideTitle. The slide's
' timing tree must hold a sequence whose next action is Seek and whose node type is MainSequence.
' The shapes targeted by its animations, listed by first appearance, must be exactly 25, 8 and 24
' in that order. createAnimationShapeIdList walks the sequence and collects these distinct shape
' ids.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_4_6
	Inherits AbstractPresentationDocumentVerifier


	Private Const SlideTitle As String = "「朝活」とは"

	Protected Overrides Function VerifyInner() As Boolean

		Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
		If workSlide Is Nothing Then
			Return False
		End If

		If workSlide.Timing Is Nothing OrElse workSlide.Timing.TimeNodeList Is Nothing Then
			Return False
		End If

		'メインシーケンスを取得する
		Dim mainSequence As CommonTimeNode =
			workSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode

		' Only Timing and TimeNodeList are null-checked, so ParallelTimeNode, its child list and
		' the SequenceTimeNode must exist or this chain raises NullReferenceException.
		If mainSequence.ChildTimeNodeList.SequenceTimeNode.NextAction <> Presentation.NextActionValues.Seek Then
			Return False
		End If


		'直下のシーケンスを取得する
		Dim directSequence As CommonTimeNode =
			mainSequence.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode

		If directSequence.NodeType <> Presentation.TimeNodeValues.MainSequence Then
			Return False
		End If

		'アニメーション対象図形のShapeIdリスト
		Dim answerLinkedList As LinkedList(Of String) = createAnimationShapeIdList(directSequence)

		'順に下記のようにアニメーション対象図形を設定する
		Dim checkList As List(Of String) = New List(Of String)()
		checkList.Add("25")
		checkList.Add("8")
		checkList.Add("24")

		' A different number of distinct targeted shapes fails before the order is compared.
		If Not (checkList.Count = answerLinkedList.Count) Then
			Return False
		End If

		For i As Integer = 0 To checkList.Count - 1 Step 1
			If checkList(i).Equals(answerLinkedList(i)) Then
			Else
				Return False
			End If
		Next

		Return True
	End Function


	''' <summary>
	''' Keeps ids in order of first appearance and skips repeats, so a shape animated twice counts
	''' once; for example, targets 25, 8, 25, 24 give 25, 8, 24. ShapeTarget elements without an id
	''' are ignored.
	''' </summary>
	Private Function createAnimationShapeIdList(mainSequenceCommonTimeNode As CommonTimeNode) _
		As LinkedList(Of String)
		Dim animationShapeIdlinkedList As LinkedList(Of String) = New LinkedList(Of String)()

		' アニメーション対象の図形を順に取得しLinkedListに保持する
		For Each animationTarget As Presentation.ShapeTarget In mainSequenceCommonTimeNode.Source.Descendants(Of Presentation.ShapeTarget)()
			If animationTarget.ShapeId Is Nothing Then
				Continue For
			Else
				If animationShapeIdlinkedList.Contains(animationTarget.ShapeId.Value) Then
					Continue For
				Else
					animationShapeIdlinkedList.AddLast(animationTarget.ShapeId.Value)
				End If
			End If

		Next
		Return animationShapeIdlinkedList
	End Function
End Class
