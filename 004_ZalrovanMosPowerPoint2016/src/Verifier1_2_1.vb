' Compares the formatting of a slide's title text in the work presentation with the same slide in
' the answer presentation, and separately checks that a named text placeholder has no explicit
' text colour. VerifyInner finds the slide by title in both files, takes each slide's Title
' placeholder, and passes both to IsSameWordArt. IsSameWordArt compares bold, the outline (through
' IsSameOutLine) and the scheme-colour text fill. VerifyInnerMistake reads only the work file and
' fails when any run in the placeholder carries a SolidFill. Every comparison returns False at the
' first difference.
Imports System
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

Public Class Verifier1_2_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Both verification methods find the slide by this exact title text, so changing it changes
    ''' which slide is checked in both files.
    ''' </summary>
    Private Const MeanTitletext As String = "活き活きパソコン倶楽部の特徴"
    ''' <summary>
    ''' VerifyInnerMistake matches this shape name exactly with Equals, so a shape with a different
    ''' name makes that check return False.
    ''' </summary>
    Private Const TextShapeName As String = "テキスト プレースホルダー 2"

    Protected Overrides Function VerifyInner() As Boolean
        'あらかじめ回答ファイルでタイトルから検索すたスライドを取得しておく必要がある
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitletext)
        ' If the slide is missing on either side, the check fails before any shape is looked up.
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitletext)

        'スライドが取得出来たかどうか
        If workSlide Is Nothing OrElse answerSlide Is Nothing Then
            Return False
        End If


        'ワードアートオブジェクトを取得
        Dim workWordArt As PowerPoint2016Wrapper.Presentation.Shape = workSlide.ShapeTree.FirstOrDefault(Function(st) st.PlaceHolderType.Equals(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Title))
        ' The first shape whose placeholder type is Title is taken on each side, and only that
        ' shape's formatting is compared.
        Dim answerWordArt As PowerPoint2016Wrapper.Presentation.Shape = answerSlide.ShapeTree.FirstOrDefault(Function(st) st.PlaceHolderType.Equals(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Title))

        '体裁のチェック
        If IsSameWordArt(workWordArt, answerWordArt) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Succeeds only when the named placeholder has at least one paragraph and no run beneath it
    ''' has a SolidFill anywhere in its element tree.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        'あらかじめ回答ファイルでタイトルから検索すたスライドを取得しておく必要がある
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitletext)

        'テキスト フレームを取得する
        Dim targetShape As PowerPoint2016Wrapper.Presentation.Shape = workSlide.ShapeTree.FirstOrDefault(Function(sh As PowerPoint2016Wrapper.Presentation.Shape) sh.Name.Equals(TextShapeName))

        If targetShape Is Nothing Then
            Return False
        End If

        ' A shape with no text body or with zero paragraphs counts as a failure rather than an
        ' empty pass.
        If targetShape.TextBody Is Nothing OrElse targetShape.TextBody.Paragraphs Is Nothing OrElse targetShape.TextBody.Paragraphs.Count <= 0 Then
            Return False
        End If


        '全てのテキストの色を調べる
        For Each para As PowerPoint2016Wrapper.Drawing.Paragraph In targetShape.TextBody.Paragraphs

            '実行単位を取得する
            Dim runObj As PowerPoint2016Wrapper.Drawing.Runs = para.Runs

            '全ての実行単位を調査する
            If runObj.FirstOrDefault(Function(r As PowerPoint2016Wrapper.Drawing.Run) r.Source.Descendants(Of SolidFill)().FirstOrDefault IsNot Nothing) IsNot Nothing Then
                ' A single run with a SolidFill descendant, in any paragraph, ends the check with
                ' False; for example, three plain runs and one coloured run give False.
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Only the first RunProperties found under each shape is compared, so later runs are not
    ''' examined. The checks run in the order bold, outline, then text fill.
    ''' </summary>
    Private Function IsSameWordArt(workShape As PowerPoint2016Wrapper.Presentation.Shape, answerShape As PowerPoint2016Wrapper.Presentation.Shape) As Boolean
        Dim workWordArt As RunProperties = workShape.Source.Descendants(Of RunProperties).FirstOrDefault
        Dim answerWordArt As RunProperties = answerShape.Source.Descendants(Of RunProperties).FirstOrDefault

        ' This presence rule repeats throughout: Xor is True when exactly one side is Nothing. For
        ' example, rPr in the work file and none in the answer gives False Xor True, so the shapes
        ' differ.
        If workWordArt Is Nothing Xor answerWordArt Is Nothing Then
            Return False
        End If

        ' Neither shape has run properties, so nothing is left to compare and the shapes count as
        ' the same.
        If workWordArt Is Nothing AndAlso answerWordArt Is Nothing Then
            Return True
        End If

        If IsSameVal_OpenXmlSimpleType(workWordArt.Bold, answerWordArt.Bold) = False Then
            Return False
        End If

        If IsSameOutLine(workWordArt.Outline, answerWordArt.Outline) = False Then
            Return False
        End If

        Dim workSolidFill As SolidFill = workWordArt.Elements(Of SolidFill).FirstOrDefault
        Dim answerSolidFill As SolidFill = answerWordArt.Elements(Of SolidFill).FirstOrDefault

        If workSolidFill Is Nothing Xor answerSolidFill Is Nothing Then
            Return False
        End If

        ' Only the SchemeColor child of the fill is compared. When both fills lack a scheme
        ' colour, this block passes without comparing colours.
        If Not workSolidFill Is Nothing AndAlso Not answerSolidFill Is Nothing Then

            If workSolidFill.SchemeColor Is Nothing Xor answerSolidFill.SchemeColor Is Nothing Then
                Return False
            End If


            If Not workSolidFill.SchemeColor Is Nothing AndAlso Not answerSolidFill.SchemeColor Is Nothing Then

                If IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.Val, answerSolidFill.SchemeColor.Val) = False Then
                    Return False
                End If

                ' Luminance modulation and offset must each be present on both sides or on
                ' neither, and where present their values must be equal.
                Dim workLuminanceModulation As LuminanceModulation = workSolidFill.SchemeColor.Elements(Of LuminanceModulation).FirstOrDefault
                Dim answerLuminanceModulation As LuminanceModulation = answerSolidFill.SchemeColor.Elements(Of LuminanceModulation).FirstOrDefault

                If workLuminanceModulation Is Nothing Xor answerLuminanceModulation Is Nothing Then
                    Return False
                End If

                If Not workLuminanceModulation Is Nothing AndAlso Not answerLuminanceModulation Is Nothing Then
                    If IsSameVal_OpenXmlSimpleType(workLuminanceModulation.Val, answerLuminanceModulation.Val) = False Then
                        Return False
                    End If

                End If

                Dim workLuminanceOffset As LuminanceOffset = workSolidFill.SchemeColor.Elements(Of LuminanceOffset).FirstOrDefault
                Dim answerLuminanceOffset As LuminanceOffset = answerSolidFill.SchemeColor.Elements(Of LuminanceOffset).FirstOrDefault

                If workLuminanceOffset Is Nothing Xor answerLuminanceOffset Is Nothing Then
                    Return False
                End If

                If Not workLuminanceOffset Is Nothing AndAlso Not answerLuminanceOffset Is Nothing Then
                    If IsSameVal_OpenXmlSimpleType(workLuminanceOffset.Val, answerLuminanceOffset.Val) = False Then
                        Return False
                    End If

                End If

            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Outlines match when both are absent, or when width, fill scheme colour and preset dash all
    ''' agree. Luminance adjustments on the outline colour are not compared.
    ''' </summary>
    Private Function IsSameOutLine(workOutLine As Outline, answerOutLine As Outline) As Boolean
        If workOutLine Is Nothing Xor answerOutLine Is Nothing Then
            Return False
        End If

        If workOutLine Is Nothing AndAlso answerOutLine Is Nothing Then
            Return True
        End If

        If IsSameVal_OpenXmlSimpleType(workOutLine.Width, answerOutLine.Width) = False Then
            Return False
        End If

        Dim workSolidFill As SolidFill = workOutLine.Elements(Of SolidFill).FirstOrDefault
        Dim answerSolidFill As SolidFill = answerOutLine.Elements(Of SolidFill).FirstOrDefault

        If workSolidFill Is Nothing Xor answerSolidFill Is Nothing Then
            Return False
        End If

        If Not workSolidFill Is Nothing AndAlso Not answerSolidFill Is Nothing Then

            If workSolidFill.SchemeColor Is Nothing Xor answerSolidFill.SchemeColor Is Nothing Then
                Return False
            End If

            If Not workSolidFill.SchemeColor Is Nothing AndAlso Not answerSolidFill.SchemeColor Is Nothing Then
                If IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.Val, answerSolidFill.SchemeColor.Val) = False Then
                    Return False
                End If
            End If
        End If

        ' If a dash element is present on only one side, the outlines are a mismatch.
        Dim workPresetDash As PresetDash = workOutLine.Elements(Of PresetDash).FirstOrDefault
        Dim answerPresetDash As PresetDash = answerOutLine.Elements(Of PresetDash).FirstOrDefault

        If workPresetDash Is Nothing Xor answerPresetDash Is Nothing Then
            Return False
        End If

        If Not workPresetDash Is Nothing AndAlso Not answerPresetDash Is Nothing Then
            If IsSameVal_OpenXmlSimpleType(workPresetDash.Val, answerPresetDash.Val) = False Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
