' Compares the shapes of the drawing reached from the first graphic frame on one titled slide with
' the answer document, pairing shapes by index. VerifyInner requires equal graphic frame counts
' and equal shape counts. For each pair it then checks the preset geometry and the serialized
' solid fill and outline. Where the answer shape has a text body, it also checks the text.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Dml = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Ofd = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Office.Drawing

''' <summary>
''' <para>「色による分類」スライドにおいて、「赤」と「白」の円に対して</para>
''' <para>・「白」の円の塗りつぶしの色を「薄い緑、背景 2」の"ベージュ"にする</para>
''' <para>・「白」の円の枠線を、幅、1.5 pt、透過性30％の「赤」に近い色にする</para>
''' </summary>
Public Class Verifier5_3_5
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title that selects the slide in both documents.
    ''' </summary>
    Private Const MeanTitleText As String = "色による分類"

    Protected Overrides Function VerifyInner() As Boolean
        Dim oWorkSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim oAnsSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        If oWorkSlide Is Nothing OrElse oWorkSlide.GraphicFrames.Count <> oAnsSlide.GraphicFrames.Count Then
            Return False
        End If

        ' The shape tree comes from the drawing that the first graphic frame's graphic data refers
        ' to by relationship id.
        Dim workShapes As Dml.ShapeTree = oWorkSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree
        Dim answerShapes As Dml.ShapeTree = oAnsSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree

        ' Shapes are paired by position, so equal counts keep the loop inside both lists, and a
        ' reordered drawing fails.
        If workShapes.Shapes.Count <> answerShapes.Shapes.Count Then
            Return False
        End If

        For i As Integer = 0 To workShapes.Shapes.Count - 1
            Dim workShape As Ofd.Shape = workShapes.Shapes(i)
            Dim ansShape As Ofd.Shape = answerShapes.Shapes(i)

            '形状が同じ
            If workShape.ShapeProperties.PresetGeometry.Preset <> ansShape.ShapeProperties.PresetGeometry.Preset Then
                Return False
            End If

            '塗りつぶしの色、枠線の幅・色・透過性が同じ
            If workShape.ShapeProperties.Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.SolidFill)()?.OuterXml <> ansShape.ShapeProperties.Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.SolidFill)()?.OuterXml _
                OrElse workShape.ShapeProperties.OutLine?.Source.OuterXml <> ansShape.ShapeProperties.OutLine?.Source.OuterXml Then
                ' Fill and outline are compared as serialized XML strings, so any attribute or
                ' child difference fails; VB string comparison treats two Nothing results as
                ' equal, so a fill or outline missing on both sides passes.
                Return False
            End If

            'テキスト確認(もともとテキストがないからnull)
            If ansShape.TextBody IsNot Nothing Then
                ' When the answer shape has no text body, the work text is not checked at all.
                If Not String.Equals(workShape.Text, ansShape.Text) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

End Class
