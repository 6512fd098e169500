' Checks that the first table on the slide titled MeanTitleText carries the same table style in
' the work and answer documents. In each document the table is reached through the first graphic
' frame whose XML holds a table. The style comparison itself is left to the base class's
' IsSameTableStyle.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Public Class Verifier2_2_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "検診を受けない理由"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Presentation.Slide =
            WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide =
            AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' 対象図表を取得
        Dim workTableFrame As Presentation.GraphicFrame =
            workSlide.GraphicFrames.FirstOrDefault(
                Function(g) g.Source.Descendants(Of OpenXmlDrawing.Table)().FirstOrDefault() IsNot Nothing)
        ' The Descendants test skips frames that hold no table, so a slide with no table at all
        ' fails here.
        If workTableFrame Is Nothing Then
            Return False
        End If
        Dim answerTableFrame As Presentation.GraphicFrame =
            answerSlide.GraphicFrames.FirstOrDefault(
                Function(g) g.Source.Descendants(Of OpenXmlDrawing.Table)().FirstOrDefault() IsNot Nothing)

        ' 図表を取得
        If workTableFrame.Graphic Is Nothing OrElse
             workTableFrame.Graphic.GraphicData Is Nothing Then
            Return False
        End If
        Dim workTable As PowerPoint2016Wrapper.Drawing.Table = workTableFrame.Graphic.GraphicData.Table
        ' A frame whose graphic data yields no table fails, even though the frame was chosen for
        ' holding one.
        If workTable Is Nothing Then
            Return False
        End If
        Dim answerTable As PowerPoint2016Wrapper.Drawing.Table = answerTableFrame.Graphic.GraphicData.Table

        ' スタイルを比較
        If Not IsSameTableStyle(workTable, answerTable) Then
            ' Only the style is compared; cell text and sizes are not examined here.
            Return False
        End If

        Return True
    End Function
End Class
