' Compares a presentation worked on by the user with an answer presentation, as the
' presentation-specific layer over the base verifier. The open hook creates the presentation
' document type, and the WorkDocument and AnswerDocument properties read those base fields back as
' that type, so the later helpers depend on it. The remaining helpers load raw part XML into typed
' elements and compare slide order, tables, SmartArt property sets and sections. Each comparison
' returns False at the first difference it meets, and most treat "missing on both sides" as equal
' and "missing on one side" as different.
Imports System.IO
Imports System.Text
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports pptsv = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports pptspr = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports pptdrw = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports pptdgm = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram

Imports System.Xml

Imports DocumentFormat.OpenXml
Imports P = DocumentFormat.OpenXml.Presentation
Imports P2010 = DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging
Imports A = DocumentFormat.OpenXml.Drawing
Imports System.Linq
Imports System.Reflection

Imports sppr = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Imports pa = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment


Public MustInherit Class AbstractPresentationDocumentVerifier
    Inherits AbstractVerifier

#Region "コンストラクタ"
    ''' <summary>
    ''' The constructor is Protected and the class MustInherit, so only derived verifiers can create
    ''' instances; the base constructor runs first.
    ''' </summary>
    Protected Sub New()
        MyBase.New
    End Sub
#End Region

#Region "OX"
    ''' <summary>
    ''' OpenXmlドキュメントを開く
    ''' </summary>
    ''' <param name="file"></param>
    ''' <returns></returns>
    Protected Overrides Function OpenOpenXmlDocument(ByVal file As FileInfo) As OpenXmlDocument
        ' Each opened file becomes the presentation document type, returned as OpenXmlDocument;
        ' the typed properties below convert the base fields back to this type.
        Return New PresentationDocument(file)
    End Function

    ''' <summary>
    ''' OpenOfficeドキュメントを開く
    ''' </summary>
    ''' <param name="file"></param>
    ''' <returns></returns>
    Protected Overrides Function OpenOfficeDocument(ByVal file As FileInfo) As ClosedXML.Excel.XLWorkbook
        ' A presentation has no spreadsheet workbook counterpart, so Nothing is returned for every
        ' file.
        Return Nothing
    End Function
#End Region

#Region "ドキュメント"
    ''' <summary>
    ''' 解答対象のドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property WorkDocument As PresentationDocument
        Get
            ' The base field is read as PresentationDocument, which only works because
            ' OpenOpenXmlDocument put that type there.
            Return MyBase._workDocument
        End Get
    End Property

    ''' <summary>
    ''' 回答内容ドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property AnswerDocument As PresentationDocument
        Get
            Return MyBase._answerDocument
        End Get
    End Property

    ''' <summary>
    ''' 解答用ドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property AnswerDocumentForPractice As PresentationDocument
        Get
            ' Shadows hides the base member with the same value typed as a presentation document;
            ' a call made through a base-class reference still reaches the base member.
            Return MyBase.AnswerDocumentForPractice
        End Get
    End Property
#End Region

#Region "Office"
    Protected Shadows ReadOnly Property WorkOfficeManager As PowerPoint16Manager
        Get
            ' Re-exposes the base manager typed as PowerPoint16Manager, with the same Shadows rule
            ' as above.
            Return MyBase.WorkOfficeManager
        End Get
    End Property
