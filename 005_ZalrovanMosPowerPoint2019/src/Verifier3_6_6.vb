' Checks the work presentation's slide show settings: a browse element must be present, the slide
' range must run from slide 1 to slide 5, and the useTimings attribute must be written and set to
' false.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper


Public Class Verifier3_6_6
    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean

        Dim showProperties As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ShowProperties
        showProperties = Me.WorkDocument.Presentation.PresentationProperties.ShowProperties

        If showProperties Is Nothing Then
            Return False
        End If

        '指定した部分のスライドだけ表示が指定されているか
        If showProperties.Source.Elements(Of DocumentFormat.OpenXml.Presentation.BrowseSlideMode).FirstOrDefault() Is Nothing Then
            Return False
        End If
        Dim slideRange As DocumentFormat.OpenXml.Presentation.SlideRange


        slideRange = showProperties.Source.Elements(Of DocumentFormat.OpenXml.Presentation.SlideRange).FirstOrDefault()


        If slideRange Is Nothing Then
            Return False
        End If
        If slideRange.Start.Value <> 1 Then
            Return False
        End If
        If slideRange.End.Value <> 5 Then
            Return False
        End If
        'UseTimings属性が存在しなければ機能が満たされていない
        If showProperties.Source.UseTimings Is Nothing Then
            Return False
        End If
        ' An explicit true value fails, so only an explicit false passes.
        If (showProperties.Source.UseTimings.Value = True) Then
            Return False
        End If
        Return True
    End Function


End Class
