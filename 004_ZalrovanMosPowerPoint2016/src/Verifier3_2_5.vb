' Passes only when the first picture on the work slide titled MeanSliteTitle carries embedded
' media whose extracted file is smaller than BeforeFileSize bytes. VerifyInner walks from the
' slide to its shape tree, the picture, its non-visual properties, the extension list, the media
' and the media data part. It returns False at the first link that is missing.
' WorkOfficeManager.ConvertToMediaFile then writes the part out to a file, and the Finally block
' deletes that file after its length is read.
Imports System.IO
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P14
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier3_2_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "ビデオ教材（例）"
    ''' <summary>
    ''' Byte threshold compared against FileInfo.Length of the extracted media file.
    ''' </summary>
    Private Const BeforeFileSize As Long = 3943072

    Protected Overrides Function VerifyInner() As Boolean
        Dim slide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        If slide Is Nothing Then
            Return False
        End If
        Dim st As ShapeTree = slide.ShapeTree

        If st.Pictures Is Nothing OrElse st.Pictures.Count = 0 Then
            Return False
        End If

        Dim pic As Picture = Nothing

        pic = st.Pictures.FirstOrDefault()
        If pic Is Nothing Then
            Return False
        End If

        If pic.NonVisualPictureProperties Is Nothing Then
            Return False
        End If

        If pic.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties Is Nothing Then
            Return False
        End If

        If pic.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList Is Nothing _
                OrElse pic.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.Count = 0 Then
            Return False
        End If

        ' Only the first extension whose Media is set is used, and later media extensions are
        ' ignored.
        Dim mediaExtension As ApplicationNonVisualDrawingPropertiesExtension = pic.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.Where(Function(ext) ext.Media IsNot Nothing).FirstOrDefault()
        If mediaExtension Is Nothing Then
            Return False
        End If

        Dim Media As Media = mediaExtension.Media
        If Media Is Nothing Then
            Return False
        End If

        Dim mdp As MediaDataPart = Media.MediaDataPart
        If mdp Is Nothing Then
            Return False
        End If

        If mdp.PackagePart Is Nothing Then
            Return False
        End If

        Dim file As FileInfo = Nothing
        Try
            file = WorkOfficeManager.ConvertToMediaFile(Me.GetType(), mdp)
            Dim size As Long = file.Length

            ' The comparison is strict: a 3,000,000-byte file returns True, while a file of
            ' exactly BeforeFileSize bytes falls through to False.
            If size < BeforeFileSize Then
                Return True
            End If
        Finally
            If file.Exists Then
                file.Delete()
            End If
        End Try
        Return False
    End Function

End Class
