' Checks the stacking order of shapes on the two slides named by the title constants. VerifyInner
' finds each slide in the work and answer presentations and passes each pair to
' IsSameShapeTreeSort. That method compares ordinary shapes, then group shapes, then pictures. At
' each position it requires matching names and the same index in the underlying shape tree, which
' reveals any change in stacking order.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_4_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlide7Title As String = "ミニマムスタートから"
    Private Const MeanSlide2Title As String = "「朝活」とは"

    ''' <summary>
    ''' 画像を背面に移動した、プレースホルダーを背面に移動したを比較
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' スライドタイトル定数から比較対象のスライドを取得する
        Dim targetTitleList = New List(Of String)({MeanSlide7Title, MeanSlide2Title})

        ' Both titles are checked in list order, and the first failing slide ends the check.
        For Each targetTitle In targetTitleList
            Dim targetWorkSlide = WorkDocument.Slides.GetBySlideTitle(targetTitle)
            If targetWorkSlide Is Nothing Then
                Return False
            End If

            ' The answer slide is not checked for Nothing. It is expected to exist for every
            ' title.
            Dim targetAnsSlide = AnswerDocument.Slides.GetBySlideTitle(targetTitle)

            If Not IsSameShapeTreeSort(targetWorkSlide, targetAnsSlide) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSameShapeTreeSort(workSlide As Slide, answerSlide As Slide) As Boolean
        ' 図形の数量が異なれば不正
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If

        ' 図形の名前がすべて一致すればOK ※ShapeTreeに子要素として自動挿入されるプレースホルダーや
        '                                 図形グループは名前が存在しないため対象外
        For i = 0 To workSlide.ShapeTree.Count - 1
            ' Shapes are paired by position in the wrapper's list, not by name. A shape moved
            ' backward shows up as a name mismatch at some position.
            Dim workShp = workSlide.ShapeTree.Item(i)
            Dim ansShp = answerSlide.ShapeTree.Item(i)

            If Not workShp.Name.Equals(ansShp.Name) Then
                Return False
            End If

            ' ShapeTree内のインデックスを比較 ※プレースホルダーが存在するため
            Dim workIdx = workSlide.ShapeTree.Source.IndexOf(workShp.Source)
            Dim answerIdx = answerSlide.ShapeTree.Source.IndexOf(ansShp.Source)

            If workIdx <> answerIdx Then
                Return False
            End If
        Next

        ' 図形グループの数量が異なれば不正
        If workSlide.ShapeTree.GroupShapes Is Nothing Xor answerSlide.ShapeTree.GroupShapes Is Nothing Then
            ' Groups on only one side fail. When both sides are Nothing, the group comparison is
            ' skipped.
            Return False
        End If

        ' 図形グループを持っていない場合は次の比較へ
        If workSlide.ShapeTree.GroupShapes IsNot Nothing Then

            ' 名前がすべて一致すればOK
            If workSlide.ShapeTree.GroupShapes.Count <> answerSlide.ShapeTree.GroupShapes.Count Then
                Return False
            End If

            ' Groups are paired by position in the same way as shapes. They must match by name and
            ' by tree index.
            For i = 0 To workSlide.ShapeTree.GroupShapes.Count - 1
                Dim workGrpShp = workSlide.ShapeTree.GroupShapes(i)
                Dim ansGrpShp = answerSlide.ShapeTree.GroupShapes(i)
                If Not workGrpShp.Name.Equals(ansGrpShp.Name) Then
                    Return False
                End If

                ' ShapeTree内のインデックスを比較
                Dim workIdx = workSlide.ShapeTree.Source.IndexOf(workGrpShp.Source)
                Dim answerIdx = answerSlide.ShapeTree.Source.IndexOf(ansGrpShp.Source)

                If workIdx <> answerIdx Then
                    Return False
                End If
            Next
        End If

        ' 画像の数量が異なれば不正
        If workSlide.ShapeTree.Pictures Is Nothing Xor answerSlide.ShapeTree.Pictures Is Nothing Then
            ' Pictures on only one side fail. When both sides are Nothing, the slides are
            ' accepted.
            Return False
        End If

        ' 画像を持っていない場合は正しい状態
        If workSlide.ShapeTree.Pictures IsNot Nothing Then

            ' 代替テキストがすべて一致すればOK
            If workSlide.ShapeTree.Pictures.Count <> answerSlide.ShapeTree.Pictures.Count Then
                Return False
            End If

            For i = 0 To workSlide.ShapeTree.Pictures.Count - 1
                Dim workPic = workSlide.ShapeTree.Pictures(i)
                Dim ansPic = answerSlide.ShapeTree.Pictures(i)
                If Not workPic.Name.Equals(ansPic.Name) Then
                    Return False
                End If

                ' A title missing on one side fails. When both titles are missing, the pair skips
                ' the title and tree-index checks and moves to the next picture.
                If workPic.Title Is Nothing Xor ansPic.Title Is Nothing Then
                    Return False
                ElseIf workPic.Title Is Nothing AndAlso ansPic.Title Is Nothing Then
                    Continue For
                End If

                ' Titles are compared exactly, case included.
                If Not workPic.Title.Equals(ansPic.Title) Then
                    Return False
                End If

                ' ShapeTree内のインデックスを比較
                Dim workIdx = workSlide.ShapeTree.Source.IndexOf(workPic.Source)
                Dim answerIdx = answerSlide.ShapeTree.Source.IndexOf(ansPic.Source)

                If workIdx <> answerIdx Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function
End Class
