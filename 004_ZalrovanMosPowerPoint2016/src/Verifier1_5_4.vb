' Passes only when the work presentation has exactly one custom show, named MeanText, whose slide
' list matches MeanIndexList. The list must have the same length and the same 1-based slide
' positions in the same order.
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''   1.5.4 スライドのグループ化
''' </summary>
Public Class Verifier1_5_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanText = "ペット概要"

    ''' <summary>
    ''' Built lazily on first access. The values are 1-based slide positions, and their order (1, 3,
    ''' 5, 4) is the order the custom show must list them in.
    ''' </summary>
    Private ReadOnly Property MeanIndexList As List(Of Integer)
        Get
            If _MeanIndexList Is Nothing Then
                _MeanIndexList = New List(Of Integer)
                _MeanIndexList.Add(1)
                _MeanIndexList.Add(3)
                _MeanIndexList.Add(5)
                _MeanIndexList.Add(4)
            End If
            Return _MeanIndexList
        End Get
    End Property
    Private _MeanIndexList As List(Of Integer)

    Protected Overrides Function VerifyInner() As Boolean

        ' A second custom show fails the task even if the named one is correct.
        If Not WorkDocument.Presentation.CustomShowList.Count = 1 Then
            Return False
        End If

        Dim targetCustomShow = WorkDocument.Presentation.CustomShowList.Where(Function(cl) MeanText.Equals(cl.Name)).FirstOrDefault
        If targetCustomShow Is Nothing Then
            Return False
        End If

        ' Checking that the counts match keeps MeanIndexList.Item(currentCustomShow) in range for
        ' every iteration below.
        If Not targetCustomShow.SlideIdList.Values.Count = MeanIndexList.Count Then
            Return False
        End If

        Dim currentCustomShow As Integer = 0
        For Each sldRId In targetCustomShow.SlideIdList.Values
            Dim targetSlide = WorkDocument.Slides.GetById(sldRId)

            ' 想定されている順番のスライドが入っているか確認
            If Not MeanIndexList.Contains(WorkDocument.Slides.IndexOf(targetSlide) + 1) Then
                Return False
            End If

            ' 順番に入っていることの確認
            If Not MeanIndexList.Item(currentCustomShow) = WorkDocument.Slides.IndexOf(targetSlide) + 1 Then
                Return False
            End If

            currentCustomShow += 1
        Next

        Return True

    End Function


End Class
