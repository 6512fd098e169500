' Checks three settings in a learner's PowerPoint work file against an answer file. These are the
' video stored in a slide's picture, a slide's diagram property set, and the slide-show pen color.
' Each verifier overrides VerifyInner and returns False at the first mismatch. Work-side parts are
' null-checked before the matching answer-side parts are read. The answer document is expected to
' contain the same slide, picture and properties.
Imports System.Drawing.Imaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P14
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.RealTestContent
Imports DrawingVals = DocumentFormat.OpenXml.Drawing
Imports PresentationVals = DocumentFormat.OpenXml.Presentation

''' <summary>
''' 画像ファイルの動画保管
''' </summary>
Public Class Verifier2_3_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slide number as the string key passed to GetBySlideNumber.
    ''' </summary>
    Private Const SlidNumber As String = "6"

    ''' <summary>
    ''' Passes when the first picture on the slide has either the answer's placement or one fixed
    ''' placement, and its embedded media matches the answer's by title or by size.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideNumber(SlidNumber)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideNumber(SlidNumber)

        ' Only the first picture in the shape tree is checked, so the video must be the first
        ' picture on the slide.
        Dim workFirstPicture = workSlide.ShapeTree.Pictures.FirstOrDefault
        If workFirstPicture Is Nothing Then
            Return False
        End If

        Dim answerFirstPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        'Positio確認
        Dim workPositioin = workFirstPicture.ShapeProperties.Transform2D
        If workPositioin Is Nothing Then
            Return False
        End If

        Dim answerPositioin = answerFirstPicture.ShapeProperties.Transform2D

        ' A placement that differs from the answer is still accepted if offset and extents equal
        ' these exact constants; any other value fails.
        If Not IsSameTransform2D(workPositioin, answerPositioin) Then
            If workPositioin.Offset Is Nothing Then
                Return False
            End If
            If workPositioin.Extents Is Nothing Then
                Return False
            End If
            If workPositioin.Offset.X <> 6454775 Then
                Return False
            End If
            If workPositioin.Offset.Y <> 2433638 Then
                Return False
            End If

            If workPositioin.Extents.Cx <> 4603750 Then
                Return False
            End If
            If workPositioin.Extents.Cy <> 2608262 Then
                Return False
            End If
        End If

        ' A picture without media in its extension list fails here, before any file is written.
        Dim workMedia = GetMediaFile(workFirstPicture)
        If workMedia Is Nothing Then
            Return False
        End If
        Dim answerMedia = GetMediaFile(answerFirstPicture)

        Dim workFile As System.IO.FileInfo = Nothing
        Dim answerFile As System.IO.FileInfo = Nothing

        ' Both media parts are written out as files so the shell can read their properties;
        ' Finally deletes them even when a comparison returns early or throws.
        Try
            workFile = WorkOfficeManager.ConvertToMediaFile(Me.GetType(), workMedia.MediaDataPart)
            answerFile = WorkOfficeManager.ConvertToMediaFile(Me.GetType(), answerMedia.MediaDataPart)

            Dim workTitle = Shell32APIUtility.GetFileProperty(workFile, "タイトル")
            Dim answerTitle = Shell32APIUtility.GetFileProperty(answerFile, "タイトル")

            ' Differing titles are tolerated when both files have the same byte length, so equal
            ' size alone is enough to pass.
            If Not answerTitle.Equals(workTitle) Then
                If Not (workFile.Length = answerFile.Length) Then
                    Return False
                End If
            End If
        Finally

            If workFile IsNot Nothing AndAlso workFile.Exists Then
                workFile.Delete()
            End If
            If answerFile IsNot Nothing AndAlso answerFile.Exists Then
                answerFile.Delete()
            End If

        End Try


        Return True
    End Function

    ''' <summary>
    ''' Walks the non-visual properties down to the extension list and returns the Media of the
    ''' first extension that carries one; any missing level gives Nothing.
    ''' </summary>
    Private Function GetMediaFile(picture As Picture) As Media
        With picture
            If .NonVisualPictureProperties Is Nothing Then
                Return Nothing
            End If
            With .NonVisualPictureProperties
                If .ApplicationNonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If
                With .ApplicationNonVisualDrawingProperties
                    If .ExtensionList Is Nothing OrElse .ExtensionList.Count = 0 Then
                        Return Nothing
                    End If
                    Dim ext = .ExtensionList.Where(Function(e) e.Media IsNot Nothing).FirstOrDefault
                    If ext Is Nothing Then
                        Return Nothing
                    End If
                    Dim media = ext.Media
                    If media Is Nothing Then
                        Return Nothing
                    End If
                    Return media
                End With
            End With
        End With
    End Function

    ''' <summary>
    ''' An offset or extents missing on one side only is a mismatch, while missing on both sides
    ''' counts as equal for that part; X, Y, Cx and Cy must match exactly.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, answerXfrm As PowerPoint2016Wrapper.Drawing.Transform2D) As Boolean
        If workXfrm.Offset Is Nothing Xor answerXfrm.Offset Is Nothing Then
            Return False
        End If
        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            If workXfrm.Offset.X <> answerXfrm.Offset.X Then
                Return False
            End If
            If workXfrm.Offset.Y <> answerXfrm.Offset.Y Then
                Return False
            End If
        End If

        If (workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing) Then
            Return False
        End If

        If (workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing) Then
            If workXfrm.Extents.Cx <> answerXfrm.Extents.Cx Then
                Return False
            End If
            If workXfrm.Extents.Cy <> answerXfrm.Extents.Cy Then
                Return False
            End If
        End If

        Return True
    End Function

End Class

''' <summary>
''' 日付と時刻の変更
''' </summary>
Public Class Verifier2_3_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const SlidNumber As String = "7"

    ''' <summary>
    ''' A missing slide or diagram property set on the work side fails; otherwise the result is
    ''' whatever IsSamePropertySet decides against the answer slide.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideNumber(SlidNumber)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideNumber(SlidNumber)

        Dim workProperty = GetDiagramPropertySet(workSlide)

        If workProperty Is Nothing Then
            Return False
        End If

        Dim answerProperty = GetDiagramPropertySet(answerSlide)

        If Not IsSamePropertySet(workProperty, answerProperty) Then
            Return False
        End If

        Return True
    End Function

End Class

''' <summary>
'''SlideShowの表示設定
''' </summary>
Public Class Verifier2_3_5
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Requires the work pen color to be an sRGB value equal to the answer's; a pen color in any
    ''' other form fails.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workPenColor = WorkDocument.Presentation.PresentationProperties.ShowProperties.PenColor
        Dim answerPenColor = AnswerDocument.Presentation.PresentationProperties.ShowProperties.PenColor

        If workPenColor.SrgbColor Is Nothing Then
            Return False
        End If

        If Not workPenColor.SrgbColor.Value.Equals(answerPenColor.SrgbColor.Value) Then
            Return False
        End If

        Return True

    End Function
End Class
