Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''4.2.4
'''「会員料金」のスライドにある表に、「中間行」のオプションを設定して下さい。
'''</summary>
Public Class Verifier4_2_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title text used to find the table slide in both presentations.
    ''' </summary>
    Const MeanTitleText As String = "会員料金"

    ''' <summary>
    ''' Compares the table on the titled slide with the answer. Chart and table presence must agree,
    ''' then the style name and six table flags must all be equal.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'グラフィックフレーム数一致
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            Return False
        End If

        ' As in the chart checks, only the first graphic frame on each slide is inspected.
        Dim workGraphicData As Drawing.GraphicData = workSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData
        Dim answerGraphicData As Drawing.GraphicData = answerSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData

        'グラフが挿入されていることを検査
        If (workGraphicData.Chart Is Nothing) Xor (answerGraphicData.Chart Is Nothing) Then
            ' Xor is True only when exactly one side has a chart. If both have one or neither
            ' does, the check moves on.
            Return False
        End If

        '表が挿入されていることを検査
        If (workGraphicData.Table Is Nothing) Xor (answerGraphicData.Table Is Nothing) Then
            Return False
        End If

        Dim workTable As Drawing.Table = workGraphicData.Table
        Dim answerTable As Drawing.Table = answerGraphicData.Table

        ' [表のスタイル]が一致
        If String.Equals(workTable.TableProperties.TableStyle.StyleName, answerTable.TableProperties.TableStyle.StyleName) = False Then
            ' Style names must be equal as strings, so a different table style fails even when the
            ' flags below all match.
            Return False
        End If

        '縞模様：行
        If workTable.TableProperties.BandRow <> answerTable.TableProperties.BandRow Then
            ' Each flag is compared one-to-one with the answer. A flag switched on that the answer
            ' leaves off fails just as one left off does.
            Return False
        End If

        '縞模様：列
        If workTable.TableProperties.BandColumn <> answerTable.TableProperties.BandColumn Then
            Return False
        End If

        '太字：最初の行
        If workTable.TableProperties.FirstRow <> answerTable.TableProperties.FirstRow Then
            Return False
        End If
        '太字：最初の列
        If workTable.TableProperties.FirstColumn <> answerTable.TableProperties.FirstColumn Then
            Return False
        End If
        '太字：最後の行
        If workTable.TableProperties.LastRow <> answerTable.TableProperties.LastRow Then
            Return False
        End If
        '太字：最後の列
        If workTable.TableProperties.LastColumn <> answerTable.TableProperties.LastColumn Then
            Return False
        End If

        ' Reached only when the style and all six flags agree.
        Return True

    End Function
End Class
