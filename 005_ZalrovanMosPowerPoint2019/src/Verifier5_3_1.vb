' Checks that the first picture on the slide with the target title has the same outer shadow as
' the answer presentation. VerifyInner finds both slides and pictures and passes their effect
' lists to IsSameEffectList. IsSameEffectList calls IsExistEither on each pair and then compares
' values level by level: the effect list, the outer shadow, then its preset, scheme or RGB color
' and their alpha. A missing answer element leaves nothing further to compare at that level.
Imports DocumentFormat.OpenXml
Imports Drawing = DocumentFormat.OpenXml.Drawing
Imports Pres = DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports System.Linq

Public Class Verifier5_3_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象スライドのタイトル名
    ''' </summary>
    ''' <remarks>
    ''' Recycle（リサイクル）の流れ（SlideNumber=5）　・・・ 個別
    ''' NOTE:
    '''  対象の図は、元の検証コードではsliedeid="8"のスライドの
    '''  ようですが、たぶんユニークなスライドタイトルだと思いますので
    '''  直接指定にします。
    ''' </remarks>
    Private Const MeanSlideTitle As String = "Recycle（リサイクル）の流れ"

    Protected Overrides Function VerifyInner() As Boolean

        ' 作業対象のスライドを取得
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then Return False

        '1.対象のスライド上にある、最初の図(Picture)を取得
        '2.図の効果（影）の設定が答えと一致するか
        Dim workPicture As Picture = workSlide.ShapeTree.Pictures.FirstOrDefault
        ' Only the first picture on each slide is compared, so an extra picture placed before it
        ' changes which picture is checked.
        Dim answerPicture As Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        ' The result depends entirely on the effect lists; no other picture property is compared.
        If Not IsSameEffectList(workPicture.ShapeProperties.EffectList, answerPicture.ShapeProperties.EffectList) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' EffectListの検証
    ''' </summary>
    ''' <param name="workEffectList">作業対象</param>
    ''' <param name="answerEffectList">答え</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameEffectList(ByVal workEffectList As EffectList, ByVal answerEffectList As EffectList) As Boolean

        ' Each level calls IsExistEither on the pair before any value is read, and returns False
        ' when it reports True.
        If IsExistEither(workEffectList, answerEffectList) Then Return False

        ' When the answer has no effect list there is no shadow to match, so the method returns
        ' True.
        If answerEffectList Is Nothing Then Return True

        Dim workOuterShadow As OuterShadow = workEffectList.OuterShadow
        Dim answerOuterShadow As OuterShadow = answerEffectList.OuterShadow

        If IsExistEither(workOuterShadow, answerOuterShadow) Then Return False

        If answerOuterShadow IsNot Nothing Then

            ' Alignment, blur radius, direction and distance must each be equal between the two
            ' shadows.
            If workOuterShadow.Alignment <> answerOuterShadow.Alignment Then Return False
            If workOuterShadow.BlurRadius <> answerOuterShadow.BlurRadius Then Return False
            If workOuterShadow.Direction <> answerOuterShadow.Direction Then Return False
            If workOuterShadow.Distance <> answerOuterShadow.Distance Then Return False
            ' Xor is True when exactly one flag is set, for example True Xor False, so both
            ' shadows must agree on rotating with the shape.
            If workOuterShadow.RotateWithShape Xor answerOuterShadow.RotateWithShape Then Return False


            If IsExistEither(workOuterShadow.PresetColor, answerOuterShadow.PresetColor) Then Return False
            ' For a preset color, only its alpha value is compared.
            If workOuterShadow.PresetColor IsNot Nothing Then
                If workOuterShadow.PresetColor.Alpha.Value <> answerOuterShadow.PresetColor.Alpha.Value Then Return False
            End If

            If IsExistEither(workOuterShadow.SchemeColor, answerOuterShadow.SchemeColor) Then Return False
            If workOuterShadow.SchemeColor IsNot Nothing Then
                Dim wSC As SchemeColor = workOuterShadow.SchemeColor
                Dim aSC As SchemeColor = answerOuterShadow.SchemeColor

                ' For a scheme color, the color value must match first, and then alpha is compared
                ' under the same presence check.
                If wSC.Value <> aSC.Value Then Return False

                If IsExistEither(wSC.Alpha, aSC.Alpha) Then Return False
                If wSC.Alpha IsNot Nothing Then
                    If wSC.Alpha.Value <> aSC.Alpha.Value Then Return False
                End If

            End If

            If IsExistEither(workOuterShadow.RgbColorModelHex, answerOuterShadow.RgbColorModelHex) Then Return False
            ' For an RGB color, the hex value is compared with String.Equals, and then alpha is
            ' compared in the same way as for the other colors.
            If answerOuterShadow.RgbColorModelHex IsNot Nothing Then
                Dim wRCMH As RgbColorModelHex = workOuterShadow.RgbColorModelHex
                Dim aRCMH As RgbColorModelHex = answerOuterShadow.RgbColorModelHex

                If Not String.Equals(wRCMH.Value, aRCMH.Value) Then Return False

                If IsExistEither(wRCMH.Alpha, aRCMH.Alpha) Then Return False
                If wRCMH.Alpha IsNot Nothing Then
                    If wRCMH.Alpha.Value <> aRCMH.Alpha.Value Then Return False
                End If
            End If

        End If

        ' This line is reached when every present shadow setting agrees, or when the answer has no
        ' outer shadow.
        Return True

    End Function

End Class
