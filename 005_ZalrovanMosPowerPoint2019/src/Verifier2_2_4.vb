' Checks that the slide titled MeanTitleText in the work document holds a table styled like the
' table on the answer document's slide with the same title. It finds the slide by title, takes the
' first graphic frame containing a DrawingML table, and reads the table from that frame's graphic
' data. It then passes the work and answer tables to the inherited IsSameTableStyle. A missing
' work slide, frame, graphic data or table returns False.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.[Drawing]
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DFT = DocumentFormat.OpenXml.Drawing
Imports DP = DocumentFormat.OpenXml.Presentation

Public Class Verifier2_2_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText = "検診を受けない理由"
    Protected Overrides Function VerifyInner() As Boolean
        Dim w_targetSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If w_targetSlide Is Nothing Then
            Return False
        End If
        Dim a_targetSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Frames are matched by searching their whole XML subtree for a table, so frames that hold
        ' no table are skipped and only the first frame with one is used.
        Dim w_table = w_targetSlide.GraphicFrames.FirstOrDefault(Function(g) g.Source.Descendants(Of [DFT].Table).FirstOrDefault() IsNot Nothing)
        If w_table Is Nothing Then
            Return False
        End If
        Dim a_table = a_targetSlide.GraphicFrames.FirstOrDefault(Function(g) g.Source.Descendants(Of [DFT].Table).FirstOrDefault() IsNot Nothing)
        If w_table.Graphic Is Nothing OrElse w_table.Graphic.GraphicData Is Nothing Then
            Return False
        End If
        Dim w_tbl = w_table.Graphic.GraphicData.Table
        If w_tbl Is Nothing Then
            Return False
        End If
        Dim a_tbl = a_table.Graphic.GraphicData.Table
        ' The work table goes first and the answer table second. A False result from the
        ' base-class comparison fails the check.
        If Not Me.IsSameTableStyle(w_tbl, a_tbl) Then
            Return False
        End If
        Return True
    End Function

End Class