#End Region

    ''' <summary>
    ''' 指定されたOpenXmlUnknownElementのインスタンス化を行う
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="unknownElement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function CreateNew(Of T)(ByVal unknownElement As OpenXmlUnknownElement) As T
        ' A null element yields Nothing, which for a value-type T is its default value.
        If unknownElement Is Nothing Then
            Return Nothing
        End If

        Dim constParm As New List(Of Type)
        constParm.Add(GetType(String))

        ' T needs a public constructor taking one String, which OpenXML SDK element types accept
        ' as outer XML; without one, cont is Nothing and Invoke throws. The new element is built
        ' from a copy of the XML, so changing it does not touch the unknown element.
        Dim cont As ConstructorInfo = GetType(T).GetConstructor(constParm.ToArray)
        Return cont.Invoke(New Object() {unknownElement.OuterXml})
    End Function

    ''' <summary>
    ''' タグ名を指定してXmlElementのリストを取得する
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="openXmlPart"></param>
    ''' <param name="tagName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetElementsByTagName(Of T)(ByVal openXmlPart As OpenXmlPart, ByVal tagName As String) As List(Of T)
        If openXmlPart Is Nothing Then
            ' Both arguments are required; a null part or an empty tag name throws before any I/O.
            Throw New ArgumentNullException
        End If
        If String.IsNullOrEmpty(tagName) Then
            Throw New ArgumentNullException
        End If

        'XMLへロード
        Dim xmlDoc As New XmlDocument
        ' With no resolver, external DTDs and entities are not fetched while the part is parsed.
        xmlDoc.XmlResolver = Nothing
        ' The part stream is disposed right after loading, so it is not held open while nodes are
        ' processed.
        Using partStream As Stream = openXmlPart.GetStream
            xmlDoc.Load(partStream)
        End Using

        Dim elements As New List(Of T)

        'XMLノードリストを取得して、OpenXmlElementオブジェクトを作成
        Dim nodeList As XmlNodeList = xmlDoc.GetElementsByTagName(tagName)
        ' The String-taking constructor is looked up once, outside the loop, under the same
        ' requirement as CreateNew.
        Dim cont As ConstructorInfo = GetType(T).GetConstructor(New List(Of Type)(New Type() {GetType(String)}).ToArray)
        For i As Integer = 0 To nodeList.Count - 1
            Dim node As XmlNode = nodeList(i)
            ' Each node is copied through its OuterXml, so the returned elements are separate from
            ' the part; editing them does not change the presentation.
            elements.Add(cont.Invoke(New List(Of Object)(New Object() {node.OuterXml}).ToArray))
        Next

        ' If no node matches, an empty list is returned, not Nothing.
        Return elements
    End Function

    ''' <summary>
    ''' タグ名を指定してXmlNodeListを取得する
    ''' </summary>
    ''' <param name="openXmlPart"></param>
    ''' <param name="tagName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetXmlNodeListByTagName(ByVal openXmlPart As OpenXmlPart, ByVal tagName As String) As XmlNodeList
        If openXmlPart Is Nothing Then
            Throw New ArgumentNullException
        End If
        If String.IsNullOrEmpty(tagName) Then
            Throw New ArgumentNullException
        End If

        'XMLへロード
        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Using partStream As Stream = openXmlPart.GetStream
            xmlDoc.Load(partStream)
        End Using

        'XMLノードリストを取得
        Return xmlDoc.GetElementsByTagName(tagName)
    End Function

    ''' <summary>
    ''' 要素２つのいずれかのみが存在している場合は、Ｔ
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overloads Function IsExistEither(Of T)(ByVal a As T, ByVal b As T) As Boolean
        ' This is exclusive presence. With (x, Nothing) or (Nothing, x) the result is True; with
        ' both present or both absent it falls through to False.
        If a IsNot Nothing AndAlso b Is Nothing Then
            Return True
        ElseIf b IsNot Nothing AndAlso a Is Nothing Then
            Return True
        End If

        Return False
    End Function

