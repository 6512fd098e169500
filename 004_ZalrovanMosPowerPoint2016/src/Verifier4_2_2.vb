' Checks that the table on the slide with the given title has the same table style and the same
' row and column flags as in the answer presentation. VerifyInner finds the slide in both
' documents and requires equal graphic-frame counts. It then inspects only the first frame and
' returns False at the first property that differs.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_2_2
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "会員料金"

#Region "Intenal Methods"

    Protected Overrides Function VerifyInner() As Boolean
        '
        ' Slideを取得
        '
        Dim workSlide As Slide
        Dim answerSlide As Slide

        workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'テーブルの数
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then Return False

        'テーブルのプロパティを比較
        Dim workGraphicData As GraphicData
        Dim answerGraphicData As GraphicData
        Dim workTable As Table
        Dim answerTable As Table

        '１個目を比較
        workGraphicData = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData
        answerGraphicData = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData

        ' A frame may hold a chart or a table, and both files must agree on which kind is present
        ' before the table is read.
        If (workGraphicData.Chart Is Nothing) Xor (answerGraphicData.Chart Is Nothing) Then Return False
        If (workGraphicData.Table Is Nothing) Xor (answerGraphicData.Table Is Nothing) Then Return False

        workTable = workGraphicData.Table
        answerTable = answerGraphicData.Table

        ' The style is matched by its name, and each of the six flag checks below compares one
        ' Boolean table option, failing at the first that differs.
        If String.Equals(workTable.TableProperties.TableStyle.StyleName, answerTable.TableProperties.TableStyle.StyleName) = False Then Return False
        If workTable.TableProperties.BandRow = answerTable.TableProperties.BandRow = False Then Return False
        If workTable.TableProperties.BandColumn = answerTable.TableProperties.BandColumn = False Then Return False
        If workTable.TableProperties.FirstRow = answerTable.TableProperties.FirstRow = False Then Return False
        If workTable.TableProperties.FirstColumn = answerTable.TableProperties.FirstColumn = False Then Return False
        If workTable.TableProperties.LastRow = answerTable.TableProperties.LastRow = False Then Return False
        If workTable.TableProperties.LastColumn = answerTable.TableProperties.LastColumn = False Then Return False

        Return True
    End Function

#End Region

End Class
