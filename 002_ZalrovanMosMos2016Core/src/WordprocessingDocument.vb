' Reads a Word document package, opened without edit access, and exposes lookups over its main
' document part: body paragraphs, tables, drawings, hyperlinks, notes, styles, numbering levels,
' settings, and package and custom properties. Most lookups start again from the main document
' part on each call and scan the element tree with LINQ. They return the first match, or Nothing,
' an empty string or an empty list when a link in the chain is missing. Style lookups go from a
' paragraph, run or content control to its style ID, then to the matching Style in the styles
' part. Numbering lookups go from a paragraph's numbering properties through the numbering
' instance and abstract numbering to a level. The nested wrappers pair a source element with this
' document so their properties can call back into these lookups.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports System.IO
Imports Vml = DocumentFormat.OpenXml.Vml
Imports A = DocumentFormat.OpenXml.Drawing
Imports Pic = DocumentFormat.OpenXml.Drawing.Pictures
Imports System.Text
Imports DocumentFormat.OpenXml.VariantTypes
Imports CustomProperties = DocumentFormat.OpenXml.CustomProperties

Partial Public Class WordprocessingDocument
    Inherits OpenXmlDocument
    ''' <summary>
    ''' Created once in the constructor; its properties read the settings part again on every
    ''' access.
    ''' </summary>
    Private ReadOnly _settings As SettingsWrapper
    ''' <summary>
    ''' Holds the top-level body paragraphs found when this object was built; later changes to the
    ''' body are not reflected.
    ''' </summary>
    Private ReadOnly _paragraphs As ParagraphsWrapper
    ''' <summary>
    ''' Filled on the first read of CustomProperties and reused after that.
    ''' </summary>
    Private _properties As Properties
    ''' <summary>
    ''' The wrappers are built after MyBase.New because ParagraphsWrapper reads Body straight away,
    ''' and Body goes through the opened package.
    ''' </summary>
    Public Sub New(file As FileInfo)
        MyBase.New(file)
        _settings = New SettingsWrapper(Me)
        _paragraphs = New ParagraphsWrapper(Me)
    End Sub

    ''' <summary>
    ''' Passing False opens the package without edit access, so changes to elements are never
    ''' written back to the file.
    ''' </summary>
    Protected Overrides Function Open(file As FileInfo) As OpenXmlPackage
        Return DocumentFormat.OpenXml.Packaging.WordprocessingDocument.Open(file.FullName, False)
    End Function
    ''' <summary>
    ''' Shadows the base property so callers get the typed word-processing package instead of the
    ''' general package type.
    ''' </summary>
    Public Shadows ReadOnly Property Document As DocumentFormat.OpenXml.Packaging.WordprocessingDocument
        Get
            Return DirectCast(_document, DocumentFormat.OpenXml.Packaging.WordprocessingDocument)
        End Get
    End Property
    Public ReadOnly Property Body As OpenXmlElement
        Get
            Return Document.MainDocumentPart.Document.Body
        End Get
    End Property

    Public ReadOnly Property StyleDefinitionsPart As StyleDefinitionsPart
        Get
            Return Me.Document.MainDocumentPart.StyleDefinitionsPart
        End Get
    End Property
    Public ReadOnly Property NumberingDefinitionsPart As NumberingDefinitionsPart
        Get
            Return Me.Document.MainDocumentPart.NumberingDefinitionsPart
        End Get
    End Property
    ''' <summary>
    ''' Only SectionProperties that are direct children of the body are searched, so section breaks
    ''' stored inside paragraph properties are ignored. The first PageMargin of the first such
    ''' section wins.
    ''' </summary>
    Public ReadOnly Property PageMargin As PageMargin
        Get
            ' The nested loops exit on the first margin found. When no body-level section has a
            ' margin, the loops fall through to Nothing.
            For Each sectionProperty As SectionProperties In Document.MainDocumentPart.Document.Body.Elements(Of SectionProperties)()
                For Each margin As PageMargin In sectionProperty.Elements(Of PageMargin)()
                    Return margin
                Next
            Next
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property Settings As SettingsWrapper
        Get
            Return _settings
        End Get
    End Property
    Public ReadOnly Property Paragraphs As ParagraphsWrapper
        Get
            Return _paragraphs
        End Get
    End Property
    Public ReadOnly Property Creator As String
        Get
            Return Document.PackageProperties.Creator
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing when the package has no custom properties part. Otherwise the wrapper list
    ''' is built once and then cached, so later changes to the part do not show up here.
    ''' </summary>
    Public ReadOnly Property CustomProperties As Properties
        Get
            If Document.CustomFilePropertiesPart Is Nothing Then Return Nothing
            If _properties Is Nothing Then _properties = New Properties(Me, Document.CustomFilePropertiesPart.Properties)
            Return _properties
        End Get
    End Property
    Public ReadOnly Property Title As String
        Get
            Return Document.PackageProperties.Title
        End Get
    End Property
    Public ReadOnly Property Keywords As String
        Get
            Return Document.PackageProperties.Keywords
        End Get
    End Property
    ''' <summary>
    ''' The description core property is exposed as Comment, and the subject property below is
    ''' exposed as SubTitle.
    ''' </summary>
    Public ReadOnly Property Comment As String
        Get
            Return Document.PackageProperties.Description
        End Get
    End Property
    Public ReadOnly Property SubTitle As String
        Get
            Return Document.PackageProperties.Subject
        End Get
    End Property
    Public ReadOnly Property Category As String
        Get
            Return Document.PackageProperties.Category
        End Get
    End Property
    Public ReadOnly Property LastModifiedBy As String
        Get
            Return Document.PackageProperties.LastModifiedBy
        End Get
    End Property

    ''' <summary>
    ''' Compares the integer values of the picture bullet ID attribute, and returns the first match
    ''' or Nothing when no bullet has that ID.
    ''' </summary>
    Function GetNumberingPictureBullet(id As Int32Value) As NumberingPictureBullet
        Return NumberingDefinitionsPart.Numbering.Elements(Of NumberingPictureBullet).Where(
            Function(n)
                Return n.NumberingPictureBulletId.Value = id.Value
            End Function
        ).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Matches abstract numbering definitions on their abstractNumId attribute against the value
    ''' carried by the given element.
    ''' </summary>
    Function GetAbstractNum(id As AbstractNumId) As AbstractNum
        Return NumberingDefinitionsPart.Numbering.Elements(Of AbstractNum).Where(
            Function(a)
                Return a.AbstractNumberId.Value = id.Val.Value
            End Function
        ).FirstOrDefault()
    End Function

    Function GetNumberingInstance(id As NumberingId) As NumberingInstance
        Return NumberingDefinitionsPart.Numbering.Elements(Of NumberingInstance).Where(
            Function(n)
                Return n.NumberID.Value = id.Val.Value
            End Function
        ).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Follows the chain paragraph numPr → numId → w:num → abstractNumId → w:abstractNum → w:lvl
    ''' with matching ilvl, and returns Nothing as soon as any link is missing. Example: numId 3 and
    ''' ilvl 1 finds the num with ID 3. If that num points to abstract numbering 0, the result is
    ''' the level with index 1 inside abstract numbering 0.
    ''' </summary>
    Function GetLevel(paragraph As Paragraph) As Level
        If paragraph Is Nothing Then Return Nothing
        If paragraph.ParagraphProperties Is Nothing Then Return Nothing
        Dim numProp As NumberingProperties = paragraph.ParagraphProperties.Elements(Of NumberingProperties)().FirstOrDefault()
        If numProp Is Nothing Then Return Nothing
        ' Reads the root of the numbering part directly, so this assumes the document has a
        ' numbering part whenever a paragraph carries numbering properties.
        Dim numbering As Numbering = DirectCast(NumberingDefinitionsPart.RootElement, Numbering)

        If numProp.NumberingId Is Nothing Then Return Nothing
        Dim ni As NumberingInstance = numbering.Elements(Of NumberingInstance)().FirstOrDefault(
            Function(inst)
                Return IsSameVal_OpenXmlSimpleType(inst.NumberID, numProp.NumberingId.Val)
            End Function
        )
        If ni Is Nothing Then Return Nothing
        Dim ai As AbstractNumId = ni.AbstractNumId
        If ai Is Nothing Then Return Nothing
        Dim an As AbstractNum = numbering.Elements(Of AbstractNum)().FirstOrDefault(
            Function(absNum)
                Return IsSameVal_OpenXmlSimpleType(absNum.AbstractNumberId, ai.Val)
            End Function
        )
        If an Is Nothing Then Return Nothing
        ' The level reference is checked here, but the lambda below reads it again from numProp
        ' when it compares levels.
        Dim nlr As NumberingLevelReference = numProp.NumberingLevelReference
        If nlr Is Nothing Then Return Nothing
        Dim l As Level = an.Elements(Of Level).FirstOrDefault(
            Function(lvl)
                Return IsSameVal_OpenXmlSimpleType(lvl.LevelIndex, numProp.NumberingLevelReference.Val)
            End Function
        )
        Return l
    End Function

    ''' <summary>
    ''' Matches the style's display name (w:name), not its styleId, with a case-sensitive Equals. It
    ''' searches all Style descendants of the styles element.
    ''' </summary>
    Function GetStyleByName(name As String) As Style
        Return StyleDefinitionsPart.Styles.Descendants(Of Style).Where(
            Function(c)
                Return name.Equals(c.StyleName.Val.Value)
            End Function
        ).FirstOrDefault()
    End Function
    Function GetStyles() As IEnumerable(Of Style)
        Return StyleDefinitionsPart.Styles.Descendants(Of Style)()
    End Function
    ''' <summary>
    ''' Looks up the style by styleId among the direct children of Styles. When name is given, the
    ''' result is dropped unless the style's display name matches it exactly, so a correct ID with a
    ''' different display name gives Nothing.
    ''' </summary>
    Function GetStyle(pStyle As ParagraphStyleId, Optional name As String = Nothing) As Style
        If pStyle Is Nothing Then Return Nothing
        Dim sdp As StyleDefinitionsPart = StyleDefinitionsPart
        Dim s As Style = sdp.Styles.Elements(Of Style).Where(
            Function(st)
                Return st.StyleId.Value = pStyle.Val.Value
            End Function
        ).FirstOrDefault()
        If s Is Nothing Then Return Nothing
        If name IsNot Nothing AndAlso Not name.Equals(s.StyleName.Val.Value) Then Return Nothing
        Return s
    End Function
    ''' <summary>
    ''' Same lookup and optional name filter as the paragraph-style overload, keyed on the run style
    ''' reference.
    ''' </summary>
    Function GetStyle(rStyle As RunStyle, Optional name As String = Nothing) As Style
        If rStyle Is Nothing Then Return Nothing
        Dim sdp As StyleDefinitionsPart = StyleDefinitionsPart
        Dim s As Style = sdp.Styles.Elements(Of Style).Where(
            Function(st)
                Return st.StyleId.Value = rStyle.Val.Value
            End Function
        ).FirstOrDefault()
        If s Is Nothing Then Return Nothing
        If name IsNot Nothing AndAlso Not name.Equals(s.StyleName.Val.Value) Then Return Nothing
        Return s
    End Function
    ''' <summary>
    ''' Same lookup and optional name filter, keyed on the table style reference.
    ''' </summary>
    Function GetStyle(tStyle As TableStyle, Optional name As String = Nothing) As Style
        If tStyle Is Nothing Then Return Nothing
        Dim sdp As StyleDefinitionsPart = StyleDefinitionsPart
        Dim s As Style = sdp.Styles.Elements(Of Style).Where(
            Function(st)
                Return st.StyleId.Value = tStyle.Val.Value
            End Function
        ).FirstOrDefault()
        If s Is Nothing Then Return Nothing
        If name IsNot Nothing AndAlso Not name.Equals(s.StyleName.Val.Value) Then Return Nothing
        Return s
    End Function

    ''' <summary>
    ''' Resolves the parent style named by a basedOn reference. It applies no name filter, so
    ''' callers can walk the inheritance chain one step per call.
    ''' </summary>
    Function GetStyle(basedOn As BasedOn) As Style
        If basedOn Is Nothing Then Return Nothing
        Dim sdp As StyleDefinitionsPart = StyleDefinitionsPart
        Dim s As Style = sdp.Styles.Elements(Of Style).Where(
            Function(st)
                Return st.StyleId.Value = basedOn.Val.Value
            End Function
        ).FirstOrDefault()
        Return s
    End Function

    ''' <summary>
    ''' Matches on display name with VB string equality, scanning only the direct children of
    ''' Styles. The Nothing check below gives the same result as returning s directly.
    ''' </summary>
    Function GetStyle(name As String) As Style
        Dim sdp As StyleDefinitionsPart = StyleDefinitionsPart
        Dim s As Style = sdp.Styles.Elements(Of Style).Where(Function(st) st.StyleName.Val.Value = name).FirstOrDefault()
        If s Is Nothing Then Return Nothing
        Return s
    End Function
    ''' <summary>
    ''' Finds the first paragraph whose text equals targetText exactly, since GetParagraph is called
    ''' with isLike set to False. It then resolves that paragraph's own pStyle, so a paragraph with
    ''' no direct style yields Nothing, not the default style.
    ''' </summary>
    Function GetStyleByText(targetText As String, Optional isTextOnly As Boolean = False) As Style
        Dim styles As DocumentFormat.OpenXml.Wordprocessing.Styles = Document.MainDocumentPart.StyleDefinitionsPart.Styles
        If styles Is Nothing Then Return Nothing
        ' With isTextOnly False, matching uses the InnerText of every paragraph in the body,
        ' including paragraphs nested in tables.
        Dim paragraph As Paragraph = GetParagraph(targetText, False, isTextOnly)
        If paragraph Is Nothing Then Return Nothing
        Dim pProp As ParagraphProperties = paragraph.ParagraphProperties
        If pProp Is Nothing Then Return Nothing
        Dim styleId As ParagraphStyleId = pProp.ParagraphStyleId
        If styleId Is Nothing Then Return Nothing
        Return styles.Descendants(Of Style)().Where(Function(c) c.StyleId.Value = styleId.Val.Value).FirstOrDefault()
    End Function
    Function GetStyleByParagraph(paragraph As Paragraph) As Style
        Dim styles As DocumentFormat.OpenXml.Wordprocessing.Styles = Document.MainDocumentPart.StyleDefinitionsPart.Styles
        If styles Is Nothing Then Return Nothing
        Dim pProp As ParagraphProperties = paragraph.ParagraphProperties
        If pProp Is Nothing Then Return Nothing
        Dim styleId As ParagraphStyleId = pProp.ParagraphStyleId
        If styleId Is Nothing Then Return Nothing
        Return styles.Descendants(Of Style)().Where(Function(c) c.StyleId.Value = styleId.Val.Value).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Uses the first RunProperties anywhere inside the content control, so the style of the first
    ''' styled run stands for the whole block.
    ''' </summary>
    Function GetStyleBySdtContent(sdtContent As SdtContentBlock) As Style
        Dim styles As DocumentFormat.OpenXml.Wordprocessing.Styles = Document.MainDocumentPart.StyleDefinitionsPart.Styles
        If styles Is Nothing Then Return Nothing
        Dim runProp As RunProperties = sdtContent.Descendants(Of RunProperties)().FirstOrDefault()
        If runProp Is Nothing Then Return Nothing
        Dim runStyle As RunStyle = runProp.RunStyle
        If runStyle Is Nothing Then Return Nothing
        Return styles.Descendants(Of Style)().Where(Function(c) c.StyleId.Value = runStyle.Val.Value).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Returns the style set directly on the run through rStyle. Formatting that comes from the
    ''' paragraph style or the defaults is not considered.
    ''' </summary>
    Function GetStyleByRun(run As Run) As Style
        If run Is Nothing Then Return Nothing
        Dim styles As DocumentFormat.OpenXml.Wordprocessing.Styles = Document.MainDocumentPart.StyleDefinitionsPart.Styles
        If styles Is Nothing Then Return Nothing
        Dim runProp As RunProperties = run.RunProperties
        If runProp Is Nothing Then Return Nothing
        Dim runStyle As RunStyle = runProp.RunStyle
        If runStyle Is Nothing Then Return Nothing
        Return styles.Descendants(Of Style)().Where(Function(c) c.StyleId.Value = runStyle.Val.Value).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Each GetStyleName overload returns String.Empty, never Nothing, when there is no style or
    ''' the style has no name, so callers can compare the result without a null check.
    ''' </summary>
    Function GetStyleName(targetText As String, Optional isTextOnly As Boolean = False) As String
        Dim s As Style = GetStyleByText(targetText, isTextOnly)
        If s Is Nothing Then Return String.Empty
        If s.StyleName Is Nothing Then Return String.Empty
        Return s.StyleName.Val.Value
    End Function
    Function GetStyleName(paragraph As Paragraph) As String
        Dim s As Style = GetStyleByParagraph(paragraph)
        If s Is Nothing Then Return String.Empty
        If s.StyleName Is Nothing Then Return String.Empty
        Return s.StyleName.Val.Value
    End Function
    Function GetStyleName(sdtContent As SdtContentBlock) As String
        Dim s As Style = GetStyleBySdtContent(sdtContent)
        If s Is Nothing Then Return String.Empty
        If s.StyleName Is Nothing Then Return String.Empty
        Return s.StyleName.Val.Value
    End Function
    Function GetStyleName(pStyle As ParagraphStyleId) As String
        Dim s As Style = GetStyle(pStyle)
        If s Is Nothing Then Return String.Empty
        If s.StyleName Is Nothing Then Return String.Empty
        Return s.StyleName.Val.Value
    End Function
    Function GetStyleName(rStyle As RunStyle) As String
        Dim s As Style = GetStyle(rStyle)
        If s Is Nothing Then Return String.Empty
        If s.StyleName Is Nothing Then Return String.Empty
        Return s.StyleName.Val.Value
    End Function
    Function GetStyleName(run As Run) As String
        Dim s As Style = GetStyleByRun(run)
        If s Is Nothing Then Return String.Empty
        If s.StyleName Is Nothing Then Return String.Empty
        Return s.StyleName.Val.Value
    End Function

    ''' <summary>
    ''' Reads line spacing from the document defaults (docDefaults/pPrDefault/pPr). It returns
    ''' Nothing when the defaults carry no paragraph properties.
    ''' </summary>
    Function GetSpacingBetweenLines() As SpacingBetweenLines
        If StyleDefinitionsPart.Styles.DocDefaults.ParagraphPropertiesDefault.ParagraphPropertiesBaseStyle Is Nothing Then Return Nothing
        Return StyleDefinitionsPart.Styles.DocDefaults.ParagraphPropertiesDefault.ParagraphPropertiesBaseStyle.SpacingBetweenLines
    End Function
    ''' <summary>
    ''' Returns only the spacing set directly on this style. Spacing inherited through basedOn is
    ''' not followed.
    ''' </summary>
    Function GetSpacingBetweenLines(style As Style) As SpacingBetweenLines
        If style Is Nothing Then Return Nothing
        Dim styleParagraphProperties As StyleParagraphProperties = style.StyleParagraphProperties
        If styleParagraphProperties Is Nothing Then Return Nothing
        Return styleParagraphProperties.SpacingBetweenLines
    End Function
    ''' <summary>
    ''' Returns only the underline set directly in the style's run properties.
    ''' </summary>
    Function GetUnderline(style As Style) As Underline
        If style Is Nothing Then Return Nothing
        Dim styleRunProperties As StyleRunProperties = style.StyleRunProperties
        If styleRunProperties Is Nothing Then Return Nothing
        Return styleRunProperties.Underline
    End Function
    Function HasParagraphStyle() As Boolean
        Dim body As Body = Document.MainDocumentPart.Document.Body
        Return HasParagraphStyle(body)
    End Function
    ''' <summary>
    ''' Depth-first search that returns True at the first pStyle, rStyle or ParagraphStyleIdInLevel
    ''' it finds. Run styles also count. Each child's own children are tested before the search
    ''' recurses. Example: for Body → Paragraph → pPr → pStyle, the pStyle is found when the
    ''' recursion reaches the Paragraph and tests pPr's children.
    ''' </summary>
    Function HasParagraphStyle(parent As OpenXmlElement) As Boolean
        For Each element As OpenXmlElement In parent.ChildElements
            Dim ps As IEnumerable(Of ParagraphStyleIdInLevel) = element.ChildElements.OfType(Of ParagraphStyleIdInLevel)()
            ' Count enumerates the whole filtered sequence, even though only emptiness matters
            ' here.
            If 0 < ps.Count Then
                Return True
            End If
            Dim pStyles As IEnumerable(Of ParagraphStyleId) = element.ChildElements.OfType(Of ParagraphStyleId)()
            If 0 < pStyles.Count Then
                Return True
            End If
            Dim rStyles As IEnumerable(Of RunStyle) = element.ChildElements.OfType(Of RunStyle)()
            If 0 < rStyles.Count Then
                Return True
            End If
            If HasParagraphStyle(element) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns only a body-level section, which usually holds the settings of the last section.
    ''' Sections stored in paragraph properties are not returned.
    ''' </summary>
    Function GetSectionProperties() As SectionProperties
        Dim dmp As DocumentFormat.OpenXml.Wordprocessing.Body = Document.MainDocumentPart.Document.Body
        Return dmp.Elements(Of SectionProperties).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns the first direct child paragraph of the element, so paragraphs nested deeper, such
    ''' as in table cells, are skipped.
    ''' </summary>
    Function GetFirstParagraph(element As OpenXmlElement) As Paragraph
        If element Is Nothing Then Return Nothing
        Dim paragraphs As IEnumerable(Of Paragraph) = element.Elements(Of Paragraph)()
        For Each paragraph As Paragraph In paragraphs
            Return paragraph
        Next
        Return Nothing
    End Function
    Function GetParagraphs() As IEnumerable(Of Paragraph)
        Return Document.MainDocumentPart.Document.Body.Elements(Of Paragraph)()
    End Function
    ''' <summary>
    ''' There are two matching modes. With isTextOnly, a paragraph's text is built only from w:t
    ''' elements directly inside runs that are direct children of the paragraph, so text inside
    ''' hyperlinks or fields is left out; isElementsOnly then chooses between top-level paragraphs
    ''' and all descendant paragraphs. Otherwise, InnerText of every descendant paragraph is used
    ''' and isElementsOnly is ignored. isLike chooses a substring match over exact equality.
    ''' </summary>
    Function GetParagraphs(text As String, isLike As Boolean, Optional isTextOnly As Boolean = False, Optional isElementsOnly As Boolean = True) As IEnumerable(Of Paragraph)
        Dim pList As IEnumerable(Of Paragraph)
        Dim paras As New List(Of Paragraph)
        If isTextOnly Then
            If isElementsOnly Then
                pList = Body.Elements(Of Paragraph)()
            Else
                pList = Body.Descendants(Of Paragraph)()
            End If

            For Each p As Paragraph In pList
                Dim sb As New StringBuilder()
                For Each run As Run In p.Elements(Of Run)()
                    For Each t As Text In run.Elements(Of Text)()
                        sb.Append(t.InnerText)
                    Next
                Next
                ' Paragraphs with no run text are never returned in text-only mode, even for an
                ' empty search string.
                If sb.Length = 0 Then
                ElseIf isLike Then
                    ' Example: runs "Hello " and "World" give "Hello World", so "lo W" matches
                    ' with isLike, while exact mode needs "Hello World".
                    If sb.ToString().Contains(text) Then paras.Add(p)
                Else
                    If text.Equals(sb.ToString()) Then paras.Add(p)
                End If
            Next

            Return paras
        Else
            If isLike Then
                ' Here an empty search text matches every paragraph, because any string contains
                ' the empty string.
                pList = Body.Descendants(Of Paragraph)().Where(Function(c) c.InnerText.Contains(text))
            Else
                pList = Body.Descendants(Of Paragraph)().Where(Function(c) text.Equals(c.InnerText))
            End If
            ' The results are copied into a new list so that the lazy query is run once, at call
            ' time.
            paras.AddRange(pList)
            Return paras
        End If
    End Function
    ''' <summary>
    ''' Returns the first result in the order chosen by GetParagraphs: document order among the
    ''' paragraphs scanned in the chosen mode.
    ''' </summary>
    Function GetParagraph(text As String, isLike As Boolean, Optional isTextOnly As Boolean = False, Optional isElementsOnly As Boolean = True) As Paragraph
        Return GetParagraphs(text, isLike, isTextOnly, isElementsOnly).FirstOrDefault()
    End Function
    ''' <summary>
    ''' Uses the InnerText mode across all descendant paragraphs, because isTextOnly keeps its
    ''' default of False.
    ''' </summary>
    Function GetParagraphProperties(text As String, isLike As Boolean) As ParagraphProperties
        Dim paragraph As Paragraph = GetParagraph(text, isLike)
        If paragraph Is Nothing Then Return Nothing
        Return paragraph.ParagraphProperties
    End Function
    Function GetGraphicDatas() As IEnumerable(Of A.GraphicData)
        Return Body.Descendants(Of A.GraphicData)()
    End Function
    ''' <summary>
    ''' Unlike the instance overload, this returns Nothing, not an empty sequence, when no element
    ''' is given.
    ''' </summary>
    Shared Function GetGraphicDatas(element As OpenXmlElement) As IEnumerable(Of A.GraphicData)
        If element Is Nothing Then Return Nothing
        Return element.Descendants(Of A.GraphicData)()
    End Function
    ''' <summary>
    ''' Returns the first run in document order under the element, whether or not that run holds the
    ''' graphic.
    ''' </summary>
    Shared Function GetGraphicRun(element As OpenXmlElement) As Run
        If element Is Nothing Then Return Nothing
        Return element.Descendants(Of Run)().FirstOrDefault()
    End Function
    ''' <summary>
    ''' Count runs the whole query before FirstOrDefault runs it again. The result is the first
    ''' hyperlink whose full inner text contains, or equals, the given text.
    ''' </summary>
    Function getHyperLink(text As String, isLike As Boolean) As Hyperlink
        Dim links As IEnumerable(Of Hyperlink)
        If isLike Then
            links = Body.Descendants(Of Hyperlink).Where(Function(h) h.InnerText.Contains(text))
        Else
            links = Body.Descendants(Of Hyperlink).Where(Function(h) text.Equals(h.InnerText))
        End If
        If links.Count = 0 Then Return Nothing
        Return links.FirstOrDefault()
    End Function
    Function GetTables() As IEnumerable(Of Table)
        Return Document.MainDocumentPart.Document.Body.Elements(Of Table)()
    End Function
    Function GetShape() As Vml.Shape
        Return GetShape(Me.Body)
    End Function
    Function GetShape(element As OpenXmlElement) As Vml.Shape
        If element Is Nothing Then Return Nothing
        Return element.Descendants(Of Vml.Shape)().FirstOrDefault()
    End Function
    ''' <summary>
    ''' Matches the Name attribute of the picture's non-visual properties against fileName exactly,
    ''' then climbs to the enclosing pic:pic element.
    ''' </summary>
    Function GetPicture(fileName As String) As Pic.Picture
        Dim nvdp As IEnumerable(Of Pic.NonVisualDrawingProperties) = DirectCast(Document.MainDocumentPart.RootElement, DocumentFormat.OpenXml.Wordprocessing.Document).Descendants(Of Pic.NonVisualDrawingProperties)()
        If nvdp Is Nothing OrElse nvdp.Count = 0 Then Return Nothing
        Dim pic As Pic.NonVisualDrawingProperties = nvdp.Where(Function(c) fileName.Equals(c.Name.Value)).FirstOrDefault()
        If pic Is Nothing Then Return Nothing
        Return pic.Ancestors(Of Pic.Picture).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Only the first picture properties element inside each drawing is checked. Drawings without
    ''' one are passed over, and the first drawing whose name matches ends the loop.
    ''' </summary>
    Function GetDrawing(fileName As String) As Drawing
        Dim drawings As IEnumerable(Of Drawing) = Document.MainDocumentPart.Document.Descendants(Of Drawing)()
        Dim drawing As Drawing = Nothing
        For Each d As Drawing In drawings
            Dim dp As Pic.NonVisualDrawingProperties = d.Descendants(Of Pic.NonVisualDrawingProperties).FirstOrDefault()
            If dp Is Nothing Then
            ElseIf fileName.Equals(CStr(dp.Name)) Then
                drawing = d
                Exit For
            End If
        Next
        Return drawing
    End Function

    ''' <summary>
    ''' Joins every w:t inside a drawing, such as text-box content, and returns the first drawing
    ''' whose joined text equals the given text exactly.
    ''' </summary>
    Function GetDrawingByText(text As String) As Drawing
        If text Is Nothing Then Return Nothing
        Dim drawings As IEnumerable(Of Drawing) = Document.MainDocumentPart.Document.Descendants(Of Drawing)()
        Dim drawing As Drawing = Nothing
        For Each d As Drawing In drawings
            Dim sb As New StringBuilder()
            For Each t As Text In d.Descendants(Of Text)()
                sb.Append(t.Text)
            Next
            If text.Equals(sb.ToString()) Then Return d
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first block-level content control anywhere in the footer, or Nothing when there
    ''' is none.
    ''' </summary>
    Function GetSdtBlock(footer As Footer) As SdtBlock
        Return footer.Descendants(Of SdtBlock)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' Returns an empty list instead of Nothing when the endnotes part or its root is missing. The
    ''' list is filled once at call time.
    ''' </summary>
    Function GetEndNotes() As IEnumerable(Of Endnote)
        Dim notes As New List(Of Endnote)()
        Dim endNotesPart As EndnotesPart = Document.MainDocumentPart.EndnotesPart
        If endNotesPart Is Nothing Then Return notes
        If endNotesPart.Endnotes Is Nothing Then Return notes
        notes.AddRange(endNotesPart.Endnotes.Elements(Of Endnote)())
        Return notes
    End Function
    ''' <summary>
    ''' Same behavior as GetEndNotes, for the footnotes part.
    ''' </summary>
    Function GetFootNotes() As IEnumerable(Of Footnote)
        Dim notes As New List(Of Footnote)()
        Dim footNotesPart As FootnotesPart = Document.MainDocumentPart.FootnotesPart
        If footNotesPart Is Nothing Then Return notes
        If footNotesPart.Footnotes Is Nothing Then Return notes
        notes.AddRange(footNotesPart.Footnotes.Elements(Of Footnote)())
        Return notes
    End Function
    ''' <summary>
    ''' Its properties read through the parent's settings part on every access instead of caching
    ''' it.
    ''' </summary>
    Public Class SettingsWrapper
        Private ReadOnly _parent As WordprocessingDocument
        Public Sub New(parent As WordprocessingDocument)
            _parent = parent
        End Sub
        Public ReadOnly Property Base As Settings
            Get
                ' This assumes the document has a settings part. The chain has no null check.
                Return _parent.Document.MainDocumentPart.DocumentSettingsPart.Settings
            End Get
        End Property
        Public ReadOnly Property Zoom As Zoom
            Get
                Return Base.Zoom
            End Get
        End Property
        Public ReadOnly Property EmbedTrueTypeFonts As EmbedTrueTypeFonts
            Get
                Return Base.EmbedTrueTypeFonts
            End Get
        End Property
        ''' <summary>
        ''' The following members return the first child of the given type directly under the
        ''' settings root, or Nothing when there is none.
        ''' </summary>
        Public ReadOnly Property DocumentProtection As DocumentProtection
            Get
                Return Base.Elements(Of DocumentProtection).FirstOrDefault()
            End Get
        End Property
        Public ReadOnly Property StyleLockThemesPart As StyleLockThemesPart
            Get
                Return Base.Elements(Of StyleLockThemesPart).FirstOrDefault()
            End Get
        End Property
        Public ReadOnly Property StyleLockStylesPart As StyleLockStylesPart
            Get
                Return Base.Elements(Of StyleLockStylesPart).FirstOrDefault()
            End Get
        End Property
        Public ReadOnly Property AutoFormatOverride As AutoFormatOverride
            Get
                Return Base.Elements(Of AutoFormatOverride).FirstOrDefault()
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Fills the list once in the constructor from the body's top-level paragraphs, keeping
    ''' document order and wrapping each paragraph with its document.
    ''' </summary>
    Public Class ParagraphsWrapper
        Inherits List(Of ParagraphWrapper)
        Private ReadOnly _document As WordprocessingDocument
        Public Sub New(document As WordprocessingDocument)
            _document = document
            For Each p As Paragraph In document.Body.Elements(Of Paragraph)()
                MyBase.Add(New ParagraphWrapper(document, p))
            Next
        End Sub
    End Class
    Public Class ParagraphWrapper
        Inherits Wrapper(Of Paragraph)
        Public Sub New(document As WordprocessingDocument, paragraph As Paragraph)
            MyBase.New(document, paragraph)
        End Sub
        Public ReadOnly Property ParagraphProperties As ParagraphProperties
            Get
                Return Source.ParagraphProperties
            End Get
        End Property
        ''' <summary>
        ''' Only the style named in the paragraph's own properties is returned, resolved by ID
        ''' through the document with no name filter.
        ''' </summary>
        Public ReadOnly Property Style As Style
            Get
                If Me.ParagraphProperties Is Nothing Then Return Nothing
                If Me.ParagraphProperties.ParagraphStyleId Is Nothing Then Return Nothing
                Return Document.GetStyle(Me.ParagraphProperties.ParagraphStyleId)
            End Get
        End Property
        Public ReadOnly Property InnerText As String
            Get
                Return Me.Source.InnerText
            End Get
        End Property
        ''' <summary>
        ''' Takes only the first w:t of each run that is a direct child of the paragraph. Example: a
        ''' run holding "A", a break, then "B" adds only "A". Runs inside hyperlinks are not
        ''' visited.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Dim sb As New StringBuilder()
                For Each run As Run In Source.Elements(Of Run)()
                    Dim t As Text = run.Elements(Of Text)().FirstOrDefault()
                    If t Is Nothing Then
                        Continue For
                    End If
                    sb.Append(t.Text)
                Next
                Return sb.ToString()
            End Get
        End Property
        ''' <summary>
        ''' Returns one entry per direct run in order, including empty strings for runs with no
        ''' text, so the indexes line up with the paragraph's run children.
        ''' </summary>
        Public ReadOnly Property RunTexts As List(Of String)
            Get
                Dim results As New List(Of String)()
                For Each run As Run In Source.Elements(Of Run)()
                    results.Add(run.InnerText)
                Next
                Return results
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Builds one wrapper per custom property element, in document order, when the list is
    ''' constructed.
    ''' </summary>
    Public Class Properties
        Inherits ListWrapper(Of CustomProperties.Properties, CustomDocumentProperty)
        Public Sub New(document As WordprocessingDocument, source As CustomProperties.Properties)
            MyBase.New(document, source)
            For Each prop As CustomProperties.CustomDocumentProperty In source.Elements(Of CustomProperties.CustomDocumentProperty)()
                MyBase.Add(New CustomDocumentProperty(document, prop))
            Next
        End Sub
    End Class
    Public Class CustomDocumentProperty
        Inherits Wrapper(Of CustomProperties.CustomDocumentProperty)

        ''' <summary>
        ''' Created on the first read of VTBool and reused after that.
        ''' </summary>
        Private _vtBool As VTBool
        Public Sub New(document As WordprocessingDocument, source As CustomProperties.CustomDocumentProperty)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Name As String
            Get
                If Source.Name Is Nothing Then Return Nothing
                Return Source.Name.Value
            End Get
        End Property
        ''' <summary>
        ''' Returns Nothing when the property holds no boolean value. Otherwise it returns the same
        ''' wrapper on every call.
        ''' </summary>
        Public ReadOnly Property VTBool As VTBool
            Get
                If Source.VTBool Is Nothing Then Return Nothing
                If _vtBool Is Nothing Then _vtBool = New VTBool(Document, Source.VTBool)
                Return _vtBool
            End Get
        End Property
    End Class
    Public Class VTBool
        Inherits Wrapper(Of DocumentFormat.OpenXml.VariantTypes.VTBool)
        Public Sub New(document As WordprocessingDocument, source As DocumentFormat.OpenXml.VariantTypes.VTBool)
            MyBase.New(document, source)
        End Sub
        ''' <summary>
        ''' Compares case-insensitively against "true". Example: "TRUE" gives True, while "1" and
        ''' "false" give False.
        ''' </summary>
        Public ReadOnly Property Value As Boolean
            Get
                Return "true".Equals(Source.Text.ToLower())
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Base for the element wrappers. It pairs a source element with the owning document so that
    ''' subclasses can call document lookups, and both values are fixed at construction.
    ''' </summary>
    Public MustInherit Class Wrapper(Of T)
        Private ReadOnly _document As WordprocessingDocument
        Private ReadOnly _source As T
        Public Sub New(document As WordprocessingDocument, source As T)
            _document = document
            _source = source
        End Sub
        Public ReadOnly Property Document As WordprocessingDocument
            Get
                Return _document
            End Get
        End Property
        Public ReadOnly Property Source As T
            Get
                Return _source
            End Get
        End Property
    End Class
    ''' <summary>
    ''' A list that also holds the document and a source element. A subclass may replace Source, but
    ''' the list items are not rebuilt when it does.
    ''' </summary>
    Public MustInherit Class ListWrapper(Of T, U)
        Inherits List(Of U)
        Private ReadOnly _document As WordprocessingDocument
        Private _source As T
        Public Sub New(document As WordprocessingDocument, source As T)
            _document = document
            _source = source
        End Sub

        Public ReadOnly Property Document As WordprocessingDocument
            Get
                Return _document
            End Get
        End Property
        Public Property Source As T
            Get
                Return _source
            End Get
            Protected Set(ByVal value As T)
                _source = value
            End Set
        End Property
    End Class
End Class
