' Decides whether the work presentation matches the answer for this check by locating the slide
' with a fixed title in both documents and taking the first picture shape on each. The two
' pictures must have the same size within a tolerance, and each must carry media in its extension
' list. Both media parts are then written to temporary files, so that the shell's "タイトル" file
' property and the file lengths can be compared. The temporary files are deleted in a Finally
' block whether or not the comparison passes.
Imports System.IO
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P14

''' <summary>
''' PowerPoint2016の5_5_7を検証する
''' </summary>
Public Class Verifier5_5_7
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 答え側のスライドタイトル(キー)
    ''' </summary>
    Private Const MeanTitleText As String = "駅からの近さを実感してください！"

    ''' <summary>
    ''' 検証します
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' The work document is checked first, so a missing slide there fails the check. The answer
        ' slide is looked up without a null test.
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' The null-conditional handles a work slide whose Pictures collection is absent.
        ' FirstOrDefault then yields Nothing, and the check fails.
        Dim workPicture = workSlide.ShapeTree.Pictures?.FirstOrDefault()
        If workPicture Is Nothing Then Return False

        Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        '同じ位置にある動画を選択します。
        Dim workXfrm = workPicture.ShapeProperties.Transform2D
        If workXfrm Is Nothing Then Return False
        Dim answerXfrm = answerPicture.ShapeProperties.Transform2D
        ' Only the picture extents are compared here, not the offsets.
        If Not IsSameTransform2D(workXfrm, answerXfrm) Then Return False

        '選択した動画から動画ファイルを取得します。
        Dim workMediaFile = GetMediaFile(workPicture)
        If workMediaFile Is Nothing Then Return False
        Dim answerMediaFile = GetMediaFile(answerPicture)

        '「タイトル」プロパティチェック
        Dim workTempFile As FileInfo = Nothing
        Dim answerTempFile As FileInfo = Nothing
        Try
            ' Each call writes its media part to a file on disk. That is why the Finally block
            ' below must run even when a later step returns early.
            workTempFile = WorkOfficeManager.ConvertToMediaFile(Me.GetType, workMediaFile.MediaDataPart)
            answerTempFile = WorkOfficeManager.ConvertToMediaFile(Me.GetType, answerMediaFile.MediaDataPart)
            Dim work_titleProperty As String = Shell32APIUtility.GetFileProperty(workTempFile, "タイトル")
            Dim answer_titleProperty As String = Shell32APIUtility.GetFileProperty(answerTempFile, "タイトル")
            ' The check fails only when the titles differ and the lengths also differ. A match on
            ' either one lets the check pass.
            If Not answer_titleProperty.Equals(work_titleProperty) AndAlso Not workTempFile.Length = answerTempFile.Length Then
                Return False
            End If
        Finally
            ' Either variable is still Nothing if conversion threw before assignment. The null
            ' tests keep cleanup from failing in that case.
            If workTempFile IsNot Nothing AndAlso workTempFile.Exists Then workTempFile.Delete()
            If answerTempFile IsNot Nothing AndAlso answerTempFile.Exists Then answerTempFile.Delete()
        End Try

        Return True
    End Function
    ''' <summary>
    ''' 動画からメディアを取得する
    ''' </summary>
    ''' <param name="picture">動画</param>
    ''' <returns>メディア(存在しない場合はnull)</returns>
    Private Function GetMediaFile(picture As Picture) As Media
        With picture
            If .NonVisualPictureProperties Is Nothing Then Return Nothing
            With .NonVisualPictureProperties
                If .ApplicationNonVisualDrawingProperties Is Nothing Then Return Nothing
                With .ApplicationNonVisualDrawingProperties
                    If .ExtensionList Is Nothing Then Return Nothing
                    If .ExtensionList.Count = 0 Then Return Nothing
                    With .ExtensionList
                        ' The first extension holding media is used, and any later ones are
                        ' ignored.
                        Dim mediaExtension = .Where(Function(ext) ext.Media IsNot Nothing).FirstOrDefault
                        If mediaExtension Is Nothing Then Return Nothing
                        With mediaExtension
                            ' This repeats the Where filter, so it is a defensive guard only.
                            If .Media Is Nothing Then Return Nothing
                            Return .Media
                        End With
                    End With
                End With
            End With
        End With

        Return Nothing
    End Function
    ''' <summary>
    ''' 変形情報(Transform2D)が等しいか検証する
    ''' </summary>
    ''' <param name="workXfrm">検証元</param>
    ''' <param name="answerXfrm">検証先</param>
    ''' <param name="permissibleRange">許容範囲</param>
    ''' <returns>判定結果</returns>
    Private Function IsSameTransform2D(workXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, answerXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, Optional permissibleRange As Long = 1800) As Boolean
        ' If exactly one transform is missing, they differ. If both are missing, they count as
        ' equal.
        If (workXfrm Is Nothing) Xor (answerXfrm Is Nothing) Then
            Return False
        ElseIf workXfrm Is Nothing AndAlso answerXfrm Is Nothing Then
            Return True
        End If

        If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then
            Return False
        ElseIf workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            ' Each dimension may differ by up to permissibleRange either way. For example, with an
            ' answer Cx of 100000 and the default of 1800, a work Cx from 98200 to 101800 is
            ' accepted.
            If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange Then Return False
            If workXfrm.Extents.Cx > answerXfrm.Extents.Cx + permissibleRange Then Return False

            If workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange Then Return False
            If workXfrm.Extents.Cy > answerXfrm.Extents.Cy + permissibleRange Then Return False
        End If
        Return True
    End Function
End Class
