Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_5_5
    Inherits AbstractPresentationDocumentVerifier


    ''' <summary>
    ''' The custom show is found by an exact, case-sensitive match of its name against this text.
    ''' </summary>
    Const MeanText = "マイバッグ（短縮版）"

    ''' <summary>
    ''' Backing field for MeanIndexList; it stays Nothing until the property is first read.
    ''' </summary>
    Dim _meanIndexList As List(Of Integer)

    ''' <summary>
    ''' スライド番号の配列を返します。
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property MeanIndexList() As List(Of Integer)
        Get
            ' Built on first read and then cached. These are the 1-based slide numbers the custom
            ' show must contain, in this order, with slide 4 left out.
            If Me._meanIndexList Is Nothing Then
                Me._meanIndexList = New List(Of Integer)()
                Me._meanIndexList.Add(1)
                Me._meanIndexList.Add(2)
                Me._meanIndexList.Add(3)
                Me._meanIndexList.Add(5)
                Me._meanIndexList.Add(6)
                Me._meanIndexList.Add(7)
                Me._meanIndexList.Add(8)
            End If
            Return Me._meanIndexList
        End Get
    End Property

    ''' <summary>
    ''' Passes only when the presentation has exactly one custom show, that show is named MeanText,
    ''' and its slides map in order to the slide numbers in MeanIndexList.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' スライドショーの数が 1 であるか。
        If Me.WorkDocument.Presentation.CustomShowList.Count <> 1 Then
            Return False
        End If
        ' スライドショーの名前
        Dim customShow = Me.WorkDocument.Presentation.CustomShowList.Where(Function(cl) Verifier2_5_5.MeanText.Equals(cl.Name)).FirstOrDefault()
        ' 存在するか。
        If customShow Is Nothing Then
            Return False
        End If
        Dim index = 0
        ' Each slide ID in the show is turned back into a slide, and its 1-based position in the
        ' deck is found with IndexOf plus one. The position check also catches reordering: for
        ' slides 1,3,2 the second step compares 3 with MeanIndexList(1), which is 2, and fails.
        For Each slideId In customShow.SlideIdList.Values
            Dim slide = Me.WorkDocument.Slides.GetById(slideId)
            '数確認
            If Not MeanIndexList.Contains(WorkDocument.Slides.IndexOf(slide) + 1) Then
                Return False
            End If
            '順序確認
            If MeanIndexList(index) <> WorkDocument.Slides.IndexOf(slide) + 1 Then
                Return False
            End If
            ' index counts the IDs that passed both checks, so it also points at the next expected
            ' entry.
            index += 1
        Next
        ' A show that stops early, such as slides 1,2,3 only, ends with index 3 against a list of
        ' 7 entries and fails.
        Return index = MeanIndexList.Count
    End Function

End Class
