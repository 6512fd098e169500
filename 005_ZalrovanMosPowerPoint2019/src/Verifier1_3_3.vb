' Compares run formatting on the titled slide, shape by shape and paragraph by paragraph, at
' matching positions. For each run, it checks that run properties are present on both sides or
' neither. Where both have them, underline, bold, font size and italic must all be equal.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_3_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "スケジュール（案）"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' This null check covers the work slide only, while the answer slide is read directly on
        ' the next line.
        If workSlide Is Nothing Then Return False
        ' Equal shape counts let the work and answer shapes be paired by index.
        If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then Return False

        For index As Integer = 0 To workSlide.ShapeTree.Count - 1

            Dim workShape = workSlide.ShapeTree(index)
            Dim answerShape = answerSlide.ShapeTree(index)

            ' Every work shape must have a text body. The answer shape's body is read without a
            ' check.
            If workShape.TextBody Is Nothing Then Return False
            Dim workParagraphs = workShape.TextBody.Paragraphs
            Dim answerParagraphs = answerShape.TextBody.Paragraphs
            If Not workParagraphs.Count = answerParagraphs.Count Then Return False

            For num = 0 To workParagraphs.Count - 1

                Dim workParagraph As Drawing.Paragraph = workParagraphs(num)
                Dim answerParagraph As Drawing.Paragraph = answerParagraphs(num)

                ' The work side may have fewer runs than the answer but not more. For example, 2
                ' work runs against 3 answer runs compares only the first two.
                If workParagraph.Runs.Count > answerParagraph.Runs.Count Then Return False
                For i = 0 To workParagraph.Runs.Count - 1

                    Dim workRunProperties As Drawing.RunProperties = workParagraph.Runs(i).RunProperties
                    Dim answerRunProperties As Drawing.RunProperties = answerParagraph.Runs(i).RunProperties

                    ' A run with formatting on only one side fails. Runs with no properties on
                    ' either side are accepted.
                    If workRunProperties Is Nothing Xor answerRunProperties Is Nothing Then Return False

                    ' Only these four attributes are compared, so other differences such as color
                    ' or typeface go unnoticed.
                    If Not workRunProperties Is Nothing _
                        AndAlso Not answerRunProperties Is Nothing Then
                        ' 「下線」属性が異なる場合は処理終了
                        If Not workRunProperties.Underline.Equals(answerRunProperties.Underline) Then Return False

                        ' 「太字」属性が異なる場合は処理終了
                        If Not workRunProperties.Bold.Equals(answerRunProperties.Bold) Then Return False

                        ' 「サイズ」属性が異なる場合は処理終了
                        If Not workRunProperties.FontSize.Equals(answerRunProperties.FontSize) Then Return False

                        ' 「斜体」属性が異なる場合は処理終了
                        If Not workRunProperties.Italic.Equals(answerRunProperties.Italic) Then Return False

                    End If

                Next

            Next

        Next

        ' All shapes, paragraphs and compared runs matched.
        Return True

    End Function

End Class
