' Checks that, on the slide titled 今まての流れ, the shape containing フリーコメント has seven paragraphs, that
' the runs whose text is part of フリーコメント carry a slide-jump hyperlink to the slide titled フリーコメント,
' and that no other run carries a click hyperlink. VerifyInner and VerifyRealInner run the same
' steps and differ only in which file in the user's Documents folder they open. Each first reads
' slide3's relationship part from that saved file with ReadZip. It then walks the runs through
' WorkDocument, and for each hyperlinked run it uses IsSameRelationshipTargetFromXML to confirm
' that the hyperlink's relationship id points at the target slide's part.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Text

''' <summary>
''' [問題2-3-6]の検証クラスです。
''' </summary>
''' <remarks>[MOS2019 J PowerPoint 実技問題]</remarks>
Public Class Verifier2_3_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title of the slide whose shape holds the hyperlinked text.
    ''' </summary>
    Const SlideTitle As String = "今までの流れ"

    ''' <summary>
    ''' Title of the slide the hyperlink must jump to; it is also the text searched for in the
    ''' shape.
    ''' </summary>
    Const TargetSlideTitle As String = "フリーコメント"
    Const ParagraphText As String = "フリーコメント"
    Const MeanUrl As String = "ppaction://hlinksldjump"

    ''' <summary>
    ''' File opened by VerifyInner; RealWorkFileName is opened by VerifyRealInner instead.
    ''' </summary>
    Const PracticeWorkFileName As String = "p2-3-6.pptx"
    Const RealWorkFileName As String = "p2-3_社員交流イベント_bp.pptx"
    Const AnswerFileName As String = "p2-3-f.pptx"

    ''' <summary>
    ''' Hyperlink relationship ids found on runs are resolved only against this fixed relationships
    ''' part.
    ''' </summary>
    Const TargetXmlFilePath As String = "ppt/slides/_rels/slide3.xml.rels"
    Const TargetXmlTagname As String = "Relationship"
    ''' <summary>
    ''' The $ is replaced with the target slide's number to form the expected relationship Target,
    ''' for example slide5.xml.
    ''' </summary>
    Const TargetSlideName As String = "slide$.xml"

    ''' <summary>
    ''' スライドを検証します。
    ''' </summary>
    ''' <returns>[True]検証結果に問題がない場合。それ以外の場合は[False]。</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '個人用フォルダーのパスを取得(C:\Users\自分\Documents)
        Dim mydocumentsfolder As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        ' The relationship check reads this file from disk, while the shape, run and hyperlink
        ' checks below read WorkDocument.
        Dim myWorkFileInfo As FileInfo = New FileInfo(System.IO.Path.Combine(mydocumentsfolder.FullName, PracticeWorkFileName))

        'リレーション（dbデータと同じシートタイトルになっているか）の確認
        Dim xmlFile As XmlDocument = ReadZip(myWorkFileInfo.FullName, TargetXmlFilePath)

        '[問題名]スライドを取得する
        Dim workSlide1 As Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        If workSlide1 Is Nothing Then
            Return False
        End If
        Dim workSlide2 As Slide = WorkDocument.Slides.GetBySlideTitle(TargetSlideTitle)
        'URLが指すスライド
        Dim workSlidePage As Integer = WorkDocument.Slides.IndexOf(workSlide2) + 1

        '図（最終行）の検証
        Dim workShape As Shape = workSlide1.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(TargetSlideTitle))

        If workShape Is Nothing Then
            Return False
        End If

        If workShape.TextBody Is Nothing Then
            Return False
        End If

        ' A shape with any other paragraph count fails before any hyperlink is examined.
        If workShape.TextBody.Paragraphs.Count <> 7 Then
            Return False
        End If

        Dim txtResult As StringBuilder = New StringBuilder
        For Each paragraph As PowerPoint2016Wrapper.Drawing.Paragraph In workShape.TextBody.Paragraphs
            For Each run As PowerPoint2016Wrapper.Drawing.Run In paragraph.Runs
                Dim runProp = run.RunProperties
                ' A run counts as part of the link text when its text is a substring of the title,
                ' so runs split as フリー and コメント each qualify.
                If TargetSlideTitle.Contains(run.Text.InnetText) Then
                    'それぞれのRUNに [ハイパーリンク]が設定されていることの確認
                    If runProp Is Nothing Then
                        Return False
                    End If
                    If runProp.HyperlinkOnClick Is Nothing Then
                        Return False
                    End If
                    If runProp.HyperlinkOnClick.Source.Action Is Nothing Then
                        Return False
                    End If

                    'ハイパーリンク（action）が設定されていることの確認
                    If MeanUrl.Equals(runProp.HyperlinkOnClick.Source.Action) = False Then
                        Return False
                    End If

                    ' The hyperlink's relationship Id must map to the computed slideN.xml in
                    ' slide3's relationships.
                    If IsSameRelationshipTargetFromXML(xmlFile, TargetXmlTagname, runProp.HyperlinkOnClick.Id, TargetSlideName.Replace("$", workSlidePage.ToString)) = False Then
                        Return False
                    End If

                    txtResult.Append(run.Text.InnetText)

                Else
                    ' Other runs pass when they have no run properties at all; otherwise they must
                    ' not carry a click hyperlink.
                    If runProp Is Nothing Then
                        '何もしない
                    Else
                        'テキストボックス（最終行）の内容以外は [ハイパーリンク]が設定されていないことの確認
                        If runProp.HyperlinkOnClick Is Nothing = False Then
                            Return False
                        End If
                    End If

                End If

            Next run
        Next paragraph

        ' Split runs join back into the title and pass; if the title appears twice in the shape,
        ' the joined text doubles and fails.
        If ParagraphText.Equals(txtResult.ToString) = False Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' スライドを検証します。
    ''' </summary>
    ''' <returns>[True]検証結果に問題がない場合。それ以外の場合は[False]。</returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        '個人用フォルダーのパスを取得(C:\Users\自分\Documents)
        Dim mydocumentsfolder As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        ' Identical to VerifyInner except that this file is opened for the relationship check.
        Dim myWorkFileInfo As FileInfo = New FileInfo(System.IO.Path.Combine(mydocumentsfolder.FullName, RealWorkFileName))

        'リレーション（dbデータと同じシートタイトルになっているか）の確認
        Dim xmlFile As XmlDocument = ReadZip(myWorkFileInfo.FullName, TargetXmlFilePath)

        '[問題名]スライドを取得する
        Dim workSlide1 As Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        If workSlide1 Is Nothing Then
            Return False
        End If
        Dim workSlide2 As Slide = WorkDocument.Slides.GetBySlideTitle(TargetSlideTitle)
        'URLが指すスライド
        Dim workSlidePage As Integer = WorkDocument.Slides.IndexOf(workSlide2) + 1

        '図（最終行）の検証
        Dim workShape As Shape = workSlide1.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(TargetSlideTitle))

        If workShape Is Nothing Then
            Return False
        End If

        If workShape.TextBody Is Nothing Then
            Return False
        End If

        If workShape.TextBody.Paragraphs.Count <> 7 Then
            Return False
        End If

        Dim txtResult As StringBuilder = New StringBuilder
        For Each paragraph As PowerPoint2016Wrapper.Drawing.Paragraph In workShape.TextBody.Paragraphs
            For Each run As PowerPoint2016Wrapper.Drawing.Run In paragraph.Runs
                Dim runProp = run.RunProperties
                If TargetSlideTitle.Contains(run.Text.InnetText) Then
                    'それぞれのRUNに [ハイパーリンク]が設定されていることの確認
                    If runProp Is Nothing Then
                        Return False
                    End If
                    If runProp.HyperlinkOnClick Is Nothing Then
                        Return False
                    End If
                    If runProp.HyperlinkOnClick.Source.Action Is Nothing Then
                        Return False
                    End If

                    'ハイパーリンク（action）が設定されていることの確認
                    If MeanUrl.Equals(runProp.HyperlinkOnClick.Source.Action) = False Then
                        Return False
                    End If

                    If IsSameRelationshipTargetFromXML(xmlFile, TargetXmlTagname, runProp.HyperlinkOnClick.Id, TargetSlideName.Replace("$", workSlidePage.ToString)) = False Then
                        Return False
                    End If

                    txtResult.Append(run.Text.InnetText)

                Else
                    If runProp Is Nothing Then
                        '何もしない
                    Else
                        'テキストボックス（最終行）の内容以外は [ハイパーリンク]が設定されていないことの確認
                        If runProp.HyperlinkOnClick Is Nothing = False Then
                            Return False
                        End If
                    End If

                End If

            Next run
        Next paragraph

        If ParagraphText.Equals(txtResult.ToString) = False Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Opens the .pptx package as a zip archive and parses one part as XML.
    ''' </summary>
    Private Function ReadZip(FileName As String, XmlFilePath As String) As XmlDocument
        Dim retXmlDocument As New XmlDocument
        ' With no resolver, DTDs and external entities referenced by the part are not fetched
        ' during parsing.
        retXmlDocument.XmlResolver = Nothing

        Using za As ZipArchive = ZipFile.OpenRead(FileName)
            Dim entry As ZipArchiveEntry = za.GetEntry(XmlFilePath)
            ' Returns Nothing when the package has no such part.
            If entry Is Nothing Then Return Nothing
            ' The entry is read in full as UTF-8 text and then parsed.
            Using sr As StreamReader = New StreamReader(entry.Open, Encoding.GetEncoding("utf-8"))
                retXmlDocument.LoadXml(sr.ReadToEnd)
            End Using
        End Using

        Return retXmlDocument

    End Function

    ''' <summary>
    ''' Fails only when an element with the given Id has a different Target; if no element has that
    ''' Id, the result is True. Every element sharing the Id must match.
    ''' </summary>
    Private Function IsSameRelationshipTargetFromXML(TargetXmlFile As XmlDocument, TargetXmlTagName As String, TargetRelationshipId As String, TargetParam As String) As Boolean
        Dim elementRels As XmlNodeList = TargetXmlFile.GetElementsByTagName(TargetXmlTagName)

        For Each elem As XmlNode In elementRels
            ' For Id rId2 and TargetParam slide5.xml, a Relationship with Id rId2 and Target
            ' slide4.xml returns False.
            If elem.Attributes("Id").Value.Equals(TargetRelationshipId) Then
                If elem.Attributes("Target").Value.Equals(TargetParam) = False Then
                    Return False
                End If
            End If
        Next
        Return True
    End Function

End Class
