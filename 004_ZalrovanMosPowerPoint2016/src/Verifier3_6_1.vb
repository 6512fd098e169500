' Verifies the animation order on one slide. The slide's timing tree must contain a main sequence
' whose sequence node has next action Seek. createAnimationShapeIdList then lists the distinct
' animated shape ids in document order. That list must equal the animation ids of three named
' shapes, taken in a fixed order.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing

''' <summary>3-6-1  全てのアニメーションが設定されている。</summary>
Public Class Verifier3_6_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The trailing full-width spaces are part of the constant, so the title lookup uses them
    ''' exactly as written.
    ''' </summary>
    Private Const SlideTitle = "花を贈る日はいつですか？　　"

    Protected Overrides Function VerifyInner() As Boolean

        '対象スライド取得
        Dim slide = Me.WorkDocument.Slides.GetBySlideTitle(SlideTitle)

        'タイミング指定がないので終了
        If slide Is Nothing OrElse slide.Timing Is Nothing OrElse slide.Timing.TimeNodeList Is Nothing Then
            Return False
        End If

        '親のtimeノード確認
        Dim parentTimeNode = slide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode

        '起動ノードが「クリック時」でない場合はFalse
        If parentTimeNode.ChildTimeNodeList.SequenceTimeNode.NextAction <> NextActionValues.Seek Then
            Return False
        End If

        'メインのシーケンスノードへアクセス
        Dim mainSequenceCommonTimeNode = parentTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode

        '対象シェイプにアニメーションが存在しない場合はFalse
        If mainSequenceCommonTimeNode.NodeType <> TimeNodeValues.MainSequence Then
            Return False
        End If

        'シェイプIDを順序どおり取得する
        Dim shapeIdList As LinkedList(Of String) = createAnimationShapeIdList(mainSequenceCommonTimeNode)

        'アニメーションが設定されている順にシェイプIDのリストを作り上げる(答え)
        Dim tempShapeList As New List(Of String)
        ' The expected order is title, picture, then content placeholder. The null-conditional
        ' yields Nothing when a shape is absent or has no animation id, which the Contains check
        ' below turns into a failure.
        tempShapeList.Add(slide.ShapeTree.GetShapeByName("タイトル 1")?.AnimationId)
        tempShapeList.Add(slide.ShapeTree.GetPictureByName("図 7")?.AnimationId)
        tempShapeList.Add(slide.ShapeTree.GetShapeByName("コンテンツ プレースホルダ 2")?.AnimationId)
        If tempShapeList.Contains(Nothing) Then
            Return False
        End If

        '取得したリストの数
        Dim tagetCount As Integer = tempShapeList.Count

        'リストの件数が異なる場合、同じ要素を持っていても順番が異なる場合はFalse
        If tempShapeList.Count <> shapeIdList.Count Then
            Return False
        End If

        For i As Integer = 0 To tagetCount - 1
            ' The comparison is positional. If the picture is animated before the title, position
            ' 0 holds the picture's id where the title's is expected, and the check fails.
            If Not tempShapeList(i).Equals(shapeIdList(i)) Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>メインシーケンスのノードを順序どおりにシェイプIDを取得します。</summary>
    ''' <param name="mainSequenceCommonTimeNode"></param>
    ''' <returns></returns>
    Private Function createAnimationShapeIdList(ByVal mainSequenceCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As LinkedList(Of String)

        ' Insertion order is kept, and the Contains check below keeps each id only at its first
        ' occurrence.
        Dim shapeList As New LinkedList(Of String) '順序指定の都合上LinkedListを選択する

        ' Descendants walks the subtree in document order, so the first effect that targets a
        ' shape fixes that shape's position in the list.
        For Each target As DocumentFormat.OpenXml.Presentation.ShapeTarget In mainSequenceCommonTimeNode.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)

            ' Targets without a shape id attribute carry nothing to compare and are skipped.
            If target.ShapeId Is Nothing Then
                'シェイプ指定がなければ処理をしない
                Continue For
            End If

            If shapeList.Contains(target.ShapeId.Value) Then
                Continue For
            Else
                shapeList.AddLast(target.ShapeId.Value)
            End If

        Next

        Return shapeList

    End Function

End Class