#Region "スライド関連"
    ''' <summary>
    ''' 指定された値同士が誤差の範囲内でありかを返す。
    ''' </summary>
    ''' <param name="value">対象の値</param>
    ''' <param name="expectedValue">期待されている値</param>
    ''' <param name="acceptableRange">許容範囲(%)</param>
    ''' <returns></returns>
    Protected Function IsSameValue(ByVal value As Long, ByVal expectedValue As Long, ByVal acceptableRange As Integer) As Boolean
        ' The limits are a percentage band around expectedValue, and CLng rounds to the nearest
        ' whole number (ties to even). For expected 333 and range 5: 333*95/100 = 316.35 gives
        ' 316, and 333*105/100 = 349.65 gives 350, so values 316 to 350 are accepted.
        Dim shapeLowerLimit As Long = CLng(expectedValue * (100 - acceptableRange) / 100)
        Dim shapeUpperLimit As Long = CLng(expectedValue * (100 + acceptableRange) / 100)
        Return shapeLowerLimit <= value AndAlso value <= shapeUpperLimit
    End Function

    ''' <summary>
    ''' スライドの順番が同じであるか
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameSlideOrder() As Boolean
        'スライド数が異なる場合はFalseを返す
        Dim workSlides As pptspr.Slides = Me.WorkDocument.Slides
        ' Counts are compared first so the loop below can index both lists at the same position.
        Dim answerSlides As pptspr.Slides = Me.AnswerDocument.Slides
        If workSlides.Count <> answerSlides.Count Then
            Return False
        End If

        'スライドの順番が異なる場合はFalseを返す
        For i As Integer = 0 To workSlides.Count - 1
            Dim workSlide As pptspr.Slide = workSlides(i)
            Dim answerSlide As pptspr.Slide = answerSlides(i)

            Dim workTitle As String = workSlide.SlideTitle
            Dim answerTitle As String = answerSlide.SlideTitle
            ' A slide without a title only matches an untitled slide in the same position, and two
            ' untitled slides count as equal.
            If (workTitle Is Nothing) Xor (answerTitle Is Nothing) Then
                Return False
            End If
            If workTitle IsNot Nothing AndAlso answerTitle IsNot Nothing Then
                ' String.Equals here is ordinal and case-sensitive, so "Agenda" and "agenda"
                ' differ.
                If Not workTitle.Equals(answerTitle) Then
                    Return False
                End If
            End If
        Next

        ' Slides are matched only by title and position; slide content is not looked at.
        Return True
    End Function

    ''' <summary>
    ''' 指定されたタイトルのスライドの順番が同じであるか
    ''' </summary>
    ''' <param name="titleList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameSlideOrder(ByVal titleList As List(Of String)) As Boolean
        'スライドの順番が異なる場合はFalseを返す
        Dim workSlides As pptspr.Slides = Me.WorkDocument.Slides
        Dim answerSlides As pptspr.Slides = Me.AnswerDocument.Slides

        ' A title missing from both decks is skipped, and one found in only one deck fails the
        ' check.
        For Each title As String In titleList
            Dim workSlide As pptspr.Slide = workSlides.GetBySlideTitle(title)
            Dim answerSlide As pptspr.Slide = answerSlides.GetBySlideTitle(title)

            If (workSlide Is Nothing) Xor (answerSlide Is Nothing) Then
                Return False
            End If
            If workSlide Is Nothing AndAlso answerSlide Is Nothing Then
                Continue For
            End If

            Dim workIdx As Integer = workSlides.IndexOf(workSlide)
            Dim answerIdx As Integer = answerSlides.IndexOf(answerSlide)

            ' Indexes are absolute positions in the whole deck, not relative order. For work [A,
            ' X, B] and answer [A, B], B is at 2 versus 1, so the result is False even though A
            ' still comes before B.
            If workIdx <> answerIdx Then
                Return False
            End If
        Next

        Return True
    End Function
#End Region

#Region "図形、表、 SmartArt関連"
    ''' <summary>
    ''' Shapeタグを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetShapeByShapeTarget(ByVal spTgt As pptspr.ShapeTarget) As pptspr.Shape
        ' A target with no shape id cannot be matched, so Nothing is returned before any slide is
        ' built.
        If spTgt.ShapeId Is Nothing Then
            Return Nothing
        End If

        Dim Document As PresentationDocument = spTgt.Document
        ' The shape is searched on the slide that holds the target, found by walking up from the
        ' target's source element to its P.Slide ancestor.
        Dim workSlide As New pptspr.Slide(Document, spTgt.Source.Ancestors(Of P.Slide).FirstOrDefault)
        If workSlide.ShapeTree Is Nothing Then
            Return Nothing
        End If

        For Each shape As pptspr.Shape In workSlide.ShapeTree
            If shape.AnimationId Is Nothing Then
                Continue For
            End If
            ' The first shape whose AnimationId equals the target's ShapeId wins; shapes without
            ' an AnimationId are skipped.
            If shape.AnimationId.Equals(spTgt.ShapeId) Then
                Return shape
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Pictureタグを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetPictureByShapeTarget(ByVal spTgt As pptspr.ShapeTarget) As pptspr.Picture
        If spTgt.ShapeId Is Nothing Then
            Return Nothing
        End If

        Dim Document As PresentationDocument = spTgt.Document
        Dim workSlide As New pptspr.Slide(Document, spTgt.Source.Ancestors(Of P.Slide).FirstOrDefault)
        If workSlide.ShapeTree Is Nothing Then
            Return Nothing
        End If

        ' Only the Pictures collection of the shape tree is searched, so a plain shape with the
        ' same id is never returned here.
        For Each pic As pptspr.Picture In workSlide.ShapeTree.Pictures
            If pic.AnimationId Is Nothing Then
                Continue For
            End If
            If pic.AnimationId.Equals(spTgt.ShapeId) Then
                Return pic
            End If
        Next
        Return Nothing
    End Function
#End Region

#Region "表関連"
    ''' <summary>
    ''' 表の書式が同じであるかどうか(現在は、表スタイルのみ)。
    ''' </summary>
    ''' <param name="workTable"></param>
    ''' <param name="answerTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameTableStyle(ByVal workTable As pptdrw.Table, ByVal answerTable As pptdrw.Table) As Boolean
        ' A work table without table properties counts as different, whatever the answer table
        ' has.
        If workTable.TableProperties Is Nothing Then
            Return False
        End If
        Dim workTableStyle As pptdrw.TableStyleEntry = workTable.TableProperties.TableStyle
        Dim answerTableStyle As pptdrw.TableStyleEntry = answerTable.TableProperties.TableStyle

        If (workTableStyle Is Nothing) Xor (answerTableStyle Is Nothing) Then
            Return False
        End If
        ' Two tables that both lack a style entry count as having the same style.
        If workTableStyle Is Nothing AndAlso answerTableStyle Is Nothing Then
            Return True
        End If

        ' Styles match only by StyleName; other table formatting is not compared.
        If Not workTableStyle.StyleName.Equals(answerTableStyle.StyleName) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 表内の文字が同じであるか
    ''' </summary>
    ''' <param name="workTable"></param>
    ''' <param name="answerTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameTableString(ByVal workTable As A.Table, ByVal answerTable As A.Table) As Boolean
        Dim workRows As IEnumerable(Of A.TableRow) = workTable.Elements(Of A.TableRow)()
        Dim answerRows As IEnumerable(Of A.TableRow) = answerTable.Elements(Of A.TableRow)()
        ' Rows are compared by position, so counts must match before indexing.
        If workRows.Count <> answerRows.Count Then
            Return False
        End If
        For y As Integer = 0 To workRows.Count - 1
            ' Indexing an IEnumerable in VB calls ElementAtOrDefault, which walks the sequence
            ' from its start on each access.
            Dim workRow As A.TableRow = workRows(y)
            Dim answerRow As A.TableRow = answerRows(y)

            Dim workCells As IEnumerable(Of A.TableCell) = workRow.Elements(Of A.TableCell)()
            Dim answerCells As IEnumerable(Of A.TableCell) = answerRow.Elements(Of A.TableCell)()
            If workCells.Count <> answerCells.Count Then
                Return False
            End If
            For x As Integer = 0 To workCells.Count - 1
                Dim workCell As A.TableCell = workCells(x)
                Dim answerCell As A.TableCell = answerCells(x)

                ' All text runs in the cell are joined in document order, so run boundaries and
                ' formatting do not matter. Because paragraph breaks are not recorded, "ab" in one
                ' paragraph equals "a" and "b" in two paragraphs.
                Dim workTexts As IEnumerable(Of A.Text) = workCell.Descendants(Of A.Text)()
                Dim workCellTxt As New StringBuilder
                For Each txt As A.Text In workTexts
                    workCellTxt.Append(txt.Text)
                Next

                Dim answerTexts As IEnumerable(Of A.Text) = answerCell.Descendants(Of A.Text)()
                Dim ansCellTxt As New StringBuilder
                For Each txt As A.Text In answerTexts
                    ansCellTxt.Append(txt.Text)
                Next

                ' The cell text comparison is ordinal and case-sensitive; the first differing cell
                ' ends the check.
                If Not workCellTxt.ToString().Equals(ansCellTxt.ToString()) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' 行の高さが同じであるかどうか
    ''' </summary>
    ''' <param name="workTable"></param>
    ''' <param name="answerTable"></param>
    ''' <param name='permissibleRange'>許容誤差（EMU）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameTableRowHeight(ByVal workTable As A.Table, ByVal answerTable As A.Table, Optional ByVal permissibleRange As Integer = 500) As Boolean
        ' Only direct TableRow children are counted, and heights are paired by position.
        Dim workRows As IEnumerable(Of A.TableRow) = workTable.Elements(Of A.TableRow)()
        Dim answerRows As IEnumerable(Of A.TableRow) = answerTable.Elements(Of A.TableRow)()
        If workRows.Count <> answerRows.Count Then
            Return False
        End If
        For y As Integer = 0 To workRows.Count - 1
            Dim workRow As A.TableRow = workRows(y)
            Dim answerRow As A.TableRow = answerRows(y)

            ' Each pair of row heights goes to the base comparison with permissibleRange, which is
            ' 500 EMU unless the caller gives another value.
            If Not MyBase.IsSameVal_OpenXmlSimpleType(workRow.Height, answerRow.Height, permissibleRange) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 列の幅が同じであるかどうか
    ''' </summary>
    ''' <param name="workTable"></param>
    ''' <param name="answerTable"></param>
    ''' <param name='permissibleRange'>許容誤差（EMU）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameTableColumnWidth(ByVal workTable As A.Table, ByVal answerTable As A.Table, Optional ByVal permissibleRange As Integer = 500) As Boolean
        ' A table grid present on only one side is a mismatch; tables without any grid count as
        ' having equal widths.
        If (workTable.TableGrid Is Nothing) Xor (answerTable.TableGrid Is Nothing) Then Return False
        If workTable.TableGrid Is Nothing AndAlso answerTable.TableGrid Is Nothing Then Return True

        Dim workGridList As IEnumerable(Of A.GridColumn) = workTable.TableGrid.Elements(Of A.GridColumn)()
        Dim answerGridList As IEnumerable(Of A.GridColumn) = answerTable.TableGrid.Elements(Of A.GridColumn)()
        If workGridList.Count <> answerGridList.Count Then Return False

        For i As Integer = 0 To workGridList.Count - 1
            Dim workGrid As A.GridColumn = workGridList(i)
            Dim answerGrid As A.GridColumn = answerGridList(i)
            ' Column widths come from the grid definitions, not from the cells, and are compared
            ' by position with the same EMU tolerance as row heights.
            If Not MyBase.IsSameVal_OpenXmlSimpleType(workGrid.Width, answerGrid.Width, permissibleRange) Then Return False
        Next

        Return True
    End Function
#End Region

#Region "ダイアグラム（SmartArt）関連"
    ''' <summary>
    ''' ダイアグラムのドキュメントポイントのPropertySetオブジェクトを返します。
    ''' </summary>
    ''' <param name="Slide"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function GetDiagramPropertySet(ByVal Slide As pptspr.Slide) As pptdgm.PropertySet
        ' Only the slide's first graphic frame is checked. If that frame has no diagram data
        ' model, the result is Nothing even when a later frame holds SmartArt.
        Dim graphicFrame As pptspr.GraphicFrame = Slide.GraphicFrames.FirstOrDefault
        If graphicFrame Is Nothing Then
            Return Nothing
        End If

        Dim graphic As pptdrw.Graphic = graphicFrame.Graphic
        Dim graphicData As pptdrw.GraphicData = graphic.GraphicData
        Dim rel As pptdgm.RelationshipIds = graphicData.RelationshipIds
        If rel.DataModel Is Nothing Then
            Return Nothing
        End If
        If rel.DataModel.PointList Is Nothing Then
            Return Nothing
        End If

        Dim pointList As pptdgm.PointList = rel.DataModel.PointList
        ' The point of type Document is the diagram's root point, and its property set holds the
        ' layout, color and quick-style ids.
        Dim node As pptdgm.Point = pointList.Where(Function(p As pptdgm.Point) p.Type = DocumentFormat.OpenXml.Drawing.Diagrams.PointValues.Document).FirstOrDefault()
        If node Is Nothing Then
            Return Nothing
        End If
        If node.PropertySet Is Nothing Then
            Return Nothing
        End If

        Return node.PropertySet
    End Function

    ''' <summary>
    ''' ダイアグラムのプロパティが等しいかどうか
    ''' </summary>
    ''' <param name="workPropertySet"></param>
    ''' <param name="answerPropertySet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSamePropertySet(ByVal workPropertySet As pptdgm.PropertySet, ByVal answerPropertySet As pptdgm.PropertySet) As Boolean
        ' Two missing property sets are equal; exactly one missing is a mismatch.
        If (workPropertySet Is Nothing) Xor (answerPropertySet Is Nothing) Then Return False
        If workPropertySet Is Nothing AndAlso answerPropertySet Is Nothing Then Return True

        ' Each id is compared in turn: layout, color, then quick style.
        If Not answerPropertySet.LayoutTypeId.Equals(workPropertySet.LayoutTypeId) Then Return False
        ' Only the layout category is checked with Contains instead of Equals, so a work value
        ' held inside the answer's value passes.
        If Not answerPropertySet.LayoutCategoryId.Contains(workPropertySet.LayoutCategoryId) Then Return False
        If Not answerPropertySet.ColorType.Equals(workPropertySet.ColorType) Then Return False
        If Not answerPropertySet.ColorCategoryId.Equals(workPropertySet.ColorCategoryId) Then Return False
        If Not answerPropertySet.QuickStyleTypeId.Equals(workPropertySet.QuickStyleTypeId) Then Return False
        If Not answerPropertySet.QuickStyleCategoryId.Equals(workPropertySet.QuickStyleCategoryId) Then Return False

        Return True
    End Function
