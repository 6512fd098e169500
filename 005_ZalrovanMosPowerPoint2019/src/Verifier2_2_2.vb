' Verifies that the first picture on the titled slide is a media object with the right placement
' and the right embedded media. The placement must equal the answer's transform or one fixed set
' of offset and size values. The media parts of both documents are converted to files through the
' office manager. They match if a named shell property is equal or, failing that, if the file
' lengths are equal. The files are deleted in a Finally block on every path out of the Try.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports System.IO

Public Class Verifier2_2_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title used to find the slide in both documents.
    ''' </summary>
    Private Const MeanSlideTitle As String = "早期に受診することによるメリット"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' Only the first picture on the slide is examined. The media reference is read from this
        ' same picture further down.
        Dim workPicture As Picture = workSlide.ShapeTree.Pictures.FirstOrDefault()
        If workPicture Is Nothing Then
            Return False
        End If

        Dim answerPicture As Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

        Dim workXfrm As Transform2D = workPicture.ShapeProperties.Transform2D
        If workXfrm Is Nothing Then
            Return False
        End If

        Dim answerXfrm As Transform2D = answerPicture.ShapeProperties.Transform2D
        ' A transform that differs from the answer's is still accepted when it equals the single
        ' fixed placement below.
        If Not IsSameTransform2D(workXfrm, answerXfrm) Then

            ' The fallback needs both the offset and the extents to be present before their values
            ' can be read.
            If workXfrm.Offset Is Nothing Then
                Return False
            End If
            If workXfrm.Extents Is Nothing Then
                Return False
            End If
            ' These four literals form the only alternative placement accepted. Each value must
            ' match exactly, and any other value fails.
            If Not workXfrm.Offset.X = 6454775L Then
                Return False
            End If

            If Not workXfrm.Offset.Y = 2433638L Then
                Return False
            End If
            If Not workXfrm.Extents.Cx = 4603750L Then
                Return False
            End If
            If Not workXfrm.Extents.Cy = 2608262L Then
                Return False
            End If

        End If

        ' GetMediaFile returns Nothing at the first missing element, which fails the check on the
        ' work side.
        Dim workMediaFile As P14.Media = GetMediaFile(workPicture)
        If workMediaFile Is Nothing Then
            Return False
        End If
        Dim answerMediaFile As P14.Media = GetMediaFile(answerPicture)

        Dim workFileInfo As FileInfo = Nothing
        Dim answerFileInfo As FileInfo = Nothing

        ' The Finally block deletes both converted files even when the Return False inside the Try
        ' runs.
        Try
            workFileInfo = Me.WorkOfficeManager.ConvertToMediaFile(Me.GetType, workMediaFile.MediaDataPart)
            answerFileInfo = Me.WorkOfficeManager.ConvertToMediaFile(Me.GetType, answerMediaFile.MediaDataPart)

            ' Reads the same named property from both files to judge whether they hold the same
            ' media.
            Dim workTitle As String = Shell32APIUtility.GetFileProperty(workFileInfo, "タイトル")
            Dim answerTitle As String = Shell32APIUtility.GetFileProperty(answerFileInfo, "タイトル")

            ' Equal properties pass without comparing sizes. When they differ, equal byte lengths
            ' are accepted instead. For example, different properties with two 1024-byte files
            ' pass.
            If Not answerTitle.Equals(workTitle) Then
                If Not workFileInfo.Length = answerFileInfo.Length Then
                    Return False
                End If
            End If

        Finally
            ' Each file is deleted only if its conversion produced a file that still exists.
            If workFileInfo IsNot Nothing Then
                If workFileInfo.Exists Then
                    workFileInfo.Delete()
                End If
            End If
            If answerFileInfo IsNot Nothing Then
                If answerFileInfo.Exists Then
                    answerFileInfo.Delete()
                End If
            End If
        End Try


        Return True


    End Function

    ''' <summary>
    ''' Follows the picture's non-visual properties to their extension list and returns the media
    ''' element of the first extension that has one. It returns Nothing at any missing step.
    ''' </summary>
    Private Function GetMediaFile(picture As Picture) As P14.Media
        If picture.NonVisualPictureProperties Is Nothing Then
            Return Nothing
        End If

        Dim workNonVisualPictureProperties As NonVisualPictureProperties = picture.NonVisualPictureProperties

        Dim workApplicationNonVisualDrawingProperties As ApplicationNonVisualDrawingProperties = workNonVisualPictureProperties.ApplicationNonVisualDrawingProperties

        If workApplicationNonVisualDrawingProperties Is Nothing Then
            Return Nothing
        End If

        Dim workExtensionList As ApplicationNonVisualDrawingPropertiesExtensionList = workApplicationNonVisualDrawingProperties.ExtensionList

        If workExtensionList Is Nothing Then
            Return Nothing
        End If

        ' An empty extension list holds no media element.
        If workExtensionList.Count = 0 Then
            Return Nothing
        End If

        Dim workApplicationNonVisualDrawingPropertiesExtension As ApplicationNonVisualDrawingPropertiesExtension = workExtensionList.Where(Function(ext) ext.Media IsNot Nothing).FirstOrDefault()

        If workApplicationNonVisualDrawingPropertiesExtension Is Nothing Then
            Return Nothing
        End If

        Dim workMedia As P14.Media = workApplicationNonVisualDrawingPropertiesExtension.Media

        If workMedia Is Nothing Then
            Return Nothing
        End If

        Return workMedia

    End Function

    ''' <summary>
    ''' Offsets must be both present or both absent, and likewise for extents. When present, their
    ''' coordinates must be equal. Two transforms with neither offset nor extents count as the same.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As Transform2D, answerXfrm As Transform2D) As Boolean

        If (workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing) Then
            Return False
        End If

        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            If Not workXfrm.Offset.X = answerXfrm.Offset.X Then
                Return False
            End If
            If Not workXfrm.Offset.Y = answerXfrm.Offset.Y Then
                Return False
            End If
        End If

        If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then
            Return False
        End If

        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            If Not workXfrm.Extents.Cx = answerXfrm.Extents.Cx Then
                Return False
            End If
            If Not workXfrm.Extents.Cy = answerXfrm.Extents.Cy Then
                Return False
            End If
        End If

        Return True

    End Function

End Class
