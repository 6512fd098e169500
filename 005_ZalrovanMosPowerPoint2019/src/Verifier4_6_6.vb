' Checks the slide titled MeanSliteTitle. The first table anywhere in the work slide's shape tree
' must match the answer's first table under IsSameTableString. The work slide's first graphic
' frame must also carry graphic data and lie inside a fixed position window. The answer slide is
' used only for the table comparison.
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports D = DocumentFormat.OpenXml.Drawing

Public Class Verifier4_6_6
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "名門エステサロン"

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As P.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        If workSlide Is Nothing Then Return False

        Dim answerSlide As P.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        Dim work = workSlide.ShapeTree.Source.Descendants(Of D.Table)().FirstOrDefault
        If work Is Nothing Then Return False
        Dim answer = answerSlide.ShapeTree.Source.Descendants(Of D.Table)().FirstOrDefault

        If Not IsSameTableString(work, answer) Then Return False


        If workSlide.GraphicFrames.Count = 0 Then Return False

        Dim gFrame = workSlide.GraphicFrames(0)

        If gFrame.Graphic Is Nothing Then Return False
        If gFrame.Graphic.GraphicData Is Nothing Then Return False

        ' Both ranges are inclusive bounds on the frame's offset: a Y of 3621892 passes and
        ' 3621891 fails, and X may run from 0 to 4064000.
        If gFrame.Transform.Offset.Y < 3621892 OrElse gFrame.Transform.Offset.Y > 5374640 Then Return False
        If gFrame.Transform.Offset.X < 0 OrElse gFrame.Transform.Offset.X > 4064000 Then Return False

        Return True
    End Function

End Class