#End Region

#Region "セクション関連"
    ''' <summary>
    ''' 指定したセクション名のセクションのスライド構成が一致するかを確認
    ''' </summary>
    ''' <param name="workPresentationExtension"></param>
    ''' <param name="answerPresentationExtension"></param>
    ''' <param name='sectionName'></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameSection(ByVal workPresentationExtension As P.PresentationExtension, ByVal answerPresentationExtension As P.PresentationExtension, ByVal sectionName As String) As Boolean
        ' The section list is read from the presentation extension; only the first SectionList
        ' child is used.
        Dim workSectionList As P2010.SectionList = workPresentationExtension.Elements(Of P2010.SectionList).FirstOrDefault
        Dim answerSectionList As P2010.SectionList = answerPresentationExtension.Elements(Of P2010.SectionList).FirstOrDefault
        If (workSectionList Is Nothing) Xor (answerSectionList Is Nothing) Then
            Return False
        End If
        ' When neither deck has sections, the named section is not looked up and the result is
        ' True.
        If workSectionList Is Nothing AndAlso answerSectionList Is Nothing Then
            Return True
        End If

        ' Sections are found by exact name, and a deck that lacks the named section makes the
        ' result False.
        Dim workSection As P2010.Section = workSectionList.Elements(Of P2010.Section)().FirstOrDefault(Function(s As P2010.Section) sectionName.Equals(CStr(s.Name)))
        Dim answerSection As P2010.Section = answerSectionList.Elements(Of P2010.Section)().FirstOrDefault(Function(s As P2010.Section) sectionName.Equals(CStr(s.Name)))
        If workSection Is Nothing OrElse answerSection Is Nothing Then
            Return False
        End If

        ' Only the named section's slide membership and order are compared; other sections are
        ' ignored.
        If Not IsSameSectionSlideIdList(workSection, answerSection) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' セクションリスト
    ''' </summary>
    ''' <param name="workPresentationExtension"></param>
    ''' <param name="answerPresentationExtension"></param>
    ''' <param name='checkSlidesSectionNames'></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameSectionList(ByVal workPresentationExtension As P.PresentationExtension, ByVal answerPresentationExtension As P.PresentationExtension, Optional ByVal checkSlidesSectionNames As List(Of String) = Nothing) As Boolean
        'セクションの順番が異なればfalseを返す
        Dim workSectionList As P2010.SectionList = workPresentationExtension.Elements(Of P2010.SectionList).FirstOrDefault
        Dim answerSectionList As P2010.SectionList = answerPresentationExtension.Elements(Of P2010.SectionList).FirstOrDefault
        If (workSectionList Is Nothing) Xor (answerSectionList Is Nothing) Then
            Return False
        End If
        If workSectionList Is Nothing AndAlso answerSectionList Is Nothing Then
            Return True
        End If

        Dim workSections As IEnumerable(Of P2010.Section) = workSectionList.Elements(Of P2010.Section)()
        Dim answerSections As IEnumerable(Of P2010.Section) = answerSectionList.Elements(Of P2010.Section)()

        ' Section counts must match before sections are paired by position.
        If workSections.Count <> answerSections.Count Then
            Return False
        End If
        For i As Integer = 0 To workSections.Count - 1
            Dim workSection As P2010.Section = workSections(i)
            Dim answerSection As P2010.Section = answerSections(i)

            ' Section names are compared for every section, including those left out of the slide
            ' check below, so section order and naming are always checked.
            If Not MyBase.IsSameVal_OpenXmlSimpleType(answerSection.Name, workSection.Name, DirectCast(Nothing, String)) Then
                Return False
            End If

            ' With no name filter, every section's slides are compared. With the filter ["Intro"],
            ' only the section named Intro has its slides compared.
            If checkSlidesSectionNames IsNot Nothing Then
                If Not checkSlidesSectionNames.Contains(CStr(answerSection.Name)) Then
                    Continue For
                End If
            End If

            If Not IsSameSectionSlideIdList(workSection, answerSection) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' セクション・スライドリストＩＤが同じであるか
    ''' </summary>
    ''' <param name="workSection"></param>
    ''' <param name="answerSection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameSectionSlideIdList(ByVal workSection As P2010.Section, ByVal answerSection As P2010.Section) As Boolean
        'スライドの順番が異なる場合はFalseを返す
        Dim workSlideIds As IEnumerable(Of P2010.SectionSlideIdListEntry) = workSection.SectionSlideIdList.Elements(Of P2010.SectionSlideIdListEntry)()
        Dim ansSlideIds As IEnumerable(Of P2010.SectionSlideIdListEntry) = answerSection.SectionSlideIdList.Elements(Of P2010.SectionSlideIdListEntry)()

        ' The slide lists are compared by count first, then entry by entry in order.
        If workSlideIds.Count <> ansSlideIds.Count Then
            Return False
        End If

        For i As Integer = 0 To workSlideIds.Count - 1
            Dim workSlideId As P2010.SectionSlideIdListEntry = workSlideIds(i)
            Dim answerSlideId As P2010.SectionSlideIdListEntry = ansSlideIds(i)

            ' Slide ids differ between the two files, so each id is resolved to its own deck's
            ' slide and the titles are compared. Shared String.Equals treats two Nothing titles as
            ' equal and is case-sensitive.
            Dim workTitle As String = WorkDocument.Slides.GetById(CUInt(workSlideId.Id)).SlideTitle
            Dim answerTitle As String = Me.AnswerDocument.Slides.GetById(CUInt(answerSlideId.Id)).SlideTitle
            If Not String.Equals(workTitle, answerTitle) Then
                Return False
            End If
        Next

        Return True
    End Function
#End Region

End Class
