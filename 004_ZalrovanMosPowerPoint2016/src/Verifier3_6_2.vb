' Compares the slide-number placeholders on the notes master of the learner's document with those
' of the answer document. The counts must match. Each pair must either both have a solid fill or
' both lack one. When the answer has a fill, a learner scheme color must match the answer's color
' and alpha, and a learner RGB color must equal fixed hex and alpha values.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing

''' <summary>3-6-2　すべてのノート マスターのプレース ホルダー「スライド番号」に与えた書式を設定する。</summary>
Public Class Verifier3_6_2
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' Slide-number placeholders come from the notes master of both the learner's file and the answer
        ' file. They are paired by position.
        Dim studentSldNbrphList As IEnumerable(Of PowerPoint2016Wrapper.Presentation.Shape) = Me.WorkDocument.NotesMaster.CommonSlideData.ShapeTree.GetByPlaceHolderType(PlaceholderValues.SlideNumber)
        Dim collectSldNbrphList As IEnumerable(Of PowerPoint2016Wrapper.Presentation.Shape) = Me.AnswerDocument.NotesMaster.CommonSlideData.ShapeTree.GetByPlaceHolderType(PlaceholderValues.SlideNumber)

        'スライド番号テキストの数が合わない場合Falseを返す
        If collectSldNbrphList.Count <> studentSldNbrphList.Count Then
            Return False
        End If

        'スライド番号の数だけ繰り返す
        For i As Integer = 0 To collectSldNbrphList.Count - 1
            ' Positional indexing relies on GetByPlaceHolderType returning shapes in the same
            ' order for both documents.
            Dim studentShape As PowerPoint2016Wrapper.Presentation.Shape = studentSldNbrphList(i)
            Dim collectShape As PowerPoint2016Wrapper.Presentation.Shape = collectSldNbrphList(i)

            '塗りつぶしの色が設定されていない場合Falseを返す
            If Not Equals(collectShape.ShapeProperties.SolidFill Is Nothing, studentShape.ShapeProperties.SolidFill Is Nothing) Then
                '両方がnullなら同じ
                Return False
            End If

            If Not collectShape.ShapeProperties.SolidFill Is Nothing Then
                '指定された色でない場合Falseを返す

                Dim studentSolidFill = studentShape.ShapeProperties.SolidFill
                Dim collectSolidFill = collectShape.ShapeProperties.SolidFill

                '色が設定されている場合は
                If Not studentSolidFill.SchemeColor Is Nothing Then

                    If studentSolidFill.SchemeColor.Value <> collectSolidFill.SchemeColor.Value Then
                        Return False
                    End If

                    If studentSolidFill.SchemeColor.Alpha.Value <> collectSolidFill.SchemeColor.Alpha.Value Then
                        Return False
                    End If

                End If

                If Not studentSolidFill.RgbColorModelHex Is Nothing Then

                    ' The RGB check uses fixed values rather than the answer document's fill.
                    If Not String.Equals(studentSolidFill.RgbColorModelHex.Value, "ED7D31") Then
                        Return False
                    End If

                    If studentSolidFill.RgbColorModelHex.Alpha.Value <> 50196 Then
                        Return False
                    End If

                End If

            End If

        Next
        ' A learner solid fill with neither a scheme color nor an RGB color passes the loop
        ' without any color check.
        Return True

    End Function


End Class
