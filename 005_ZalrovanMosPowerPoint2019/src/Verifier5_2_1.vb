Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports System.Reflection

''' <summary>
''' 5-2-1 「研修の運用」スライドに挿入された画像オブジェクトのトリミング・位置・サイズを検証します。
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_2_1
    Inherits AbstractPresentationDocumentVerifier

    ' スライドタイトル：研修の運用 
    Private Const MeanSlideTitle As String = "研修の運用"

    ''' <summary>
    ''' Compares a picture on the slide titled 研修の運用 in the work document against the same slide in
    ''' the answer document. It returns False at the first check that fails and True only when all
    ''' pass. It locates both slides by title, requires equal picture counts, then takes the first
    ''' picture from each. The work picture must carry a crop rectangle. Its rotate-with-shape flag,
    ''' left, top and bottom crops, offset and height must match the answer's, while its right crop
    ''' has a fixed minimum and its width a fixed maximum. Each check uses the objects fetched
    ''' before it, so the steps must stay in this order.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' Each log entry is written before its check, so the last entry logged shows the value
        ' that ended the check.
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-1 問題ファイルスライド取得", System.Diagnostics.TraceEventType.Information)
        ' Looks up the work slide by its title text through GetBySlideTitle; when no slide is
        ' found, Nothing is returned here.
        Dim workSlide As Presentation.Slide = MyBase.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        ' A work document without a slide of this title fails at once, before reaching any of the
        ' picture checks.
        If workSlide Is Nothing Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-2 解答ファイルスライド取得", System.Diagnostics.TraceEventType.Information)
        ' The answer slide is looked up by the same title, so both documents must share this slide
        ' title for the comparison to line up.
        Dim answerSlide As Presentation.Slide = MyBase.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-3 問題ファイルと解答ファイルShapeTree内Pictures数比較", System.Diagnostics.TraceEventType.Information)
        ' Only the first picture of each slide is compared, and only after the picture counts are
        ' found equal.
        If workSlide.ShapeTree.Pictures.Count <> answerSlide.ShapeTree.Pictures.Count Then
            ' A differing count, for example one picture on the work slide and two on the answer
            ' slide, fails before any picture is read.
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-4 問題ファイルPicture取得", System.Diagnostics.TraceEventType.Information)
        ' FirstOrDefault takes the picture that comes first in the shape tree, so with several
        ' pictures the order in the tree decides which pair is compared.
        Dim workPicture As Presentation.Picture = workSlide.ShapeTree.Pictures.FirstOrDefault

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-5 解答ファイルPicture取得", System.Diagnostics.TraceEventType.Information)
        Dim answerPicture As Presentation.Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        ' A work picture with no crop rectangle fails here, and the crop checks below read
        ' SourceRectangle without checking it again.
        If workPicture.BlipFill.SourceRectangle Is Nothing Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-6 問題ファイルBlipFill.RotateWithShape：" & workPicture.BlipFill.RotateWithShape.Value, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-7 解答ファイルBlipFill.RotateWithShape：" & answerPicture.BlipFill.RotateWithShape.Value, System.Diagnostics.TraceEventType.Information)
        ' The flag is compared through the base class helper with Nothing as its third argument,
        ' and a False result ends verification.
        If Not MyBase.IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.BooleanValue)(workPicture.BlipFill.RotateWithShape, answerPicture.BlipFill.RotateWithShape, Nothing) Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-8 問題ファイルBlipFill.SourceRectangle.Left：" & workPicture.BlipFill.SourceRectangle.Left, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-9 解答ファイルBlipFill.SourceRectangle.Left：" & answerPicture.BlipFill.SourceRectangle.Left, System.Diagnostics.TraceEventType.Information)
        ' Left, top and bottom crops must equal the answer's exactly. Crop values are in
        ' thousandths of a percent of the image, so 12728 is 12.728%.
        If workPicture.BlipFill.SourceRectangle.Left <> answerPicture.BlipFill.SourceRectangle.Left Then
            ' A left crop differing by a single unit, such as 12001 against 12000, fails here.
            Return False
        End If

        ' Only the work value is logged because this check uses a fixed threshold instead of the
        ' answer's value.
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-10 問題ファイルBlipFill.SourceRectangle.Right（12728と比較）：" & workPicture.BlipFill.SourceRectangle.Right, System.Diagnostics.TraceEventType.Information)
        ' The right crop is a lower bound, not an equality. Cropping 12.728% or more off the right
        ' passes, and less fails.
        If workPicture.BlipFill.SourceRectangle.Right < 12728 Then
            ' Traced: a right crop of 12727 fails, while 12728 or 20000 passes.
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-11 問題ファイルBlipFill.SourceRectangle.Top：" & workPicture.BlipFill.SourceRectangle.Top, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-12 解答ファイルBlipFill.SourceRectangle.Top：" & answerPicture.BlipFill.SourceRectangle.Top, System.Diagnostics.TraceEventType.Information)
        ' Top and bottom are compared separately, so a vertical crop moved from one edge to the
        ' other still fails even if its total stays the same.
        If workPicture.BlipFill.SourceRectangle.Top <> answerPicture.BlipFill.SourceRectangle.Top Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-13 問題ファイルBlipFill.SourceRectangle.Bottom：" & workPicture.BlipFill.SourceRectangle.Bottom, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-14 解答ファイルBlipFill.SourceRectangle.Bottom：" & answerPicture.BlipFill.SourceRectangle.Bottom, System.Diagnostics.TraceEventType.Information)
        If workPicture.BlipFill.SourceRectangle.Bottom <> answerPicture.BlipFill.SourceRectangle.Bottom Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-15 問題ファイルTransform2D.Offset.X：" & workPicture.ShapeProperties.Transform2D.Offset.X, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-16 解答ファイルTransform2D.Offset.X：" & answerPicture.ShapeProperties.Transform2D.Offset.X, System.Diagnostics.TraceEventType.Information)
        ' The position must match the answer exactly in EMU, so a shift of one unit fails.
        If workPicture.ShapeProperties.Transform2D.Offset.X <> answerPicture.ShapeProperties.Transform2D.Offset.X Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-17 問題ファイルTransform2D.Offset.Y：" & workPicture.ShapeProperties.Transform2D.Offset.Y, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-18 解答ファイルTransform2D.Offset.Y：" & answerPicture.ShapeProperties.Transform2D.Offset.Y, System.Diagnostics.TraceEventType.Information)
        ' The vertical position is held to the same exact rule as X.
        If workPicture.ShapeProperties.Transform2D.Offset.Y <> answerPicture.ShapeProperties.Transform2D.Offset.Y Then
            Return False
        End If

        ' As with the right crop, the answer's width is not read, so only the work value is
        ' logged.
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-19 問題ファイルTransform2D.Extents.Cx（3754713と比較）：" & workPicture.ShapeProperties.Transform2D.Extents.Cx, System.Diagnostics.TraceEventType.Information)
        ' The width is only bounded above. Any width up to 3754713 EMU passes, so a narrower
        ' picture is accepted.
        If workPicture.ShapeProperties.Transform2D.Extents.Cx > 3754713 Then
            ' Traced: a width of 3754713 passes, 3754714 fails, and 3000000 passes.
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-20 問題ファイルTransform2D.Extents.Cy：" & workPicture.ShapeProperties.Transform2D.Extents.Cy, System.Diagnostics.TraceEventType.Information)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "5-2-1-21 解答ファイルTransform2D.Extents.Cy：" & answerPicture.ShapeProperties.Transform2D.Extents.Cy, System.Diagnostics.TraceEventType.Information)
        ' Unlike the width bound, the height must equal the answer's exactly.
        If workPicture.ShapeProperties.Transform2D.Extents.Cy <> answerPicture.ShapeProperties.Transform2D.Extents.Cy Then
            Return False
        End If

        ' Reached only after every check above has passed in turn.
        Return True

    End Function
End Class
