' Checks that the work presentation has exactly one custom show, that it has the name MeanText,
' and that it lists the slides at positions 1, 2, 3, 6, 7 and 8 in that order. Each slide id in
' the show is resolved to a slide, and the slide's 1-based position is compared with MeanIndexList
' at the same index. A final count check rejects a show that stops early.
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Presentation = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''プレゼンテーションに行事用のスライドショーを設定のVerifierクラス
''' </summary>
Public Class Verifier2_3_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanText As String = "社内イベント"

    ''' <summary>
    ''' Built lazily by MeanIndexList; holds the expected 1-based slide positions in the order the
    ''' show must list them.
    ''' </summary>
    Private _meanIndexList As List(Of Integer)

    Private ReadOnly Property MeanIndexList As List(Of Integer)
        Get
            If Me._meanIndexList Is Nothing Then
                Me._meanIndexList = New List(Of Integer)()
                Me._meanIndexList.Add(1)
                Me._meanIndexList.Add(2)
                Me._meanIndexList.Add(3)
                Me._meanIndexList.Add(6)
                Me._meanIndexList.Add(7)
                Me._meanIndexList.Add(8)
            End If
            Return Me._meanIndexList
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetCustomShow As Presentation.CustomShow
        Dim customShowSlide As Presentation.Slide

        'カスタムショーの個数が一つであることの確認
        If WorkDocument.Presentation.CustomShowList.Count() <> 1 Then
            Return False
        End If

        'スライドショーの名前で指定されたスライドショーの存在確認
        targetCustomShow = WorkDocument.Presentation.CustomShowList.Where(Function(cl) MeanText.Equals(cl.Name)).FirstOrDefault()

        If targetCustomShow Is Nothing Then
            Return False
        End If

        '指定したスライドの順番が、スライドの並び順と一致していることを確認する
        Dim index As Integer = 0

        For Each slideId As UInt32 In targetCustomShow.SlideIdList.Values()
            ' IndexOf is zero-based, so adding 1 turns it into the 1-based position stored in
            ' MeanIndexList.
            customShowSlide = WorkDocument.Slides.GetById(slideId)

            ' Rejects any slide whose position is not among the expected ones.
            If Not MeanIndexList.Contains(WorkDocument.Slides.IndexOf(customShowSlide) + 1) Then
                '行事のスライドIDが未指定のスライドIDと一致しない場合
                Return False
            End If

            ' The order must match as well; for a show listing 1, 3, 2, the check fails at index 1
            ' because 2 is expected but 3 is found.
            If Not MeanIndexList(index) = WorkDocument.Slides.IndexOf(customShowSlide) + 1 Then
                Return False
            End If

            index = index + 1
        Next slideId

        ' A show listing only slides 1, 2 and 3 passes the loop but ends with index 3, not 6.
        If index <> MeanIndexList.Count Then
            Return False
        End If

        Return True
    End Function
End Class
