Imports System
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
''' Compares the table style and the six table style options of the first table on the titled
''' slide with the answer file.
''' </summary>
Public Class Verifier1_3_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "上高地のおもな動物"

    ''' <summary>
    ''' Steps run in a fixed order: find the titled slide in both files, take the first table frame
    ''' on each, compare table styles, then compare the six option flags; the first mismatch returns
    ''' False.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        'あらかじめ検索すたスライドを取得しておく必要がある
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドが取得出来たかどうか
        If workSlide Is Nothing Then
            Return False
        End If

        ' The answer slide is found by the same title, so the learner's table is paired with the
        ' table at the same place in the answer file.
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The first graphic frame that contains a table is used. Frames holding charts,
        ' SmartArt or pictures are skipped.
        Dim workTableGraphicFrame As GraphicFrame = workSlide.GraphicFrames.FirstOrDefault(Function(g As GraphicFrame) g.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Table)().FirstOrDefault IsNot Nothing)

        'グラフィック フレームがからでは無いか
        If workTableGraphicFrame Is Nothing Then
            Return False
        End If

        ' The answer frame is chosen by the same rule as the learner frame, so the first table on
        ' each slide is compared.
        Dim answerTableGraphicFrame As GraphicFrame = answerSlide.GraphicFrames.FirstOrDefault(Function(g As GraphicFrame) g.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Table)().FirstOrDefault IsNot Nothing)

        '表を取得する　　ここですでにチェックしている
        If workTableGraphicFrame.Graphic Is Nothing OrElse workTableGraphicFrame.Graphic.GraphicData Is Nothing Then
            Return False
        End If

        Dim workTable As Table = workTableGraphicFrame.Graphic.GraphicData.Table


        If workTable Is Nothing Then
            Return False
        End If

        Dim answerTable As Table = answerTableGraphicFrame.Graphic.GraphicData.Table

        'テーブルのスタイルが指定されているかどうか
        If IsSameTableStyle(workTable, answerTable) = False Then
            Return False
        End If

        'プロパティー
        Dim workTableProperty As TableProperties = workTable.TableProperties


        If workTableProperty Is Nothing Then
            Return False
        End If

        Dim answerTableProperty As TableProperties = answerTable.TableProperties


        'テーブルのオプションでの設定が一致しているか？

        If workTableProperty.FirstColumn <> answerTableProperty.FirstColumn Then
            ' Each option must equal the answer's value; for example, a learner who turns on First
            ' Column where the answer leaves it off fails at this first comparison.
            Return False
        End If

        If workTableProperty.BandColumn <> answerTableProperty.BandColumn Then
            Return False
        End If

        If workTableProperty.BandRow <> answerTableProperty.BandRow Then
            Return False
        End If

        If workTableProperty.FirstRow <> answerTableProperty.FirstRow Then
            Return False
        End If

        If workTableProperty.LastColumn <> answerTableProperty.LastColumn Then
            Return False
        End If

        If workTableProperty.LastRow <> answerTableProperty.LastRow Then
            Return False
        End If

        ' Reached only when the table style and all six options match the answer file.
        Return True
    End Function


End Class
