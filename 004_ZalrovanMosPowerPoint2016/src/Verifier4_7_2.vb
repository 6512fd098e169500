' Grades a text box typed on the slide with the fixed title, using only the work document. It
' takes the first shape whose text equals the target text. That shape must be flagged as a text
' box, have horizontal text, and use size 4000 in every run. Its offset-plus-extents rectangle
' must also lie wholly inside the Tolerance rectangle.
Imports System.Drawing
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports DrawingML = DocumentFormat.OpenXml.Drawing
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　テキストボックスを挿入する
''' </summary>
Public Class Verifier4_7_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "プランを選ぼう"
    Private Const TargetText As String = "あなたのプランは？"
    ''' <summary>
    ''' Open XML run sizes are in hundredths of a point, so 4000 means 40 pt.
    ''' </summary>
    Private Const FontSize As Integer = 4000

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        Dim workShapeTree = workSlide.ShapeTree

        ' The text must match exactly; extra spaces or line breaks make the shape go unfound.
        Dim isInputedTextBox = Function(sp As P.Presentation.Shape) sp.Text.Equals(TargetText)
        Dim workSp = workShapeTree.FirstOrDefault(isInputedTextBox)

        If workSp Is Nothing Then Return False

        If workSp.NonVisualShapeProperties Is Nothing Then Return False

        If workSp.NonVisualShapeProperties.NonVisualShapeDrawingProperties Is Nothing Then Return False

        If Not workSp.NonVisualShapeProperties.NonVisualShapeDrawingProperties.TextBox Then Return False

        If workSp.TextBody Is Nothing Then Return False

        If workSp.TextBody.BodyProperties Is Nothing Then Return False

        If Not workSp.TextBody.BodyProperties.Vertical = DrawingML.TextVerticalValues.Horizontal Then Return False

        ' Every run property in the body is scanned, not only the first paragraph's.
        Dim runPropList = workSp.TextBody.Source.Descendants(Of DrawingML.RunProperties)()

        ' One run of any other size is enough to fail the check.
        Dim hasOtherFontSize = Function(rp As DrawingML.RunProperties) Not rp.FontSize.Value = Verifier4_7_2.FontSize
        Dim otherSizeRunProperties = runPropList.FirstOrDefault(hasOtherFontSize)
        If otherSizeRunProperties IsNot Nothing Then Return False

        'transform2Dをチェック
        If workSp.ShapeProperties Is Nothing Then Return False
        If workSp.ShapeProperties.Transform2D Is Nothing Then Return False

        Dim shapeRectangle = GetShapeRectangle(workSp.ShapeProperties.Transform2D)
        ' Rectangle.Contains is true only when the whole shape, edges included, fits inside
        ' Tolerance.
        If Not Tolerance.Contains(shapeRectangle) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Spans x 0 to 12192000 and y 4561523 to 6858000, in the same units as the shape's
    ''' Transform2D.
    ''' </summary>
    Private ReadOnly Tolerance As Rectangle = Rectangle.FromLTRB(0, 4561523, 12192000, 6858000)


    ''' <summary>
    ''' Offset gives the top-left corner and offset plus extents the bottom-right; offset (100,
    ''' 5000000) with extents (200, 300) gives LTRB 100, 5000000, 300, 5000300. A sum outside
    ''' Integer range throws an OverflowException in CInt.
    ''' </summary>
    Private Function GetShapeRectangle(xfrm As P.Drawing.Transform2D) As Rectangle
        Dim left As Integer = CType(xfrm.Offset.X, Integer)
        Dim top As Integer = CType(xfrm.Offset.Y, Integer)
        Dim right As Integer = CInt(xfrm.Offset.X + xfrm.Extents.Cx)
        Dim bottom As Integer = CInt(xfrm.Offset.Y + xfrm.Extents.Cy)
        Return Rectangle.FromLTRB(left, top, right, bottom)
    End Function

End Class
