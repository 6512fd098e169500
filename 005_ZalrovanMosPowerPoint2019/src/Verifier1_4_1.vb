' Grades one exercise by comparing a work presentation with an answer presentation. In each file
' it finds the slide whose centered-title placeholder holds the constant title, then the picture
' with the constant name, and reads that picture's AnimationId. The id picks out the AnimateMotion
' in the slide's timing tree whose first ShapeTarget points at the picture. IsSameAnimMotion then
' compares the two motions' path attributes, timing, fill and ordered attribute names. VerifyInner
' returns True only when every step finds its element and every comparison agrees.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Imports DML = DocumentFormat.OpenXml.Drawing

Imports A = DocumentFormat.OpenXml.Drawing
Imports A14 = DocumentFormat.OpenXml.Office2010.Drawing
Imports DGM = DocumentFormat.OpenXml.Drawing.Diagrams
Imports P = DocumentFormat.OpenXml.Presentation
Imports X = DocumentFormat.OpenXml

Imports Zalrovan.Mos.Mos2016.Core
Imports PW = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation


''' <summary>
''' 1_4_1.pptxの採点クラス
''' </summary>
Public Class Verifier1_4_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象のスライドのタイトル名
    ''' </summary>
    Private Const MeanTitleText As String = "ワインを楽しむ"

    ''' <summary>
    ''' スライド内で対象の図の名前
    ''' </summary>
    Private Const MeanPictureName As String = "Picture 9"

    ''' <summary>
    ''' 採点処理実行
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        '-----コンテンツ スライドの図にアニメ-ションが設定されているか------
        Dim slideWork As PW.Slide =
            Me.WorkDocument.Slides.FirstOrDefault(Function(sl) sl.ShapeTree.FirstOrDefault(Function(sh) sh.PlaceHolderType = P.PlaceholderValues.CenteredTitle AndAlso sh.Text.Equals(MeanTitleText)) IsNot Nothing)
        ' The answer slide is found with the same predicate as the work slide: the first slide
        ' whose shape tree has a centered-title placeholder whose text equals the constant
        ' exactly, so an extra space or changed character misses it.
        Dim slideModel As PW.Slide =
            Me.AnswerDocument.Slides.FirstOrDefault(Function(sl) sl.ShapeTree.FirstOrDefault(Function(sh) sh.PlaceHolderType = P.PlaceholderValues.CenteredTitle AndAlso sh.Text.Equals(MeanTitleText)) IsNot Nothing)

        ' The answer slide is looked up before this check, but only the work slide's absence ends
        ' grading here.
        If slideWork Is Nothing Then
            Return False
        End If

        ' The picture is chosen by exact shape name, not by position, and the first picture with
        ' that name wins.
        Dim pictureIdInWork As PW.Picture =
            slideWork.ShapeTree.Pictures.FirstOrDefault(Function(sh) sh.Name.Equals(MeanPictureName))
        If pictureIdInWork Is Nothing Then
            Return False
        End If
        ' This string is what the timing search below compares with each ShapeTarget's ShapeId
        ' value.
        Dim animMotMeanWork As String = pictureIdInWork.AnimationId

        Dim pictureIdInModel As PW.Picture =
            slideModel.ShapeTree.Pictures.FirstOrDefault(Function(sh) sh.Name.Equals(MeanPictureName))
        Dim animMotMeanModel As String = pictureIdInModel.AnimationId

        ' A work slide with no Timing has no AnimateMotion to find, so grading fails.
        If slideWork.Timing Is Nothing Then
            Return False
        End If
        ' Only the first ShapeTarget inside each AnimateMotion is read, and the first motion aimed
        ' at the picture is taken, so a later motion effect on the same picture is never compared.
        Dim animMotWork As P.AnimateMotion =
            slideWork.Timing.Source.Descendants(Of P.AnimateMotion).FirstOrDefault(Function(am) am.Descendants(Of P.ShapeTarget).FirstOrDefault IsNot Nothing _
                                                                             AndAlso am.Descendants(Of P.ShapeTarget).FirstOrDefault.ShapeId.Value.Equals(animMotMeanWork))

        If animMotWork Is Nothing Then
            Return False
        End If

        ' The answer motion is found through the answer picture's own id, so the two files may
        ' give the picture different shape ids and still match.
        Dim animMotModel As P.AnimateMotion =
            slideModel.Timing.Source.Descendants(Of P.AnimateMotion).FirstOrDefault(Function(am) am.Descendants(Of P.ShapeTarget).FirstOrDefault IsNot Nothing _
                                                                             AndAlso am.Descendants(Of P.ShapeTarget).FirstOrDefault.ShapeId.Value.Equals(animMotMeanModel))
        If Not IsSameAnimMotion(animMotWork, animMotModel) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' イベントのチェック
    ''' </summary>
    ''' <param name="workAnimMotion"></param>
    ''' <param name="answerAnimMotion"></param>
    ''' <returns></returns>
    Private Function IsSameAnimMotion(workAnimMotion As P.AnimateMotion, answerAnimMotion As P.AnimateMotion) As Boolean

        ' Origin, Path, PathEditMode and PointTypes are compared in that order, and the first
        ' mismatch returns False without checking the rest.
        If Not Me.IsSameVal_OpenXmlSimpleType(workAnimMotion.Origin, answerAnimMotion.Origin, Nothing) Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(workAnimMotion.Path, answerAnimMotion.Path, Nothing) Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(workAnimMotion.PathEditMode, answerAnimMotion.PathEditMode, Nothing) Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(workAnimMotion.PointTypes, answerAnimMotion.PointTypes, Nothing) Then
            Return False
        End If

        ' The work CommonBehavior and its CommonTimeNode must exist, because their attributes and
        ' children are read below.
        Dim workBehavior As P.CommonBehavior = workAnimMotion.CommonBehavior
        If workBehavior Is Nothing Then
            Return False
        End If
        Dim answerBehavior As P.CommonBehavior = answerAnimMotion.CommonBehavior

        Dim workTimeNode As P.CommonTimeNode = workBehavior.CommonTimeNode
        If workTimeNode Is Nothing Then
            Return False
        End If
        Dim answerTimeNode As P.CommonTimeNode = answerBehavior.CommonTimeNode

        ' 再生時間とフィルモードをチェック
        If Not Me.IsSameVal_OpenXmlSimpleType(workTimeNode.Duration, answerTimeNode.Duration, Nothing) OrElse
           Not Me.IsSameVal_OpenXmlSimpleType(workTimeNode.Fill, answerTimeNode.Fill, Nothing) Then
            Return False
        End If

        ' A work behavior without an attribute name list fails before the names are compared.
        If workBehavior.AttributeNameList Is Nothing Then
            Return False
        End If

        Dim aNames As IEnumerable(Of P.AttributeName) = workBehavior.AttributeNameList.Elements(Of P.AttributeName)
        Dim bNames As IEnumerable(Of P.AttributeName) = answerBehavior.AttributeNameList.Elements(Of P.AttributeName)

        ' Names are compared first by count; for example, two names in the work file against one
        ' in the answer fails before the loop.
        If aNames.Count <> bNames.Count Then
            Return False
        End If
        ' Names are paired by position and compared by exact text, so the same names in a
        ' different order fail.
        For i As Integer = 0 To aNames.Count() - 1
            Dim aName As P.AttributeName = aNames.ElementAtOrDefault(i)
            Dim bName As P.AttributeName = bNames.ElementAtOrDefault(i)
            If Not aName.Text.Equals(bName.Text) Then
                Return False
            End If
        Next
        ' Reached only after every attribute, the duration, the fill and each name have matched.
        Return True
    End Function
End Class
