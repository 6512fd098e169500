' Reads an existing spreadsheet package in read-only mode and offers query helpers over its
' workbook, sheets, charts, styles, cells, comments and drawing parts. Most per-sheet methods take
' a zero-based sheet index in tab order. They resolve it through GetSheet to the sheet's
' relationship id and then to its package part, and read elements from that part or its child
' parts. Style queries start from a cell's or row's style index into the cellXfs list, then follow
' the font, fill, border or number-format ids into their own lists. Shared helpers convert between
' column letters and one-based column numbers. Missing pieces mostly give Nothing or an empty list
' rather than an error.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.ExtendedProperties
Imports DocumentFormat.OpenXml.Office.Excel
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Office2013.Excel
Imports System.Xml
Imports System.Reflection
Imports System.Text.RegularExpressions

''' <summary>
''' Adds no fields of its own; every query reads through the Document property, which casts the base
''' class's _document field to the spreadsheet package type.
''' </summary>
Public Class SpreadsheetDocument
    Inherits OpenXmlDocument

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="file">ファイル</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal file As IO.FileInfo)
        ' All construction is left to the base class; this class holds no other state, so nothing
        ' needs initialising here.
        MyBase.New(file)
    End Sub

    ''' <summary>
    ''' OpenXmlPackage を開きます。
    ''' </summary>
    ''' <param name="file">ファイル</param>
    ''' <returns>OpenXmlPackage</returns>
    ''' <remarks></remarks>
    Protected Overrides Function Open(file As IO.FileInfo) As OpenXmlPackage
        ' A null or non-existent file gives Nothing instead of an exception, so callers must be
        ' ready for a document with no package behind it.
        If file Is Nothing OrElse Not file.Exists Then Return Nothing
        ' Files whose extension fails FileUtility.IsQuesitonFile are not opened at all and also
        ' give Nothing.
        If Not FileUtility.IsQuesitonFile(file.Extension) Then Return Nothing
        ' The second argument False opens the package read-only, so no method in this class can
        ' save changes back to the file.
        Return DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(file.FullName, False)
    End Function

    ''' <summary>
    ''' SpreadsheetDocument を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows ReadOnly Property Document As DocumentFormat.OpenXml.Packaging.SpreadsheetDocument
        Get
            ' DirectCast leaves Nothing as Nothing, but a package of any other type in _document
            ' raises InvalidCastException here.
            Return DirectCast(_document, DocumentFormat.OpenXml.Packaging.SpreadsheetDocument)
        End Get
    End Property

    ''' <summary>
    ''' StyleShteet を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected ReadOnly Property StyleSheet As DocumentFormat.OpenXml.Spreadsheet.Stylesheet
        Get
            ' Every style lookup in the class goes through this chain, so a workbook without a
            ' styles part fails on first use of any style helper.
            Return Document.WorkbookPart.WorkbookStylesPart.Stylesheet
        End Get
    End Property

    ''' <summary>
    ''' HyperlinkBase を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetHyperlinkBase() As String
        ' Returns Nothing when the extended-properties root is empty or has no HyperlinkBase
        ' child; otherwise it gives that element's text.
        If Document.ExtendedFilePropertiesPart.RootElement Is Nothing Then Return Nothing
        Dim root As Properties = Document.ExtendedFilePropertiesPart.RootElement
        If root.HyperlinkBase Is Nothing Then Return Nothing
        Return root.HyperlinkBase.InnerText
    End Function

    ''' <summary>
    ''' Workbook のテーマ情報を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWorkBookTheme() As DocumentFormat.OpenXml.Drawing.Theme
        ' Hands back the theme object of the workbook's theme part as it is; nothing is resolved
        ' or copied.
        Return Document.WorkbookPart.ThemePart.Theme
    End Function

#Region "ブック"
    ''' <summary>
    ''' 外部接続を取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetConnections() As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.Connection)
        ' An empty list lets callers enumerate the result without a null check when the workbook
        ' has no connections part or it has no root.
        Dim cs As New List(Of DocumentFormat.OpenXml.Spreadsheet.Connection)
        Dim connPart As ConnectionsPart = Document.WorkbookPart.ConnectionsPart
        If connPart Is Nothing OrElse connPart.Connections Is Nothing Then
            Return cs
        End If
        ' When connections exist, the live child sequence of the connections element is returned
        ' rather than a list.
        Return connPart.Connections.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Connection)()
    End Function

    ''' <summary>
    ''' シート名一覧を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSheetNames() As List(Of String)
        ' Names come back in the order of the workbook's sheet elements, which is tab order, so
        ' position in this list matches the sheetIndex used elsewhere.
        Dim sheetNames As New List(Of String)
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        For Each sh As Sheet In wbPart.Workbook.Descendants(Of Sheet)
            sheetNames.Add(sh.Name)
        Next
        Return sheetNames
    End Function

    ''' <summary>
    ''' シートを取得します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSheet(ByVal sheetIndex As Integer) As Sheet
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim sheetList As IEnumerable(Of Sheet) = GetSheets()
        ' Only indexes below the sheet count are looked up; with three sheets, index 3 gives
        ' Nothing.
        If sheetList.Count > sheetIndex Then
            Return sheetList.ElementAt(sheetIndex)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' ドキュメントのシート一覧を返します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetSheets() As IEnumerable(Of Sheet)
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        ' The sequence is lazy, so each enumeration walks the workbook again; callers that need it
        ' several times pay that cost each time.
        Return wbPart.Workbook.Descendants(Of Sheet)
    End Function

    ''' <summary>
    ''' シートの WorkSheet を返します(シート名指定)
    ''' </summary>
    ''' <param name="sheetName"></param>
    ''' <remarks></remarks>
    Public Function GetWorkSheet(ByVal sheetName As String) As Worksheet
        ' GetSheetIndex gives -1 for an unknown name, and the index overload turns that -1 into
        ' Nothing.
        Dim index As Integer = GetSheetIndex(sheetName)
        Return GetWorkSheet(index)
    End Function

    ''' <summary>
    ''' シートの WorkSheet を返します(インデックス指定)
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Public Function GetWorkSheet(ByVal index As Integer) As Worksheet
        ' The -1 check is the not-found sentinel from GetSheetIndex, so a name lookup that fails
        ' ends here without touching the package.
        If Document Is Nothing OrElse index = -1 Then Return Nothing
        ' Index 0 is the first sheet in tab order. The part is resolved through the sheet's
        ' relationship id, as in GetWorkSheetPart; a chart sheet gives Nothing.
        Dim wsPart As WorksheetPart = TryCast(Me.GetOpenXmlPart(index), WorksheetPart)
        If wsPart Is Nothing Then Return Nothing
        Return wsPart.Worksheet
    End Function

    ''' <summary>
    ''' シートのインデックスを返します。
    ''' </summary>
    ''' <param name="sheetName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSheetIndex(ByVal sheetName As String) As Integer
        ' Without a package there is nothing to search, so the same -1 sentinel as for an unknown
        ' name is returned.
        If Document Is Nothing Then Return -1
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim index As Integer = 0
        For Each sh As Sheet In wbPart.Workbook.Descendants(Of Sheet)
            ' The first sheet whose name is equal wins, and its position in tab order becomes the
            ' index.
            If sh.Name = sheetName Then Return index
            index += 1
        Next
        Return -1
    End Function

    ''' <summary>
    ''' シート取得(シート名)
    ''' </summary>
    ''' <param name="sheetName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSheet(ByVal sheetName As String) As Sheet
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        For Each sh As Sheet In wbPart.Workbook.Descendants(Of Sheet)
            ' Unlike GetSheetIndex, this returns the Sheet element itself, found with the same
            ' first-equal-name rule.
            If sh.Name = sheetName Then Return sh
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' グラフシートを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGraphSheet() As Sheet
        ' The loop does not stop at a match, so when a workbook has several chart sheets the last
        ' one in tab order is returned.
        Dim result As Sheet = Nothing
        Dim sheetList As IEnumerable(Of Sheet) = Me.GetSheets
        For Each sh As Sheet In sheetList
            ' Each sheet is turned back into its position so GetOpenXmlPart can resolve the part;
            ' a chart sheet resolves to a ChartsheetPart rather than a WorksheetPart.
            Dim part As OpenXmlPart = Me.GetOpenXmlPart(sheetList.IndexOf(sh))
            If TypeOf (part) Is ChartsheetPart Then
                result = sh
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' シートビューを取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSheetViews(sheetIndex As Integer) As SheetViews
        ' GetWorkSheet gives Nothing for chart sheets and unknown indexes, so both cases yield
        ' Nothing here.
        Dim ws As Worksheet = Me.GetWorkSheet(sheetIndex)
        If ws Is Nothing Then Return Nothing
        Return ws.SheetViews
    End Function

    ''' <summary>
    ''' Idから OpenXmlPart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOpenXmlPart(ByVal sheetIndex As Integer) As OpenXmlPart
        ' Resolution runs index to Sheet element to relationship id to part, which is the same
        ' path all per-sheet helpers depend on.
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        If wbPart.WorksheetParts Is Nothing Then Return Nothing
        Dim sh As Sheet = Me.GetSheet(sheetIndex)
        ' An index outside the sheet list stops here with Nothing before any relationship lookup.
        If sh Is Nothing Then Return Nothing
        ' The part comes back under the general OpenXmlPart type, so worksheets and chart sheets
        ' can both be returned.
        Return wbPart.GetPartById(sh.Id)
    End Function

    ''' <summary>
    ''' WorksheetPart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetWorkSheetPart(ByVal sheetIndex As Integer) As WorksheetPart
        ' Same resolution as GetOpenXmlPart, but the result is typed as WorksheetPart.
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        If wbPart.WorksheetParts Is Nothing Then Return Nothing
        Dim sh As Sheet = Me.GetSheet(sheetIndex)
        If sh Is Nothing Then Return Nothing
        ' The resolved part is converted implicitly to WorksheetPart, so a chart sheet's part does
        ' not convert; GetWorkSheet and GetDrawingPart use GetOpenXmlPart with a type test when
        ' chart sheets can occur.
        Return wbPart.GetPartById(sh.Id)
    End Function

#End Region 'ブック

#Region "シート"
    ''' <summary>
    ''' DrawingPart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDrawingPart(ByVal sheetIndex As Integer) As DrawingsPart
        ' Goes through GetOpenXmlPart so that chart sheets, which also carry a drawings part, can
        ' be handled as well as worksheets.
        Dim oxPart As OpenXmlPart = Me.GetOpenXmlPart(sheetIndex)
        If oxPart Is Nothing Then Return Nothing

        'グラフシート
        If TypeOf (oxPart) Is WorksheetPart Then
            ' Worksheets and chart sheets expose DrawingsPart on different part classes, hence the
            ' two casts.
            Return DirectCast(oxPart, WorksheetPart).DrawingsPart
        ElseIf TypeOf (oxPart) Is ChartsheetPart Then
            Return DirectCast(oxPart, ChartsheetPart).DrawingsPart
        End If

        ' Any other part type has no drawings part to offer.
        Return Nothing
    End Function

    ''' <summary>
    ''' ChartPart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartParts(ByVal sheetIndex As Integer) As IEnumerable(Of ChartPart)
        ' Nothing here means the sheet could not be resolved or has no drawing; a drawing without
        ' charts gives an empty sequence.
        Dim part As DrawingsPart = Me.GetDrawingPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        Return part.ChartParts
    End Function

    ''' <summary>
    ''' TableDefinitionPart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTableDefinitionPart(ByVal sheetIndex As Integer) As IEnumerable(Of TableDefinitionPart)
        ' Nothing means the sheet part could not be resolved; otherwise the sequence of table
        ' parts may still be empty.
        Dim part As WorksheetPart = GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        Return part.TableDefinitionParts
    End Function

    ''' <summary>
    ''' PivotTablePart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPivotTableParts(ByVal sheetIndex As Integer) As IEnumerable(Of PivotTablePart)
        ' Same contract as the table lookup: Nothing for an unresolved sheet, and a possibly empty
        ' sequence otherwise.
        Dim part As WorksheetPart = GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        Return part.PivotTableParts
    End Function

    ''' <summary>
    ''' TimeLinePart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTimeLineParts(sheetIndex As Integer) As IEnumerable(Of TimeLinePart)
        ' Gives the sheet's timeline parts under the same Nothing-or-sequence contract that
        ' GetTimelines relies on.
        Dim part As WorksheetPart = GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        Return part.TimeLineParts
    End Function

    ''' <summary>
    ''' SlicersPart を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSlicersPart(ByVal sheetIndex As Integer) As SlicersPart
        ' Nothing for an unresolved sheet.
        Dim part As WorksheetPart = GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        If part.SlicersParts Is Nothing Then Return Nothing
        ' Only the first slicers part is used, and ElementAtOrDefault gives Nothing when the sheet
        ' has none; GetSlicers depends on this single part.
        Return part.SlicersParts.ElementAtOrDefault(0)
    End Function

    ''' <summary>
    ''' SlicerCachePart を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSlicerCacheParts() As IEnumerable(Of SlicerCachePart)
        ' Slicer caches belong to the workbook, not to a sheet, which is why
        ' GetSlicerCacheDefinition searches all of them by name.
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Return wbPart.SlicerCacheParts
    End Function

    ''' <summary>
    ''' テーブル一覧を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTables(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Spreadsheet.Table)
        Dim tables As New List(Of DocumentFormat.OpenXml.Spreadsheet.Table)
        ' Each table lives in its own table definition part, so the tables are gathered part by
        ' part.
        Dim parts As IEnumerable(Of TableDefinitionPart) = Me.GetTableDefinitionPart(sheetIndex)
        ' Nothing, not an empty list, is returned when the sheet part cannot be resolved; an empty
        ' list means the sheet simply has no tables.
        If parts Is Nothing Then Return Nothing
        For Each part As TableDefinitionPart In parts
            ' A table part without a loaded Table root is skipped so the list holds only usable
            ' elements.
            If part.Table Is Nothing Then Continue For
            tables.Add(part.Table)
        Next
        Return tables
    End Function

    ''' <summary>
    ''' テーブルを取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTable(ByVal sheetIndex As Integer, ByVal name As String) As DocumentFormat.OpenXml.Spreadsheet.Table
        ' Matching uses String.Equals, which is ordinal and case-sensitive; the first table with
        ' that exact name wins.
        Return Me.GetTables(sheetIndex) _
               .FirstOrDefault(Function(t) t.Name.Value.Equals(name))
    End Function

#End Region 'シート

    '7.2.3 グラフを作る
    '7.2.5 複合グラフを作る
#Region "グラフ"
    ''' <summary>
    ''' ChartStyleId を取得します。
    ''' </summary>
    ''' <param name="cPart">ChartPart 要素</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetChartStyleId(ByVal cPart As ChartPart) As String
        ' Empty string is the result when no child part of the chart holds a chart style element
        ' with an id.
        Dim styleId As String = String.Empty
        ' Chart style data sits in child parts of the chart part, so every related part is loaded
        ' and searched in turn.
        For Each dp As IdPartPair In cPart.Parts
            Dim doc As New XmlDocument
            ' With no resolver the XML loader does not fetch external DTDs or entities while
            ' parsing the part.
            doc.XmlResolver = Nothing
            doc.Load(dp.OpenXmlPart.GetStream())
            ' GetElementsByTagName matches the qualified name, so only documents that use the cs
            ' prefix for the chart style element are found.
            Dim nodeList As XmlNodeList = doc.GetElementsByTagName("cs:chartStyle")
            If nodeList.Count = 0 Then Continue For
            Dim node As XmlAttribute = nodeList(0).Attributes("id")
            If node Is Nothing Then Continue For
            styleId = node.Value
            ' The search stops at the first part that yields an id, so later parts cannot override
            ' it.
            Exit For
        Next
        Return styleId
    End Function

    ''' <summary>
    ''' Chart 一覧を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCharts(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.Chart)
        Dim charts As New List(Of DocumentFormat.OpenXml.Drawing.Charts.Chart)
        Dim cParts As IEnumerable(Of ChartPart) = Me.GetChartParts(sheetIndex)
        ' Nothing is returned both when the drawing is missing and when it has no chart parts; an
        ' empty list only results when chart parts exist but hold no chart.
        If cParts Is Nothing Then Return Nothing
        If cParts.Count = 0 Then Return Nothing
        For Each cPart As ChartPart In cParts
            ' A chart part with no loaded chart space is skipped instead of failing.
            If cPart.ChartSpace Is Nothing Then Continue For
            ' Only Chart elements that are direct children of the chart space are taken.
            Dim cs As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.Chart) = cPart.ChartSpace.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Chart)()
            If cs Is Nothing OrElse cs.Count = 0 Then Continue For
            charts.AddRange(cs)
        Next
        Return charts
    End Function

    ''' <summary>
    ''' PlotArea一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPlotAreas(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea)
        Dim plotAreas As New List(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea)
        ' Built on GetCharts, so each call re-resolves the sheet, drawing and chart parts from
        ' scratch.
        Dim charts As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.Chart) = Me.GetCharts(sheetIndex)
        ' Nothing when there are no charts, so all the per-type helpers below also return Nothing
        ' in that case.
        If charts Is Nothing OrElse charts.Count = 0 Then Return Nothing
        For Each ch As DocumentFormat.OpenXml.Drawing.Charts.Chart In charts
            If ch.PlotArea Is Nothing Then Continue For
            plotAreas.Add(ch.PlotArea)
        Next
        Return plotAreas
    End Function

    ''' <summary>
    ''' Legend一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLegends(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.Legend)
        Dim legends As New List(Of DocumentFormat.OpenXml.Drawing.Charts.Legend)
        ' Follows the same pattern as GetPlotAreas; charts without a legend are left out rather
        ' than added as Nothing.
        Dim charts As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.Chart) = Me.GetCharts(sheetIndex)
        If charts Is Nothing OrElse charts.Count = 0 Then Return Nothing
        For Each ch As DocumentFormat.OpenXml.Drawing.Charts.Chart In charts
            If ch.Legend Is Nothing Then Continue For
            legends.Add(ch.Legend)
        Next
        Return legends
    End Function

    ''' <summary>
    ''' CategoryAxisData 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCategoryAxisDatas(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)
        Dim axisDatas As New List(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            ' Descendants is used because category data sits inside each series of each chart
            ' type, below the plot area's direct children.
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData) = pa.Descendants(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            axisDatas.AddRange(datas)
        Next
        Return axisDatas
    End Function

    ''' <summary>
    ''' CategoryAxis 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCategoryAxises(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxis)
        ' Axes are direct children of the plot area, so Elements is enough here, unlike the
        ' descendant search for category data.
        Dim axises As New List(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxis)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxis) = pa.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxis)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            axises.AddRange(datas)
        Next
        Return axises
    End Function

    ''' <summary>
    ''' Values 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValueses(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.Values)
        Dim seriesValues As New List(Of DocumentFormat.OpenXml.Drawing.Charts.Values)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            ' A descendant search collects the value references of every series of every chart
            ' type in the plot area, in document order.
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.Values) = pa.Descendants(Of DocumentFormat.OpenXml.Drawing.Charts.Values)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            seriesValues.AddRange(datas)
        Next
        Return seriesValues
    End Function

    ''' <summary>
    ''' ValueAxis 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetValueAxis(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.ValueAxis)
        Dim axises As New List(Of DocumentFormat.OpenXml.Drawing.Charts.ValueAxis)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            ' Value axes are read as direct children of each plot area; a combo chart with two
            ' value axes contributes both.
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.ValueAxis) = pa.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ValueAxis)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            axises.AddRange(datas)
        Next
        Return axises
    End Function

    ''' <summary>
    ''' BarChart 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBarCharts(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.BarChart)
        Dim barCharts As New List(Of DocumentFormat.OpenXml.Drawing.Charts.BarChart)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            ' Bar charts are direct children of the plot area; a combo chart can contribute a bar
            ' chart and a line chart from the same plot area.
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.BarChart) = pa.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.BarChart)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            barCharts.AddRange(datas)
        Next
        Return barCharts
    End Function

    ''' <summary>
    ''' LineChart 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLineCharts(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.LineChart)
        Dim lineCharts As New List(Of DocumentFormat.OpenXml.Drawing.Charts.LineChart)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            ' Line chart groups are taken the same way; GetTrendLines can then be applied to each
            ' one.
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.LineChart) = pa.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.LineChart)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            lineCharts.AddRange(datas)
        Next
        Return lineCharts
    End Function

    ''' <summary>
    ''' AreaChart 一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAreaCharts(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Charts.AreaChart)
        Dim areaCharts As New List(Of DocumentFormat.OpenXml.Drawing.Charts.AreaChart)
        Dim plotAreas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.PlotArea) = Me.GetPlotAreas(sheetIndex)
        If plotAreas Is Nothing OrElse plotAreas.Count = 0 Then Return Nothing
        For Each pa As DocumentFormat.OpenXml.Drawing.Charts.PlotArea In plotAreas
            ' Area chart groups are collected exactly like bar and line groups.
            Dim datas As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Charts.AreaChart) = pa.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.AreaChart)()
            If datas Is Nothing OrElse datas.Count = 0 Then Continue For
            areaCharts.AddRange(datas)
        Next
        Return areaCharts
    End Function

    ''' <summary>
    ''' 近似線を返します。
    ''' </summary>
    ''' <param name="lineChart">LineChart 要素</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTrendLines(ByVal lineChart As DocumentFormat.OpenXml.Drawing.Charts.LineChart) As List(Of DocumentFormat.OpenXml.Drawing.Charts.Trendline)
        Dim trendlines As New List(Of DocumentFormat.OpenXml.Drawing.Charts.Trendline)
        ' An empty list, not Nothing, is returned for a missing line chart.
        If lineChart Is Nothing Then Return trendlines
        ' Trend lines are attached to individual series, so a descendant search gathers them
        ' across every series of the group.
        trendlines.AddRange(lineChart.Descendants(Of DocumentFormat.OpenXml.Drawing.Charts.Trendline))
        Return trendlines
    End Function
#End Region 'グラフ

#Region "条件付き書式"
    ''' <summary>
    ''' ワークシート上の条件付き書式をすべて取得する
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <returns>条件付き書式</returns>
    Public Function GetConditionalFormattings(ByVal sheetIndex As Integer) As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting)
        ' An empty list is given when the sheet part cannot be resolved.
        Dim wsPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wsPart Is Nothing Then Return New List(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting)
        ' Only conditionalFormatting elements that are direct children of the worksheet are
        ' returned; the newer variants inside the extension list are read by
        ' GetX14ConditionalFormatting instead.
        Return wsPart.Worksheet.Elements(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting)()
    End Function

    ''' <summary>
    ''' アドレスから条件付き書式を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="address"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConditionalFormatting(ByVal sheetIndex As Integer, ByVal address As String) As DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting
        Dim wsPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wsPart Is Nothing Then Return Nothing
        ' The address must equal the stored sqref text exactly: a block stored as "A1:B5 D1:D5" is
        ' only found with that full space-separated string, not with "A1:B5".
        Return (From cf As DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting In Me.GetConditionalFormattings(sheetIndex)
                Where cf.SequenceOfReferences.InnerText.Equals(address)
               ).FirstOrDefault
    End Function

    ''' <summary>
    ''' シート上のすべての条件付き書式ルールを取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConditionalFormattingRules(ByVal sheetIndex As Integer, ByVal type As ConditionalFormatValues) As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormattingRule)
        ' Collects rules of one type across every conditional format on the sheet, in document
        ' order.
        Dim conditionalFormattingRules As New List(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormattingRule)
        Dim conditionalFormattings As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting) = Me.GetConditionalFormattings(sheetIndex)
        ' GetConditionalFormattings never gives Nothing in the shown code, so this guard only
        ' protects against that case.
        If conditionalFormattings Is Nothing Then Return conditionalFormattingRules
        For Each cf As DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting In conditionalFormattings
            ' Rules without a type attribute are skipped, so they are never compared against the
            ' requested type.
            conditionalFormattingRules.AddRange(cf.Elements(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormattingRule) _
                                                .Where(Function(cfr) (cfr.Type IsNot Nothing) AndAlso cfr.Type.Value = type))
        Next
        Return conditionalFormattingRules
    End Function

    ''' <summary>
    ''' アドレスから条件付き書式ルールを取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="address"></param>
    ''' <param name="type"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConditionalFormattingRules(ByVal sheetIndex As Integer, ByVal address As String, ByVal type As ConditionalFormatValues) As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormattingRule)
        Dim cf As DocumentFormat.OpenXml.Spreadsheet.ConditionalFormatting = Me.GetConditionalFormatting(sheetIndex, address)
        If cf Is Nothing Then Return New List(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormattingRule)
        ' Rules come back sorted by Priority ascending, so the rule with the lowest priority
        ' number, which is evaluated first, comes first.
        Return cf.Elements(Of DocumentFormat.OpenXml.Spreadsheet.ConditionalFormattingRule) _
                    .Where(Function(cfr) (cfr.Type IsNot Nothing) AndAlso cfr.Type.Value = type) _
                    .OrderBy(Function(cfr) cfr.Priority.Value)
    End Function

    ''' <summary>
    ''' Excel2010以降の条件付き書式を取得する
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="address"></param>
    ''' <returns>条件付き書式</returns>
    Public Function GetX14ConditionalFormatting(ByVal sheetIndex As Integer, ByVal address As String) As DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting
        ' Nothing when the sheet part cannot be resolved.
        Dim wsPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wsPart Is Nothing Then Return Nothing

        ' Newer conditional formats are stored inside the worksheet's extension list, not among
        ' the classic elements.
        Dim extList As WorksheetExtensionList = wsPart.Worksheet.Elements(Of WorksheetExtensionList)().FirstOrDefault
        If extList Is Nothing Then Return Nothing

        ' Each candidate is matched on the text of its first ReferenceSequence child, so the
        ' address must equal the stored range list exactly.
        Return extList.Descendants(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting) _
               .Where(Function(cf) cf.Elements(Of ReferenceSequence).FirstOrDefault.InnerText.Equals(address)).FirstOrDefault
    End Function
#End Region

#Region "並べ替えとフィルタ"

    ''' <summary>
    ''' シート上のすべての並べ替えリストを返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSortState(ByVal sheetIndex As Integer) As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.SortState)
        ' An empty list is given when the sheet part cannot be resolved.
        Dim wsPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wsPart Is Nothing Then Return New List(Of DocumentFormat.OpenXml.Spreadsheet.SortState)
        ' Only sortState elements that are direct children of the worksheet are returned; one
        ' nested under an autoFilter is not found here.
        Return wsPart.Worksheet.Elements(Of DocumentFormat.OpenXml.Spreadsheet.SortState)()
    End Function

    ''' <summary>
    ''' アドレスから、適用されている並べ替え/フィルタの状態を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="address"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSortState(ByVal sheetIndex As Integer, ByVal address As String) As DocumentFormat.OpenXml.Spreadsheet.SortState
        ' The first sort state whose ref text equals the address exactly, such as "A1:D20", is
        ' returned.
        Return (From ss As DocumentFormat.OpenXml.Spreadsheet.SortState In Me.GetSortState(sheetIndex)
                Where ss.Reference.InnerText.Equals(address)
               ).FirstOrDefault
    End Function

#End Region

#Region "入力規則"

    ''' <summary>
    ''' シート上のすべてのデータ入力規則を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataValidations(ByVal sheetIndex As Integer) As DocumentFormat.OpenXml.Spreadsheet.DataValidations
        ' A descendant search is used, and only the first dataValidations element is returned.
        Dim wsPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wsPart Is Nothing Then Return Nothing
        Return wsPart.Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.DataValidations).FirstOrDefault
    End Function

    ''' <summary>
    ''' アドレスから、適用されているデータ入力規則を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="address"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataValidation(ByVal sheetIndex As Integer, ByVal address As String) As DocumentFormat.OpenXml.Spreadsheet.DataValidation
        ' Nothing when the sheet has no dataValidations element.
        Dim validations As DocumentFormat.OpenXml.Spreadsheet.DataValidations = Me.GetDataValidations(sheetIndex)
        If validations Is Nothing Then Return Nothing
        ' The address must equal the validation's stored sqref text exactly, including any
        ' space-separated ranges.
        Return (From dv As DocumentFormat.OpenXml.Spreadsheet.DataValidation In validations.Elements(Of DocumentFormat.OpenXml.Spreadsheet.DataValidation)()
                Where dv.SequenceOfReferences.InnerText.Equals(address)
               ).FirstOrDefault
    End Function

    ''' <summary>
    ''' Excel2010以降のシート上のすべてのデータ入力規則を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetX14DataValidations(ByVal sheetIndex As Integer) As DocumentFormat.OpenXml.Office2010.Excel.DataValidations
        Dim wsPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wsPart Is Nothing Then Return Nothing
        ' The descendant search reaches into the extension list, where these newer validation
        ' elements are stored.
        Return wsPart.Worksheet.Descendants(Of DocumentFormat.OpenXml.Office2010.Excel.DataValidations).FirstOrDefault
    End Function
#Region "アドレス指定"
    ''' <summary>
    ''' Excel2010以降のデータ入力規則を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="address">アドレス指定</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetX14DataValidation(ByVal sheetIndex As Integer, ByVal address As String) As DocumentFormat.OpenXml.Office2010.Excel.DataValidation
        Dim validations As DocumentFormat.OpenXml.Office2010.Excel.DataValidations = Me.GetX14DataValidations(sheetIndex)
        If validations Is Nothing Then Return Nothing
        ' Matching uses the text of the ReferenceSequence child, the counterpart of the classic
        ' sqref attribute.
        Return (From dv As DocumentFormat.OpenXml.Office2010.Excel.DataValidation In validations.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.DataValidation)()
                Where dv.ReferenceSequence.InnerText.Equals(address)
               ).FirstOrDefault
    End Function
#End Region

#End Region

#Region "ピボットテーブル"

    ''' <summary>
    ''' ピボットテーブルキャッシュ定義を取得します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="pivotTablePartIndex">シート上にあるピボットテーブルのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPivotCacheDefinition(ByVal sheetIndex As Integer, Optional pivotTablePartIndex As Integer = 0) As DocumentFormat.OpenXml.Spreadsheet.PivotCacheDefinition
        ' Nothing for an unresolved sheet.
        Dim parts As IEnumerable(Of PivotTablePart) = Me.GetPivotTableParts(sheetIndex)
        If parts Is Nothing Then Return Nothing
        ' Guards the index: with two pivot tables, index 2 gives 1 < 2 and returns Nothing instead
        ' of going past the end.
        If parts.Count - 1 < pivotTablePartIndex Then Return Nothing
        ' Each pivot table part links to its own cache definition part, which holds the source
        ' range and field items.
        Dim part As PivotTableCacheDefinitionPart = parts.ElementAtOrDefault(pivotTablePartIndex).PivotTableCacheDefinitionPart
        If part Is Nothing Then Return Nothing
        ' Nothing when the pivot table part has no cache definition part.
        Return part.PivotCacheDefinition
    End Function

    ''' <summary>
    ''' ピボットテーブル定義を取得します
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="pivotTablePartIndex">シート上にあるピボットテーブルのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPivotTableDefinition(ByVal sheetIndex As Integer, Optional pivotTablePartIndex As Integer = 0) As DocumentFormat.OpenXml.Spreadsheet.PivotTableDefinition
        Dim parts As IEnumerable(Of PivotTablePart) = Me.GetPivotTableParts(sheetIndex)
        If parts Is Nothing Then Return Nothing
        ' Same bounds guard as GetPivotCacheDefinition, so an index at or past the part count
        ' gives Nothing.
        If parts.Count - 1 < pivotTablePartIndex Then Return Nothing
        ' The definition is the root element of the selected pivot table part.
        Return parts.ElementAtOrDefault(pivotTablePartIndex).PivotTableDefinition
    End Function

#End Region 'ピボットテーブル

#Region "外部参照"

    Public Function GetExternalLink() As ExternalLink
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        ' Only the first external workbook part is considered, so a workbook linked to several
        ' files shows just one link.
        Dim extPart As ExternalWorkbookPart = wbPart.ExternalWorkbookParts.FirstOrDefault
        If extPart Is Nothing Then Return Nothing
        Return extPart.ExternalLink
    End Function

#End Region '外部参照

#Region "タイムライン"
    ''' <summary>
    ''' タイムライン要素を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="timelinePartIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTimelines(ByVal sheetIndex As Integer, Optional timelinePartIndex As Integer = 0) As Timelines
        ' Nothing for an unresolved sheet.
        Dim parts As IEnumerable(Of TimeLinePart) = Me.GetTimeLineParts(sheetIndex)
        If parts Is Nothing Then Return Nothing
        ' With one timeline part, any index above 0 returns Nothing here.
        If parts.Count - 1 < timelinePartIndex Then Return Nothing
        ' Returns the root of the chosen timeline part.
        Return parts.ElementAtOrDefault(timelinePartIndex).Timelines
    End Function

#End Region 'タイムライン

#Region "変更履歴"

    Public Function GetWorkbookRevisionHeaderPart() As WorkbookRevisionHeaderPart
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        ' Nothing when the workbook has no revision header part, that is, no tracked changes.
        Return wbPart.WorkbookRevisionHeaderPart
    End Function

    Public Function GetWorkbookRevisionLogPartList() As IEnumerable(Of WorkbookRevisionLogPart)
        ' An empty list rather than Nothing, so callers can enumerate the revision logs directly.
        If Me.GetWorkbookRevisionHeaderPart Is Nothing Then Return New List(Of WorkbookRevisionLogPart)
        ' The header part is fetched a second time here; each call re-reads the workbook part's
        ' property.
        Dim parts As IEnumerable(Of WorkbookRevisionLogPart) = Me.GetWorkbookRevisionHeaderPart.WorkbookRevisionLogParts
        If parts Is Nothing Then Return New List(Of WorkbookRevisionLogPart)
        Return parts
    End Function

#End Region '変更履歴

    ''' <summary>
    ''' 監視対象かどうかを返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row">行</param>
    ''' <param name="col">列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsWatchedCell(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer) As Boolean
        ' Nothing for unknown sheets and chart sheets, which gives False.
        Dim ws As Worksheet = Me.GetWorkSheet(sheetIndex)
        If ws Is Nothing Then Return False
        Dim cw As CellWatches = ws.GetFirstChild(Of CellWatches)()
        ' The address is built without dollar signs, so row 3 with column 28 becomes "AB3"; a
        ' column of 0 or less raises ArgumentOutOfRangeException here.
        Dim cellAddress As String = String.Concat(GetColumnLetterFromNumber(col), row)
        ' False when the sheet has no cell watches.
        If cw Is Nothing Then Return False
        ' The watch reference must equal the built address exactly, with ordinal comparison.
        If cw.Elements(Of CellWatch).FirstOrDefault(Function(c) cellAddress.Equals(c.CellReference.Value)) Is Nothing Then Return False
        Return True
    End Function

    Public Function GetScenarios(ByVal sheetIndex As Integer) As Scenarios
        Dim ws As Worksheet = Me.GetWorkSheet(sheetIndex)
        If ws Is Nothing Then Return Nothing
        ' The first scenarios child of the worksheet, or Nothing when there is none.
        Return ws.GetFirstChild(Of Scenarios)()
    End Function

    ''' <summary>
    ''' 行と列インデックスを指定してセルを取得します。
    ''' 注意事項：挿入した行、列はサポートしておらず、Excel上における行と列とは異なることがあります。
    ''' </summary>
    ''' <param name="sheetIndex">シートindex</param>
    ''' <param name="row">行index(base:1)</param>
    ''' <param name="column">列index(base:1)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCell(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Cell
        ' Row 5 with column 3 becomes "C5", which is then searched for as an exact cell reference.
        Dim cellAddress As String = String.Format("{0}{1}", GetColumnLetterFromNumber(column), row)
        Return GetCell(sheetIndex, cellAddress)
    End Function

    ''' <summary>
    ''' 行index指定でセル一覧を取得します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCells(sheetIndex As Integer, row As Integer) As IEnumerable(Of Cell)
        ' Nothing for an unresolved sheet.
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        Dim sd As SheetData = part.Worksheet.GetFirstChild(Of SheetData)()
        ' Nothing when the worksheet has no sheetData.
        If sd Is Nothing Then Return Nothing
        ' Rows are matched on their r attribute, not on position, so rows that were never written
        ' to the part give Nothing.
        Dim r As Row = sd.Elements(Of Row).FirstOrDefault(Function(row_) row_.RowIndex.Value = row)
        If r Is Nothing Then Return Nothing
        ' Only cells stored in the XML are returned; blank cells with no element are absent.
        Return r.Elements(Of Cell)()
    End Function

    ''' <summary>
    ''' 範囲を指定し、セル一覧を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row0"></param>
    ''' <param name="column0"></param>
    ''' <param name="row1"></param>
    ''' <param name="column1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCells(ByVal sheetIndex As Integer, ByVal row0 As Integer, ByVal column0 As Integer, ByVal row1 As Integer, ByVal column1 As Integer) As IEnumerable(Of Cell)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        Dim sd As SheetData = part.Worksheet.GetFirstChild(Of SheetData)()
        If sd Is Nothing Then Return Nothing
        ' Rows are taken by their r attribute in the inclusive range row0..row1, then their cells
        ' are filtered by column.
        Return sd.Elements(Of Row) _
            .Where(Function(r) (row0 <= r.RowIndex.Value) AndAlso (r.RowIndex.Value <= row1)) _
            .SelectMany(Function(r) r.Elements(Of Cell)()) _
            .Where(Function(c) (c.CellReference.HasValue AndAlso (column0 <= GetColumnNumber(c))) AndAlso (GetColumnNumber(c) <= column1))
    End Function

    ''' <summary>
    ''' アドレス指定でセルを取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="cellAddress"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCell(ByVal sheetIndex As Integer, ByVal cellAddress As String) As Cell
        ' Nothing for an unresolved sheet.
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        ' Scans every cell of the sheet for an exact reference match, so each call costs a full
        ' pass over sheetData.
        Return part.Worksheet.Descendants(Of Cell).Where(Function(c) c.CellReference = cellAddress).FirstOrDefault
    End Function

#Region "スタイル"
#Region "セル スタイル"
    ''' <summary>
    ''' セルスタイルシートに登録されている CellFormat を返します。
    ''' </summary>
    ''' <param name="cellStyleName">セルスタイル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyleFormat(ByVal cellStyleName As String) As CellFormat
        ' An empty or null name gives Nothing before any lookup.
        If String.IsNullOrEmpty(cellStyleName) Then Return Nothing
        Dim cs As CellStyle = Me.GetCellStyle(cellStyleName)
        If cs Is Nothing Then Return Nothing
        If cs.FormatId Is Nothing Then Return Nothing
        ' The named style's FormatId indexes the cellStyleXfs list, which the integer overload
        ' reads.
        Return Me.GetCellStyleFormat(CInt(cs.FormatId.Value))
    End Function

    ''' <summary>
    ''' セルスタイルシートに登録されている CellFormat を返します。
    ''' </summary>
    ''' <param name="formatIndex">インデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyleFormat(ByVal formatIndex As Integer) As CellFormat
        ' cellStyleXfs holds the formats that named styles point to, as opposed to the cellXfs
        ' list used by cells.
        Dim cfs As CellStyleFormats = Me.StyleSheet.CellStyleFormats
        ' An index past the end makes ElementAt raise ArgumentOutOfRangeException instead of
        ' returning Nothing.
        Return cfs.Descendants(Of CellFormat).ElementAt(formatIndex)
    End Function

#End Region
    ''' <summary>
    ''' CellFormatを返します
    ''' </summary>
    ''' <param name="formatIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellFormat(ByVal formatIndex As Integer) As CellFormat
        ' cellXfs is the list that a cell's or row's style index points into.
        Dim cfs As CellFormats = Me.StyleSheet.CellFormats
        ' Positions are zero-based: style index 0 is the first format in the list.
        Return cfs.Descendants(Of CellFormat).ElementAt(formatIndex)
    End Function

    ''' <summary>
    ''' 行 or セル の CellFormat を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <param name="rowMode">行モードの場合、True</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellFormat(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, Optional ByVal rowMode As Boolean = False) As CellFormat
        ' Row mode reads the row's own style and ignores the column argument.
        If rowMode Then
            Dim target As Row = Me.GetRow(sheetIndex, row)
            ' Nothing when the row is absent or carries no style index; no default format is
            ' assumed.
            If target Is Nothing OrElse target.StyleIndex Is Nothing Then Return Nothing
            Return Me.GetCellFormat(target.StyleIndex.Value)
        End If
        Dim targetCell As Cell = Me.GetCell(sheetIndex, row, column)
        ' A cell without a style index yields Nothing rather than the first format in cellXfs.
        If targetCell Is Nothing OrElse targetCell.StyleIndex Is Nothing Then Return Nothing
        Return Me.GetCellFormat(targetCell.StyleIndex.Value)
    End Function

    ''' <summary>
    ''' 行の CellFormat を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRowFormat(ByVal sheetIndex As Integer, ByVal row As Integer) As CellFormat
        Dim r As Row = Me.GetRow(sheetIndex, row)
        ' Same as row mode of GetCellFormat: Nothing for a missing row or a row without a style.
        If r Is Nothing OrElse r.StyleIndex Is Nothing Then Return Nothing
        Return Me.GetCellFormat(r.StyleIndex.Value)
    End Function

    ''' <summary>
    ''' セル保護を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row">行</param>
    ''' <param name="column">列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellProtection(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Protection
        '適用を考慮する対象の Protection を返す
        Dim cf As CellFormat = Me.GetCellFormat(sheetIndex, row, column)
        ' Nothing when the cell or its format cannot be found.
        If cf Is Nothing Then Return Nothing

        ' The protection settings are returned only when applyProtection is present and true; a
        ' Protection child on its own is ignored.
        If cf.ApplyProtection IsNot Nothing AndAlso cf.ApplyProtection.HasValue AndAlso cf.ApplyProtection.Value Then
            Return cf.Protection
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' 配置を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellAlignment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Alignment
        Dim cf As CellFormat = Me.GetCellFormat(sheetIndex, row, column)
        If cf Is Nothing Then Return Nothing

        ' Alignment is returned only when applyAlignment is explicitly true, the same rule as for
        ' protection.
        If cf.ApplyAlignment IsNot Nothing AndAlso cf.ApplyAlignment.HasValue AndAlso cf.ApplyAlignment.Value Then
            Return cf.Alignment
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Alignmentを返します
    ''' </summary>
    ''' <param name="cellFormat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAlignment(ByVal cellFormat As CellFormat) As Alignment
        If cellFormat Is Nothing Then Return Nothing
        ' Unlike GetCellAlignment, this checks only that applyAlignment is present, not its value,
        ' so a format with applyAlignment set to false still returns its Alignment.
        If cellFormat.ApplyAlignment Is Nothing Then Return Nothing
        Return cellFormat.Alignment
    End Function

    ''' <summary>
    ''' 罫線を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellBorder(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Border
        Dim cf As CellFormat = Me.GetCellFormat(sheetIndex, row, column)
        If cf Is Nothing Then Return Nothing

        ' The border is resolved through BorderId only when applyBorder is explicitly true.
        If cf.ApplyBorder IsNot Nothing AndAlso cf.ApplyBorder.HasValue AndAlso cf.ApplyBorder.Value Then
            Return Me.GetBorder(cf.BorderId)
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' フォント設定を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellFont(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Font
        Dim cf As CellFormat = Me.GetCellFormat(sheetIndex, row, column)
        ' Fonts are resolved without any apply flag check, so a format with a FontId always leads
        ' to a font lookup.
        If cf Is Nothing OrElse cf.FontId Is Nothing Then Return Nothing
        Return Me.GetFont(cf.FontId.Value)
    End Function

    ''' <summary>
    ''' 塗りつぶしを返します。
    ''' </summary>
    ''' <param name="xf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFill(ByVal xf As CellFormat) As Fill
        If xf Is Nothing Then Return Nothing
        ' Nothing when the format has no fill id.
        If xf.FillId Is Nothing Then Return Nothing
        Return Me.GetFill(xf.FillId.Value)
    End Function

    ''' <summary>
    ''' 塗りつぶしを返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFill(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Fill
        Dim cf As CellFormat = Me.GetCellFormat(sheetIndex, row, column)
        ' Like the font lookup, no apply flag is checked before resolving the fill.
        If cf Is Nothing OrElse cf.FillId Is Nothing Then Return Nothing
        Return Me.GetFill(cf.FillId.Value)
    End Function

    ''' <summary>
    ''' 塗りつぶしを返します。
    ''' </summary>
    ''' <param name="fillId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFill(ByVal fillId As UInt32) As Fill
        Dim fillList As IEnumerable(Of Fill) = Me.StyleSheet.Fills.Descendants(Of Fill)()
        ' Guards the index: with two fills, id 2 gives 1 < 2 and returns Nothing.
        If fillList.Count - 1 < fillId Then Return Nothing
        Return fillList.ElementAt(fillId)
    End Function

    ''' <summary>
    ''' すべての塗りつぶしを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFills() As IEnumerable(Of Fill)
        ' Direct children of the fills element, in stored order, so position equals fill id.
        Return Me.StyleSheet.Fills.Elements(Of Fill)()
    End Function

    ''' <summary>
    ''' 書式が標準スタイルかをチェックします。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="columnLetter">列の英字</param>
    ''' <returns>標準スタイルの場合、True</returns>
    ''' <remarks></remarks>
    Public Function IsStandardCellStyle(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Boolean
        '列書式には、セルの書式が設定されない
        'セル書式のみをチェックする
        Dim columnIndex As Integer = GetColumnNumberFromLetter(columnLetter)
        ' The named style is found through the cell's own style index; it is Nothing when the cell
        ' is missing or unstyled.
        Dim cs As CellStyle = Me.GetCellStyle(sheetIndex, row, columnIndex)
        ' Without a cell style the check falls back first to the column's style, then to the
        ' row's.
        If cs Is Nothing Then
            Dim c As Column = Me.GetColumn(sheetIndex, columnLetter)
            If c Is Nothing Then
                Dim r As Row = Me.GetRow(sheetIndex, row)
                ' A cell with no cell, column or row formatting is treated as standard.
                If r Is Nothing Then Return True
                If r.StyleIndex Is Nothing OrElse (Not r.StyleIndex.HasValue) Then Return True
                '表示形式が設定されている場合、標準書式ではない
                Dim cf As CellFormat = Me.StyleSheet.CellFormats.Descendants(Of CellFormat).ElementAt(r.StyleIndex.Value)
                Dim nf As NumberingFormat = Me.GetNumberingFormat(cf)
                ' GetNumberingFormat only finds custom formats, so a non-null result means a
                ' custom number format is set.
                If nf IsNot Nothing Then Return False
                ' Built-in format id 0 is the General format; any other built-in id, such as a
                ' date format, counts as non-standard.
                If cf.NumberFormatId.Value <> 0 Then Return False
                Return True
            Else
                If c.Style Is Nothing Then Return True
                ' The column's style index is also a cellXfs position, and it is used here to find
                ' a named style for the final name check.
                cs = Me.GetCellStyle(c.Style.Value)

                '表示形式が設定されている場合、標準書式ではない
                Dim cf As CellFormat = Me.StyleSheet.CellFormats.Descendants(Of CellFormat).ElementAt(c.Style.Value)
                Dim nf As NumberingFormat = Me.GetNumberingFormat(cf)
                If nf IsNot Nothing Then Return False
                ' Example: cell B2 without its own style, column B styled with a format whose
                ' number format id is 14, returns False here.
                If cf.NumberFormatId.Value <> 0 Then Return False
            End If
        End If

        ' The cell's own format is checked as well, because a cell can carry a number format even
        ' when its format maps to no named style.
        Dim xf As CellFormat = Me.GetCellFormat(sheetIndex, row, columnIndex)
        If xf IsNot Nothing Then
            Dim nf As NumberingFormat = Me.GetNumberingFormat(xf)
            If nf IsNot Nothing Then Return False
            If xf.NumberFormatId.Value <> 0 Then Return False
        End If

        ' True when no named style was found, or when the named style's name equals the literal
        ' given here.
        Return cs Is Nothing OrElse cs.Name = "標準"
    End Function

    ''' <summary>
    ''' スタイルが有るかどうかをチェックします。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="columnLetter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasCellStyle(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Boolean
        Dim columnIndex As Integer = GetColumnNumberFromLetter(columnLetter)
        Dim cs As CellStyle = Me.GetCellStyle(sheetIndex, row, columnIndex)
        ' True only when the cell's own format maps to a named cell style; column and row styles
        ' are not considered.
        Return (Not cs Is Nothing)
    End Function

    ''' <summary>
    ''' CellStyleをすべて返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyles() As IEnumerable(Of CellStyle)
        Dim result As New List(Of CellStyle)
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim ss As DocumentFormat.OpenXml.Spreadsheet.Stylesheet = wbPart.WorkbookStylesPart.Stylesheet
        ' An empty list when the styles part has no stylesheet.
        If ss Is Nothing Then Return result

        Dim css As IEnumerable(Of CellStyle) = ss.CellStyles.Descendants(Of CellStyle)()
        ' The styles are copied into a new list, so the caller can change the list without
        ' touching the document.
        result.AddRange(css)
        Return result
    End Function

    ''' <summary>
    ''' 指定されたセルのセルスタイルを取得します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyle(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As CellStyle
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim c As Cell = Me.GetCell(sheetIndex, row, column)
        ' Nothing when the cell is missing.
        If c Is Nothing Then Return Nothing
        ' Nothing when the cell has no style index.
        If c.StyleIndex Is Nothing Then Return Nothing
        Return GetCellStyle(c.StyleIndex)
    End Function

    ''' <summary>
    ''' インデックスを指定して、CellStyle を取得します。
    ''' </summary>
    ''' <param name="styleIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyle(ByVal styleIndex As UInt32Value) As CellStyle
        ' A style index attribute object without a value gives Nothing.
        If (Not styleIndex.HasValue) Then Return Nothing

        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim ss As DocumentFormat.OpenXml.Spreadsheet.Stylesheet = wbPart.WorkbookStylesPart.Stylesheet

        Dim cfs As IEnumerable(Of CellFormat) = ss.CellFormats.Descendants(Of CellFormat)()
        ' An index greater than the number of cellXfs entries returns Nothing.
        If cfs.Count < styleIndex.Value Then Return Nothing

        ' The cell's format carries a FormatId, which is the position of its parent format in
        ' cellStyleXfs.
        Dim cf As CellFormat = cfs.ElementAt(styleIndex.Value)

        ' The named style is the first cellStyle whose FormatId equals the cell format's FormatId;
        ' if several styles share it, the first in stored order wins.
        Dim cs As CellStyle = ss.CellStyles _
                                .Descendants(Of CellStyle) _
                                .Where(Function(s) s.FormatId.Value = cf.FormatId.Value) _
                                .FirstOrDefault

        Return cs
    End Function

    ''' <summary>
    ''' スタイル名を指定して CellStyle を取得します。
    ''' </summary>
    ''' <param name="name">スタイル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyle(ByVal name As String) As CellStyle
        ' An empty or null name gives Nothing before the styles are read.
        If String.IsNullOrEmpty(name) Then Return Nothing

        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim ss As DocumentFormat.OpenXml.Spreadsheet.Stylesheet = wbPart.WorkbookStylesPart.Stylesheet

        ' Names are compared with String.Equals, which is ordinal and case-sensitive.
        Return GetCellStyles() _
                .FirstOrDefault(Function(cs) String.Equals(cs.Name.Value, name))
    End Function
#End Region

#Region "セルの値"

    ''' <summary>
    ''' セルの値を取得します（列文字列、行インデックス指定)
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="columnLetter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellValue(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As String
        ' The column letter is converted to a one-based number, so "C" reads column 3.
        Return GetCellValue(sheetIndex, row, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' セルの値を取得します（行インデックス、列インデックス)
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row">行インデックス(開始1)</param>
    ''' <param name="column">列インデックス(開始1)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellValue(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As String
        Dim target As Cell = Me.GetCell(sheetIndex, row, column)
        ' A missing cell gives an empty string through the Cell overload.
        Return GetCellValue(target)
    End Function

    ''' <summary>
    ''' セルの値を取得します。
    ''' </summary>
    ''' <param name="cell">Cell 要素</param>
    Public Function GetCellValue(ByVal cell As Cell) As String
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        ' A null cell gives an empty string, never Nothing, so callers can compare the result
        ' directly.
        If cell Is Nothing Then Return String.Empty
        ' A cell marked as a shared string stores an index into the shared string table, not the
        ' text itself.
        If (Not cell.DataType Is Nothing) AndAlso cell.DataType.Value = CellValues.SharedString Then
            'シェアーコンテンツの場合
            Dim id As Integer = Int32.Parse(cell.InnerText)
            ' A cell whose value is "3" reads the fourth item of the table, since the index is
            ' zero-based.
            Dim textItem As SharedStringItem = wbPart.SharedStringTablePart.SharedStringTable.Elements(Of SharedStringItem).ElementAt(id)
            If textItem.Text Is Nothing Then
                ' A rich-text item has no single Text child, so its InnerText joins the text of
                ' all its runs.
                Return textItem.InnerText
            Else
                Return textItem.Text.InnerText
            End If
        Else
            '通常のセル値の場合
            If cell.CellValue Is Nothing Then Return String.Empty
            ' Other cells give the raw stored value: numbers as written, dates as serial numbers,
            ' booleans as 0 or 1; inline strings have no CellValue and give an empty string.
            Return cell.CellValue.InnerText
        End If
    End Function

#End Region

#Region "数式"
    ''' <summary>
    ''' セルの数式を取得します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("OpenXml側のCellFormulaは未完成です。ClosedXmlのFormulaを利用してください。")>
    Public Function GetCellFormula(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As String
        Dim wbPart As WorkbookPart = Document.WorkbookPart
        Dim sh As Sheet = Me.GetSheet(sheetIndex)
        Dim formulaCell As Cell = Me.GetCell(sheetIndex, row, column)
        ' An empty string when the cell does not exist.
        If formulaCell Is Nothing Then Return String.Empty
        ' An empty string when the cell holds no formula.
        If formulaCell.CellFormula Is Nothing Then Return String.Empty
        ' Only a formula whose type is shared takes the calculation chain branch; any other
        ' formula returns its stored text, which carries no leading equals sign.
        If (Not formulaCell.CellFormula.FormulaType Is Nothing) AndAlso formulaCell.CellFormula.FormulaType.Value = CellFormulaValues.Shared Then
            'シェア数式の場合
            Dim chain As CalculationChain = Document.WorkbookPart.CalculationChainPart.CalculationChain
            Dim cells As IEnumerable(Of CalculationCell) = chain.Descendants(Of CalculationCell) _
                                                           .Where(Function(c) c.SheetId.InnerText = sh.SheetId.InnerText)
            Dim targetCell As Cell = Nothing
            For Each c As CalculationCell In cells
                If c.CellReference Is Nothing OrElse (Not c.CellReference.HasValue) Then Continue For
                Dim cellAddress As String = c.CellReference.InnerText
                Dim f As CellFormula = GetCellFormulaNoChain(sheetIndex, cellAddress)
                If String.IsNullOrEmpty(f.InnerText) Then Continue For
                If f.Reference Is Nothing Then Continue For
                Dim ref As String = f.Reference.Value

                If Me.IsContainsReference(ref, cellAddress) Then
                    targetCell = Me.GetCell(sheetIndex, cellAddress)
                End If
            Next
            Return Nothing
        Else
            '通常の数式の場合
            Return formulaCell.CellFormula.InnerText
        End If
    End Function

    ''' <summary>
    ''' パラメータの数式を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="reference"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCellFormulaNoChain(ByVal sheetIndex As Integer, ByVal reference As String) As CellFormula
        Dim targetCell As Cell = Me.GetCell(sheetIndex, reference)
        ' Nothing when the cell at that reference holds no formula.
        If targetCell.CellFormula Is Nothing Then Return Nothing
        Return targetCell.CellFormula
    End Function

    ''' <summary>
    ''' 範囲内に対象のセルが含まれているかチェックします(ref ⊂ range)
    ''' </summary>
    ''' <param name="range"></param>
    ''' <param name="ref"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsContainsReference(ByVal range As String, ByVal ref As String) As Boolean
        ' A range with a colon is split into its two corners and tested by column and row bounds;
        ' a single reference falls through to exact equality.
        If range.Contains(":") Then
            Dim addresses() As String = range.Split(CChar(":"))
            Dim fromAddress As New Address(addresses(0))
            Dim toAddress As New Address(addresses(1))
            Dim refAddress As New Address(ref)

            ' For range "A1:C10" and ref "B5", column 2 lies within 1..3 and row 5 within 1..10,
            ' so the result is True.
            Return Address.Contains(fromAddress, toAddress, refAddress)
        End If

        ' Without a colon, the range is a single reference and must equal ref exactly.
        Return range.Equals(ref)
    End Function

    '列と行の回転を考慮していない
    Private Structure Address
        ''' <summary>
        ''' The column part of the address with any dollar signs removed, as written in the address.
        ''' </summary>
        Public Letter As String
        ''' <summary>
        ''' The one-based row number parsed from the digits of the address.
        ''' </summary>
        Public Number As Integer
        ''' <summary>
        ''' Set when the address contains at least one dollar sign.
        ''' </summary>
        Public IsFixedColumn As Boolean
        ''' <summary>
        ''' Set when the address contains two or more dollar signs.
        ''' </summary>
        Public IsFixedRow As Boolean

        ''' <summary>
        ''' Fixed flags stay False with this constructor, since only the letters and number are
        ''' given.
        ''' </summary>
        Public Sub New(ByVal letterValue As String, ByVal numberValue As Integer)
            Me.Letter = letterValue
            Me.Number = numberValue
        End Sub

        Public Sub New(ByVal addressText As String)
            Dim letterText As String = String.Empty
            Dim numberText As String = String.Empty

            ' Counting dollar signs by the length difference: "$A$1" has length 4 and 2 without
            ' them, so both flags are set; "$A1" sets only the column flag.
            Dim fixedCount As Integer = addressText.Length - addressText.Replace("$", "").Length
            If fixedCount >= 1 Then
                Me.IsFixedColumn = True
                If fixedCount >= 2 Then
                    Me.IsFixedRow = True
                End If
            End If

            ' Digits go to the row text, dollar signs are dropped, and every other character goes
            ' to the column letters, so "AB12" gives "AB" and 12.
            For i As Integer = 0 To addressText.Length - 1
                If IsNumeric(addressText.Chars(i)) Then
                    numberText &= addressText.Chars(i)
                ElseIf addressText.Chars(i).Equals("$"c) Then
                    'スキップ。何もしない。
                Else
                    letterText &= addressText.Chars(i)
                End If
            Next

            Me.Letter = letterText
            ' CInt on an address with no digits, such as the whole-column reference "A:A", raises
            ' InvalidCastException.
            Me.Number = CInt(numberText)
        End Sub

        ''' <summary>
        ''' Assumes rangeFrom is the top-left corner and rangeTo the bottom-right; the bounds are
        ''' inclusive.
        ''' </summary>
        Public Shared Function Contains(ByVal rangeFrom As Address, ByVal rangeTo As Address, ByVal arg As Address) As Boolean
            Dim c1 As Integer = GetColumnNumberFromLetter(rangeFrom.Letter)
            Dim c2 As Integer = GetColumnNumberFromLetter(rangeTo.Letter)
            Dim argCol As Integer = GetColumnNumberFromLetter(arg.Letter)

            ' For range B2:D5 and C6, column 3 lies within 2..4 and passes, but row 6 exceeds 5
            ' and fails on the next line.
            If argCol < c1 OrElse argCol > c2 Then Return False
            If arg.Number < rangeFrom.Number OrElse arg.Number > rangeTo.Number Then Return False

            Return True
        End Function

    End Structure

#End Region

    ''' <summary>
    ''' 指定されたセルのセルスタイル名を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="column"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellStyleName(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As String
        Dim cs As CellStyle = Me.GetCellStyle(sheetIndex, row, column)
        ' An empty string when the cell has no named style.
        If cs Is Nothing Then Return String.Empty
        Return cs.Name
    End Function

#Region "列"
    ''' <summary>
    ''' 英字の列名を指定して Column 要素を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="columnLetter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetColumn(ByVal sheetIndex As Integer, ByVal columnLetter As String) As Column
        ' Letters are converted to a one-based number before the column definition is searched.
        Return GetColumn(sheetIndex, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' indexを指定して列を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="columnIndex">index:1から始まる</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetColumn(ByVal sheetIndex As Integer, ByVal columnIndex As Integer) As Column
        ' Nothing for an unresolved sheet.
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        ' A col element covers the inclusive span Min..Max; min 2 and max 4 cover B to D, so
        ' column 3 matches. The first matching definition wins.
        Return part.Worksheet.Descendants(Of Column) _
               .Where(Function(c) (c.Min.Value <= columnIndex) AndAlso (columnIndex <= c.Max.Value)) _
               .FirstOrDefault
    End Function

    ''' <summary>
    ''' 列幅の自動調整を行うかを返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="columnIndex">index:1から始まる</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsBestFitColumn(ByVal sheetIndex As Integer, ByVal columnIndex As Integer) As Boolean
        Dim col As Column = Me.GetColumn(sheetIndex, columnIndex)
        ' False when there is no column definition or no bestFit attribute.
        If col Is Nothing Then Return False
        If col.BestFit Is Nothing OrElse (Not col.BestFit.HasValue) Then Return False
        Return col.BestFit.Value
    End Function

    ''' <summary>
    ''' 列幅の自動調整を行うかを返します。
    ''' </summary>
    ''' <param name="sheetIndex">記号で指定</param>
    ''' <remarks></remarks>
    Public Function IsBestFitColumn(ByVal sheetIndex As Integer, ByVal columnLetter As String) As Boolean
        Return IsBestFitColumn(sheetIndex, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' シートの可視状態を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns>非表示の場合 False、表示の場合 True</returns>
    ''' <remarks></remarks>
    Public Function IsVisibleSheet(ByVal sheetIndex As Integer) As Boolean
        Dim sh As Sheet = Me.GetSheet(sheetIndex)
        ' A sheet without a state attribute is visible; both hidden and very hidden states give
        ' False.
        If sh.State Is Nothing Then Return True
        Return sh.State.Value = SheetStateValues.Visible
    End Function

    ''' <summary>
    ''' 列の可視状態を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="columnLetter">列インデックス(ex:A,B,z,...)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsVisibleColumn(ByVal sheetIndex As Integer, ByVal columnLetter As String) As Boolean
        Dim c As Column = Me.GetColumn(sheetIndex, columnLetter)
        ' A column without a definition or without a hidden attribute is visible.
        If c Is Nothing Then Return True
        If c.Hidden Is Nothing Then Return True
        Return (Not c.Hidden.Value)
    End Function
#End Region

#Region "行"
    ''' <summary>
    ''' 行と列ヘッダーの状態を返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsShowRowColHeaders(ByVal sheetIndex As Integer) As Boolean
        Dim ws As Worksheet = Me.GetWorkSheet(sheetIndex)
        ' True is the default at every level, which matches how a sheet shows headers when nothing
        ' is stored.
        If ws Is Nothing Then Return True
        If ws.SheetViews Is Nothing Then Return True
        ' Only the first sheet view is consulted.
        Dim s As SheetView = ws.SheetViews.GetFirstChild(Of SheetView)()
        If s Is Nothing Then Return True
        If s.ShowRowColHeaders Is Nothing Then Return True
        Return s.ShowRowColHeaders.Value
    End Function

    ''' <summary>
    ''' 枠線の表示状態を返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsShowGridLines(ByVal sheetIndex As Integer) As Boolean
        Dim ws As Worksheet = Me.GetWorkSheet(sheetIndex)
        ' Defaults to True when the sheet, its views or the attribute are absent, just as for
        ' headers.
        If ws Is Nothing Then Return True
        If ws.SheetViews Is Nothing Then Return True
        Dim s As SheetView = ws.SheetViews.GetFirstChild(Of SheetView)()
        If s Is Nothing Then Return True
        If s.ShowGridLines Is Nothing Then Return True
        Return s.ShowGridLines.Value
    End Function

#End Region

#Region "フォント"
    ''' <summary>
    ''' すべてのフォントを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFonts() As IEnumerable(Of Font)
        ' An empty list rather than Nothing when the stylesheet has no fonts element.
        If Me.StyleSheet.Fonts Is Nothing Then Return New List(Of Font)
        Return Me.StyleSheet.Fonts.Descendants(Of Font)()
    End Function

    ''' <summary>
    ''' フォント設定を返します。
    ''' </summary>
    ''' <param name="xf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFont(ByVal xf As CellFormat) As Font
        If xf Is Nothing Then Return Nothing
        ' Nothing when the format carries no font id.
        If xf.FontId Is Nothing Then Return Nothing
        Return Me.GetFont(xf.FontId.Value)
    End Function

    ''' <summary>
    ''' フォント設定を返します。
    ''' </summary>
    ''' <param name="fontId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFont(ByVal fontId As UInteger) As Font
        If Me.StyleSheet.Fonts Is Nothing Then Return Nothing
        ' The font id is a zero-based position in the fonts list; ElementAt raises
        ' ArgumentOutOfRangeException for an id past the end.
        Return Me.StyleSheet.Fonts.Descendants(Of Font).ElementAt(CInt(fontId))
    End Function

#End Region

#Region "表示形式番号"

    ''' <summary>
    ''' 数値の表示形式を返します。
    ''' </summary>
    ''' <param name="xf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNumberingFormat(ByVal xf As CellFormat) As NumberingFormat
        If xf Is Nothing Then Return Nothing
        ' Nothing when the format has no number format id.
        If xf.NumberFormatId Is Nothing Then Return Nothing
        Return Me.GetNumberingFormat(xf.NumberFormatId.Value)
    End Function

    ''' <summary>
    ''' 数値の表示形式を返します。
    ''' </summary>
    ''' <param name="numberFormatId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNumberingFormat(ByVal numberFormatId As UInt32) As NumberingFormat
        ' Only custom formats stored in numFmts are found; built-in ids such as 0 or 14 have no
        ' element and give Nothing, which is why IsStandardCellStyle also tests the id itself.
        If Me.StyleSheet.NumberingFormats Is Nothing Then Return Nothing
        ' The first numFmt with the requested id wins.
        Return Me.StyleSheet.NumberingFormats.Descendants(Of NumberingFormat) _
                                             .Where(Function(c) c.NumberFormatId.Value = numberFormatId) _
                                             .FirstOrDefault
    End Function

#End Region

#Region "結合されたセル"

    ''' <summary>
    ''' 結合されたセルを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="ref">参照</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMergeCell(ByVal sheetIndex As Integer, ByVal ref As String) As MergeCell
        ' Nothing for an unresolved sheet.
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If part Is Nothing Then Return Nothing
        ' The reference must equal the stored merge range exactly, such as "A1:B2"; a single cell
        ' inside a merge is not found here, and IsInnerCell can test containment instead.
        Return part.Worksheet.Descendants(Of MergeCell).Where(Function(c) c.Reference = ref).FirstOrDefault
    End Function
#End Region

#Region "名前定義"
    ''' <summary>
    ''' DefinedNames一覧を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDefinedNames(ByVal sheetIndex As Integer) As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.DefinedName)
        ' The sheet is resolved from the index so its name can be used as a formula prefix.
        Dim sh As Sheet = Me.GetSheet(sheetIndex)
        ' Nothing when the workbook defines no names at all.
        If Document.WorkbookPart.Workbook.DefinedNames Is Nothing Then Return Nothing
        ' For a sheet named Data, names whose formula starts with "Data!" or "'Data'!" are
        ' returned; names that mention the sheet only later in the formula are not included.
        Return Document.WorkbookPart.Workbook.DefinedNames _
               .Descendants(Of DocumentFormat.OpenXml.Spreadsheet.DefinedName) _
               .Where(Function(c) c.InnerText.StartsWith(String.Format("'{0}'!", sh.Name.InnerText)) OrElse c.InnerText.StartsWith(String.Concat(sh.Name.InnerText, "!")))
    End Function
#End Region

#Region "描画オブジェクト"
    ''' <summary>
    ''' 図形の管理情報を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTwoCellAncor(ByVal sheetIndex As Integer, Optional isDescendants As Boolean = False) As IEnumerable(Of TwoCellAnchor)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet, a sheet without a drawing, or a drawing without its
        ' root element.
        If part Is Nothing Then Return Nothing
        If part.DrawingsPart Is Nothing Then Return Nothing
        If part.DrawingsPart.WorksheetDrawing Is Nothing Then Return Nothing
        ' Descendants searches the whole drawing tree for anchors, while the default returns only
        ' anchors that are direct children of the drawing root; other anchor kinds are never
        ' included.
        If isDescendants Then
            Return part.DrawingsPart.WorksheetDrawing.Descendants(Of TwoCellAnchor)()
        End If
        Return part.DrawingsPart.WorksheetDrawing.Elements(Of TwoCellAnchor)()
    End Function
#End Region '描画オブジェクト

#Region "その他"
    ''' <summary>
    ''' 列index(数値)を列(記号)に変換して返します
    ''' </summary>
    ''' <param name="column">index:1から始まる</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetColumnLetterFromNumber(ByVal column As Integer) As String
        ' Columns are one-based, so 0 and negatives raise ArgumentOutOfRangeException.
        If column <= 0 Then Throw New ArgumentOutOfRangeException("column", "Must be more than 0")

        Dim sb As New System.Text.StringBuilder(6)
        Dim Value As Integer

        ' Works in bijective base 26, where A is 1 and Z is 26 with no zero digit.
        While (column > 0)
            Value = (column Mod 26)
            column = (column \ 26)
            ' A remainder of 0 stands for Z and borrows one from the next place: 52 gives 0, so Z
            ' with column 1, then A, giving "AZ"; 26 gives Z alone.
            If Value = 0 Then
                Value = 26
                column = column - 1
            End If
            ' Letters are prepended, so the most significant one ends up first; 28 gives B, then
            ' A, for "AB".
            sb.Insert(0, ChrW(Asc("A"c) - 1 + Value))
        End While

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' 列(記号)を列(数値)に変換して返します
    ''' </summary>
    ''' <param name="columnLetter">列(記号)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetColumnNumberFromLetter(ByVal columnLetter As String) As Integer
        ' Upper-casing lets "ab" and "AB" map to the same number.
        columnLetter = columnLetter.ToUpper()
        Dim letterLength As Integer = columnLetter.Length

        If letterLength = 1 Then
            ' The character code minus hex 40 maps A to 1 and Z to 26.
            Return Convert.ToByte(columnLetter(0)) - &H40
        End If

        If letterLength = 2 Then
            ' Two letters: "AB" gives 1 × 26 + 2 = 28.
            Return (Convert.ToByte(columnLetter(0)) - &H40) * 26 + (Convert.ToByte(columnLetter(1)) - &H40)
        End If

        If letterLength = 3 Then
            ' Three letters: "XFD" gives 24 × 676 + 6 × 26 + 4 = 16384.
            Return (Convert.ToByte(columnLetter(0)) - &H40) * 26 * 26 + (Convert.ToByte(columnLetter(1)) - &H40) * 26 + (Convert.ToByte(columnLetter(2)) - &H40)
        End If

        ' Empty strings and names of four or more letters raise ApplicationException.
        Throw New ApplicationException("Column Length must be between 1 and 3.")
    End Function

    ''' <summary>
    ''' セルオブジェクトから列(数値)を返す
    ''' </summary>
    ''' <param name="cell">セル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetColumnNumber(ByVal cell As Cell) As Integer
        ' A cell without a reference raises ApplicationException, which is why the range query
        ' filters those cells out beforehand.
        If cell.CellReference Is Nothing OrElse (Not cell.CellReference.HasValue) Then Throw New ApplicationException("Cell Reference Is Not Defined")

        ' Takes the first run of non-digit characters, so "AB12" gives "AB" and then 28.
        Dim m As Match = Regex.Match(cell.CellReference.Value, "[^\d]+")
        Return GetColumnNumberFromLetter(m.Value)
    End Function

#End Region '変換

#Region "シートタブ"
    ''' <summary>
    ''' シートタブの色をカラーコードで返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <returns>選択されているテーマカラー(Ex:2F5496)</returns>
    ''' <remarks></remarks>
    Public Function GetSheetTabColorRgb(ByVal sheetIndex As Integer) As String
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' An empty string, not Nothing, when the sheet part cannot be resolved.
        If part Is Nothing Then Return String.Empty
        Dim p As SheetProperties = part.Worksheet.SheetProperties

        ' Only an explicit rgb tab colour is read; a tab colour given by theme or index yields an
        ' empty string.
        If p Is Nothing OrElse p.TabColor Is Nothing OrElse p.TabColor.Rgb Is Nothing OrElse (Not p.TabColor.Rgb.HasValue) Then Return String.Empty
        ' The rgb attribute is returned exactly as stored, without conversion.
        Return p.TabColor.Rgb.Value
    End Function

#End Region

#Region "ページ設定"
    ''' <summary>
    ''' 余白の情報を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <remarks></remarks>
    Public Function GetPageMargins(ByVal sheetIndex As Integer) As PageMargins
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet.
        If part Is Nothing Then Return Nothing
        ' Only a pageMargins element that is a direct child of the worksheet is returned.
        Return part.Worksheet.Elements(Of PageMargins)().FirstOrDefault
    End Function

    ''' <summary>
    ''' 拡大縮小印刷が適用されているかを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsFitToPage(ByVal sheetIndex As Integer) As Boolean
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' False when the sheet part cannot be resolved.
        If part Is Nothing Then Return False
        ' SheetProperties 要素
        Dim sheetProps As SheetProperties = part.Worksheet.SheetProperties
        ' False when the worksheet has no sheet properties.
        If sheetProps Is Nothing Then Return False
        ' PageSetupProperties 要素
        Dim pageSetupProps As PageSetupProperties = sheetProps.PageSetupProperties
        ' False when there are no page setup properties.
        If pageSetupProps Is Nothing Then Return False
        ' The fitToPage flag decides the result, and it counts as False whenever the attribute is
        ' absent.
        If pageSetupProps.FitToPage Is Nothing OrElse (Not pageSetupProps.FitToPage.HasValue) Then Return False
        Return pageSetupProps.FitToPage.Value
    End Function

    ''' <summary>
    ''' 改ページプレビューの行区切りを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRowBreaks(ByVal sheetIndex As Integer) As RowBreaks
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet or when no row breaks are stored.
        If part Is Nothing Then Return Nothing
        Return part.Worksheet.Elements(Of RowBreaks)().FirstOrDefault
    End Function

    ''' <summary>
    ''' 改ページプレビューの列区切りを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetColumnBreaks(ByVal sheetIndex As Integer) As ColumnBreaks
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Same pattern as GetRowBreaks, for manual column breaks.
        If part Is Nothing Then Return Nothing
        Return part.Worksheet.Elements(Of ColumnBreaks)().FirstOrDefault
    End Function

    ''' <summary>
    ''' ページ設定を返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPageSetup(ByVal sheetIndex As Integer) As PageSetup
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet or a sheet without a pageSetup element.
        If part Is Nothing Then Return Nothing
        Return part.Worksheet.Elements(Of PageSetup)().FirstOrDefault
    End Function

    ''' <summary>
    ''' 印刷オプションを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シートのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPrintOptions(ByVal sheetIndex As Integer) As PrintOptions
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet or a sheet without printOptions.
        If part Is Nothing Then Return Nothing
        Return part.Worksheet.Elements(Of PrintOptions)().FirstOrDefault
    End Function

#End Region

#Region "行"
    ''' <summary>
    ''' 行を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRow(ByVal sheetIndex As Integer, ByVal row As Integer) As Row
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet.
        If part Is Nothing Then Return Nothing
        Dim sd As SheetData = part.Worksheet.GetFirstChild(Of SheetData)()
        ' Nothing when the worksheet has no sheetData.
        If sd Is Nothing Then Return Nothing
        ' Like GetCells, the match is on the r attribute, so a row that was never written to the
        ' part gives Nothing.
        Return sd.Elements(Of Row).FirstOrDefault(Function(r) r.RowIndex.Value = row)
    End Function

    ''' <summary>
    ''' 行の可視状態を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row">行インデックス(Base:1)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsHiddenRow(ByVal sheetIndex As Integer, ByVal row As Integer) As Boolean
        Dim r As Row = Me.GetRow(sheetIndex, row)
        ' A missing row is not hidden, so the default is False.
        If r Is Nothing Then Return False
        If r.Hidden Is Nothing Then Return False
        ' False also when the hidden attribute is present without a value.
        If Not r.Hidden.HasValue Then Return False

        Return r.Hidden.Value
    End Function
#End Region

#Region "ハイパーリンク"

    ''' <summary>
    ''' ハイパーリンクを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シート index</param>
    ''' <param name="row">行(Base:1)</param>
    ''' <param name="columnLetter">列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellHyperLink(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Hyperlink
        ' The letter goes to a number and back to letters in the other overload, so "c" and "C"
        ' find the same link.
        Return GetCellHyperLink(sheetIndex, row, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' ハイパーリンクを返します。
    ''' </summary>
    ''' <param name="sheetIndex">シート index</param>
    ''' <param name="row">行(Base:1)</param>
    ''' <param name="column">列(Base:1)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellHyperLink(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Hyperlink
        ' Nothing for an unresolved sheet.
        Dim wp As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wp Is Nothing Then Return Nothing
        Dim hls As Hyperlinks = wp.Worksheet.Elements(Of Hyperlinks)().FirstOrDefault
        ' Nothing when the sheet has no hyperlinks element.
        If hls Is Nothing Then Return Nothing
        ' Matches only a single-cell reference such as "C5"; a link stored for a range like
        ' "A1:B2" is found with GetMergeCellHyperLink instead.
        Return hls.Elements(Of Hyperlink)().FirstOrDefault(Function(h) h.Reference.Value.Equals(String.Format("{0}{1}", GetColumnLetterFromNumber(column), row)))
    End Function

    ''' <summary>
    ''' 結合セル内のハイパーリンクを取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="mergeCell"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMergeCellHyperLink(ByVal sheetIndex As Integer, ByVal mergeCell As String) As Hyperlink
        Dim wp As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wp Is Nothing Then Return Nothing
        Dim hls As Hyperlinks = wp.Worksheet.Elements(Of Hyperlinks)().FirstOrDefault
        If hls Is Nothing Then Return Nothing
        ' The reference must equal the stored range text exactly.
        Return hls.Elements(Of Hyperlink)().FirstOrDefault(Function(h) h.Reference.Value.Equals(mergeCell))
    End Function

    ''' <summary>
    ''' ハイパーリンクの URL を返します。
    ''' </summary>
    ''' <param name="sheetIndex">シート index</param>
    ''' <param name="row">行(Base:1)</param>
    ''' <param name="columnLetter">列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCellHyperLinkUri(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Uri
        Return GetCellHyperLinkUri(sheetIndex, row, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' ハイパーリンクの URL を返します。
    ''' </summary>
    ''' <param name="sheetIndex">シート index</param>
    ''' <param name="row">行(Base:1)</param>
    ''' <param name="column">列(Base:1)</param>
    ''' <remarks></remarks>
    Public Function GetCellHyperLinkUri(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Uri
        Dim wp As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet.
        If wp Is Nothing Then Return Nothing
        Dim hls As Hyperlinks = wp.Worksheet.Elements(Of Hyperlinks)().FirstOrDefault
        If hls Is Nothing Then Return Nothing
        ' The same single-cell matching as GetCellHyperLink.
        Dim h As Hyperlink = hls.Elements(Of Hyperlink)().FirstOrDefault(Function(h2) h2.Reference.Value.Equals(String.Format("{0}{1}", GetColumnLetterFromNumber(column), row)))
        If h Is Nothing Then Return Nothing
        ' Links to places within the workbook carry no relationship id and therefore give Nothing.
        If h.Id Is Nothing Then Return Nothing
        ' The hyperlink's r:id names a relationship of the worksheet part, and that relationship
        ' holds the target URI.
        Dim hr As HyperlinkRelationship = wp.HyperlinkRelationships.FirstOrDefault(Function(hr2) hr2.Id.Equals(h.Id.Value))
        If hr Is Nothing Then Return Nothing
        Return hr.Uri
    End Function

    ''' <summary>
    ''' 結合セルのハイパーリンクの URL を返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="mergeCell"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMergeCellHyperLinkUri(ByVal sheetIndex As Integer, ByVal mergeCell As String) As Uri
        Dim wp As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If wp Is Nothing Then Return Nothing
        Dim hls As Hyperlinks = wp.Worksheet.Elements(Of Hyperlinks)().FirstOrDefault
        If hls Is Nothing Then Return Nothing
        Dim h As Hyperlink = hls.Elements(Of Hyperlink)().FirstOrDefault(Function(h2) h2.Reference.Value.Equals(mergeCell))
        If h Is Nothing Then Return Nothing
        ' Nothing for a link without a relationship id.
        If h.Id Is Nothing Then Return Nothing
        ' Resolves the range-level link through the worksheet part's hyperlink relationships
        ' exactly as the single-cell version does.
        Dim hr As HyperlinkRelationship = wp.HyperlinkRelationships.FirstOrDefault(Function(hr2) hr2.Id.Equals(h.Id.Value))
        If hr Is Nothing Then Return Nothing
        Return hr.Uri
    End Function

#End Region

#Region "セル結合"
    ''' <summary>
    ''' 範囲内にすべてのセルが含まれているかを返します。
    ''' </summary>
    ''' <param name="range">"A1:B5"</param>
    ''' <param name="cells">セル一覧</param>
    ''' <param name="isCheckAll">すべてチェックする場合 True、含まれるかどうかのみをチェックする場合 False</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsInnerCell(ByVal range As String, ByVal cells As List(Of String), ByVal isCheckAll As Boolean) As Boolean
        ' Starting at True means an empty list gives True in both modes.
        Dim lastInner As Boolean = True
        For Each c As String In cells
            Dim isInner As Boolean = IsInnerCell(range, c)
            ' In any-mode the first cell inside the range returns True at once.
            If Not isCheckAll AndAlso isInner Then Return True
            ' Once a cell falls outside, lastInner stays False; for "A1:B5" with A1 and C1,
            ' check-all gives False while any-mode returns True at A1.
            lastInner = If(lastInner, isInner, False)
        Next
        Return lastInner
    End Function

    ''' <summary>
    ''' 範囲内にセルが含まれているかを返します。
    ''' </summary>
    ''' <param name="range">"A1:B5"</param>
    ''' <param name="cell">"B2"</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsInnerCell(ByVal range As String, ByVal cell As String) As Boolean
        ' The range needs a colon, because both corners are read by position.
        Dim addresses() As String = Split(range, ":")
        Dim start As String = addresses(0)
        Dim last As String = addresses(1)
        ' Column letters are found with an upper-case pattern, so lower-case addresses are not
        ' matched as columns.
        Dim col0 As String = Regex.Match(start, "[A-Z]+").Value
        Dim col1 As String = Regex.Match(last, "[A-Z]+").Value
        Dim row0 As String = Regex.Match(start, "\d+").Value
        Dim row1 As String = Regex.Match(last, "\d+").Value
        Dim x As Integer = GetColumnNumberFromLetter(Regex.Match(cell, "[A-Z]+").Value)
        Dim y As Integer = CInt(Regex.Match(cell, "\d+").Value)
        ' Whole-row ranges such as "2:4" have no letters and skip the column test; whole-column
        ' ranges such as "A:C" have no digits and skip the row test.
        Dim hasColumns As Boolean = (Not String.IsNullOrEmpty(col0))
        Dim hasRows As Boolean = (Not String.IsNullOrEmpty(row0))

        If hasRows Then
            Dim r0 As Integer = CInt(row0)
            Dim r1 As Integer = CInt(row1)
            ' Row bounds are inclusive: with "A2:B4", rows 2 to 4 pass.
            If y < r0 Then Return False
            If y > r1 Then Return False
        End If

        If hasColumns Then
            Dim c0 As Integer = GetColumnNumberFromLetter(col0)
            Dim c1 As Integer = GetColumnNumberFromLetter(col1)
            ' Column bounds are inclusive as well: "A:C" with "B7" passes, since 2 lies within
            ' 1..3.
            If x < c0 Then Return False
            If x > c1 Then Return False
        End If

        Return True
    End Function
#End Region

#Region "定義"
    ''' <summary>
    ''' DifferentialFormatを返します。
    ''' DifferentialFormatは、条件付きスタイルで利用される書式を定義しています。
    ''' </summary>
    ''' <param name="differentialFormatIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDifferentialFormat(differentialFormatIndex As Integer) As DifferentialFormat
        ' Nothing when the stylesheet defines no differential formats.
        If StyleSheet.DifferentialFormats Is Nothing Then Return Nothing
        ' Position in this list is the dxf id that a conditional formatting rule's FormatId refers
        ' to.
        Dim formats As IEnumerable(Of DifferentialFormat) = StyleSheet.DifferentialFormats.Elements(Of DifferentialFormat)()
        ' Guards the index: with three formats, index 3 gives 2 < 3 and returns Nothing.
        If formats.Count - 1 < differentialFormatIndex Then Return Nothing
        Return formats.ElementAtOrDefault(differentialFormatIndex)
    End Function

    Public Function GetWorkbookProtection() As WorkbookProtection
        ' Nothing when the workbook has no protection element.
        Return Document.WorkbookPart.Workbook.WorkbookProtection
    End Function

    Public Function GetWorkbookProperties() As DocumentFormat.OpenXml.Spreadsheet.WorkbookProperties
        ' Nothing when the workbook has no workbookPr element.
        Return Document.WorkbookPart.Workbook.WorkbookProperties
    End Function

    Public Function GetCalculationProperties() As DocumentFormat.OpenXml.Spreadsheet.CalculationProperties
        ' Nothing when the workbook has no calcPr element.
        Return Document.WorkbookPart.Workbook.CalculationProperties
    End Function

    ''' <summary>
    ''' シートの保護情報を取得します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSheetProtection(ByVal sheetIndex As Integer) As SheetProtection
        Dim ws As Worksheet = Me.GetWorkSheet(sheetIndex)
        ' Nothing for unknown sheets and chart sheets.
        If ws Is Nothing Then Return Nothing
        ' The first sheetProtection child, or Nothing when the sheet is not protected.
        Return ws.GetFirstChild(Of SheetProtection)()
    End Function

#End Region

#Region "図"
    Public Function GetImageProperties(ByVal pic As DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture) As DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties
        ' Each missing level of the picture's fill, blip or extension list gives Nothing.
        If pic Is Nothing Then Return Nothing
        If pic.BlipFill Is Nothing Then Return Nothing
        If pic.BlipFill.Blip Is Nothing Then Return Nothing
        If pic.BlipFill.Blip.Elements(Of DocumentFormat.OpenXml.Drawing.BlipExtensionList).Count = 0 Then Return Nothing
        Dim bel As DocumentFormat.OpenXml.Drawing.BlipExtensionList = pic.BlipFill.Blip.Elements(Of DocumentFormat.OpenXml.Drawing.BlipExtensionList).FirstOrDefault
        ' Image properties are stored inside the blip's extension list, so a descendant search
        ' picks the first one there.
        Return bel.Descendants(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties)().FirstOrDefault
    End Function

    Public Function GetPictures(ByVal sheetIndex As Integer) As List(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture)
        Dim pics As New List(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Empty lists, not Nothing, are returned for missing parts, so callers can enumerate
        ' directly.
        If part Is Nothing Then Return pics
        If part.DrawingsPart Is Nothing Then Return pics
        If part.DrawingsPart.WorksheetDrawing Is Nothing Then Return pics

        ' A descendant search also finds pictures nested inside group shapes, and ToList fixes the
        ' result at call time.
        Return part.DrawingsPart.WorksheetDrawing.Descendants(Of DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture)().ToList
    End Function

    Public Function GetShapes(ByVal sheetIndex As Integer) As List(Of Shape)
        Dim shapes As New List(Of Shape)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' The same empty-list guards as GetPictures.
        If part Is Nothing Then Return shapes
        If part.DrawingsPart Is Nothing Then Return shapes
        If part.DrawingsPart.WorksheetDrawing Is Nothing Then Return shapes

        ' A descendant search, so shapes inside groups are included as well.
        Return part.DrawingsPart.WorksheetDrawing.Descendants(Of Shape)().ToList
    End Function

#End Region

#Region "グラフィックフレーム"
    Public Function GetGraphicFrames(ByVal sheetIndex As Integer) As List(Of GraphicFrame)
        Dim gfs As New List(Of GraphicFrame)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' The same empty-list guards as the other drawing helpers.
        If part Is Nothing Then Return gfs
        If part.DrawingsPart Is Nothing Then Return gfs
        If part.DrawingsPart.WorksheetDrawing Is Nothing Then Return gfs

        ' Graphic frames are the drawing elements that host charts and diagrams, found anywhere in
        ' the drawing tree.
        Return part.DrawingsPart.WorksheetDrawing.Descendants(Of GraphicFrame)().ToList
    End Function
#End Region

#Region "SmartArt"
    ''' <summary>
    ''' SmartArtのDiagramDataPartを返します。
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDiagramDataParts(ByVal sheetIndex As Integer) As List(Of DiagramDataPart)
        Dim parts As New List(Of DiagramDataPart)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' An empty list for a sheet without a drawing or without diagram data parts.
        If part Is Nothing Then Return parts
        If part.DrawingsPart Is Nothing Then Return parts
        If part.DrawingsPart.DiagramDataParts Is Nothing Then Return parts

        ' Diagram data parts hang off the sheet's drawings part rather than the worksheet part
        ' itself.
        Return part.DrawingsPart.DiagramDataParts.ToList
    End Function


#End Region

#Region "VmlDrawingPart"
    Public Function GetVmlDrawingParts(ByVal sheetIndex As Integer) As List(Of VmlDrawingPart)
        Dim parts As New List(Of VmlDrawingPart)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' An empty list for an unresolved sheet.
        If part Is Nothing Then Return parts
        If part.VmlDrawingParts Is Nothing Then Return parts

        ' Only VML parts attached directly to the worksheet part are listed.
        Return part.VmlDrawingParts.ToList
    End Function

    ''' <summary>
    ''' VmlDrawingPartにあるVmlShapeを返します(コメントは無視する)
    ''' </summary>
    ''' <param name="sheetIndex">シートインデックス</param>
    ''' <param name="vmlDrawingPartsIndex">VMLはシート上に複数存在する可能性がある</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVmlShape(sheetIndex As Integer, Optional vmlDrawingPartsIndex As Integer = 0) As DocumentFormat.OpenXml.Vml.Shape
        Dim parts As List(Of VmlDrawingPart) = Me.GetVmlDrawingParts(sheetIndex)
        ' Nothing when the sheet has no VML parts.
        If parts Is Nothing OrElse parts.Count = 0 Then Return Nothing
        ' An index outside 0..Count-1 gives Nothing instead of an exception.
        If vmlDrawingPartsIndex < 0 OrElse vmlDrawingPartsIndex > parts.Count - 1 Then Return Nothing

        ' The VML part is parsed as raw XML and the first element named "v:shape" is returned,
        ' matched by qualified name.
        Return Me.GetElementsByTagName(Of DocumentFormat.OpenXml.Vml.Shape)(parts.Item(vmlDrawingPartsIndex), "v:shape").FirstOrDefault
    End Function

#End Region

#Region "1.4.8.2. Sparklines"

    Public Function GetX14SparkLineGroup(ByVal sheetIndex As Integer) As DocumentFormat.OpenXml.Office2010.Excel.SparklineGroup
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Nothing for an unresolved sheet.
        If part Is Nothing Then Return Nothing
        ' Sparkline groups live only in the worksheet's extension list.
        Dim wee As WorksheetExtensionList = part.Worksheet.Elements(Of WorksheetExtensionList)().FirstOrDefault
        If wee Is Nothing Then Return Nothing

        ' Only the first sparkline group is returned, even when the sheet holds several.
        Return wee.Descendants(Of DocumentFormat.OpenXml.Office2010.Excel.SparklineGroup).FirstOrDefault
    End Function

#End Region

#Region "コメント"
    ''' <summary>
    ''' すべてのコメント一覧を返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAllComments(ByVal sheetIndex As Integer) As IEnumerable(Of Comment)
        Dim commentList As New List(Of Comment)
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        ' Comments live in a separate part linked from the worksheet part.
        Dim cp As WorksheetCommentsPart = part.WorksheetCommentsPart
        ' An empty list when there is no comments part, no root, or no comment list.
        If cp Is Nothing Then Return commentList
        Dim cmnts As Comments = cp.Comments
        If cmnts Is Nothing Then Return commentList
        If cmnts.CommentList Is Nothing Then Return commentList
        ' The comments are copied into a new list in stored order.
        commentList.AddRange(cmnts.CommentList.Elements(Of Comment))
        Return commentList
    End Function

    ''' <summary>
    ''' Commentを返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="col"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetComment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer) As Comment
        ' The column number becomes letters, so column 2 with row 3 is looked up as "B3".
        Return GetComment(sheetIndex, row, GetColumnLetterFromNumber(col))
    End Function

    ''' <summary>
    ''' Commentを返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="row"></param>
    ''' <param name="columnLetter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetComment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Comment
        ' A linear scan over all the sheet's comments; the first exact match wins.
        For Each c As Comment In Me.GetAllComments(sheetIndex)
            If c.Reference Is Nothing Then Continue For
            ' The reference is compared with ordinal Equals, so the letter must have the stored
            ' upper case: "b" with row 3 does not match "B3".
            If c.Reference.Value.Equals(columnLetter & row.ToString) Then
                Return c
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Authorを返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <param name="comment"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetAuthorOfComment(ByVal sheetIndex As Integer, ByVal comment As Comment) As Author
        ' Nothing when the comment has no author id.
        If comment.AuthorId Is Nothing Then Return Nothing
        Dim part As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        Dim cp As WorksheetCommentsPart = part.WorksheetCommentsPart
        ' Nothing when the sheet has no comments part.
        If cp Is Nothing Then Return Nothing
        Dim cmnts As Comments = cp.Comments
        If cmnts Is Nothing Then Return Nothing
        If cmnts.Authors Is Nothing Then Return Nothing
        ' Guards the author index: with two authors, id 2 gives 1 < 2 and returns Nothing.
        If cmnts.Authors.Count - 1 < comment.AuthorId.Value Then Return Nothing
        ' The author id is the zero-based position of the author among the authors element's
        ' children.
        Return cmnts.Authors.ElementAtOrDefault(CInt(comment.AuthorId.Value))
    End Function

#End Region 'コメント

#Region "スライサー"
    ''' <summary>
    ''' Slicer一覧を返します
    ''' </summary>
    ''' <param name="sheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSlicers(ByVal sheetIndex As Integer) As IEnumerable(Of Slicer)
        Dim slicerList As New List(Of Slicer)
        ' Only the first slicers part of the sheet is read, as decided by GetSlicersPart.
        Dim slp As SlicersPart = Me.GetSlicersPart(sheetIndex)
        If slp Is Nothing Then Return slicerList
        ' An empty list when that part has no root element.
        If slp.Slicers Is Nothing Then Return slicerList
        slicerList.AddRange(slp.Slicers.Elements(Of Slicer))
        Return slicerList
    End Function

    ''' <summary>
    ''' SlicerCacheDefinitionを返します
    ''' </summary>
    ''' <param name="slicer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSlicerCacheDefinition(ByVal slicer As Slicer) As SlicerCacheDefinition
        ' Nothing for a missing slicer or a slicer without a cache name.
        If slicer Is Nothing Then Return Nothing
        If slicer.Cache Is Nothing Then Return Nothing
        Dim cacheName As String = slicer.Cache.Value
        ' Caches are workbook-level, so every slicer cache part is searched for a definition with
        ' the same name.
        Dim cacheParts As IEnumerable(Of SlicerCachePart) = Me.GetSlicerCacheParts
        If cacheParts Is Nothing Then Return Nothing
        For Each scp As SlicerCachePart In cacheParts
            Dim scd As SlicerCacheDefinition = scp.SlicerCacheDefinition
            If scd Is Nothing Then Continue For
            If scd.Name Is Nothing Then Continue For
            ' The names must match exactly; the first matching definition is returned.
            If cacheName.Equals(scd.Name.Value) Then Return scd
        Next
        Return Nothing
    End Function
#End Region

#Region "罫線"
    ''' <summary>
    ''' Borderを返します。
    ''' </summary>
    ''' <param name="xf"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBorder(ByVal xf As CellFormat) As Border
        If xf Is Nothing Then Return Nothing
        ' Nothing when the format carries no border id.
        If xf.BorderId Is Nothing Then Return Nothing
        Return Me.GetBorder(xf.BorderId.Value)
    End Function

    ''' <summary>
    ''' Borderを返します。
    ''' </summary>
    ''' <param name="borderId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetBorder(ByVal borderId As UInt32Value) As Border
        ' A border id attribute object without a value gives Nothing.
        If Not borderId.HasValue Then Return Nothing
        If StyleSheet.Borders Is Nothing Then Return Nothing
        ' The id is a zero-based position in the borders list; ElementAt raises
        ' ArgumentOutOfRangeException for an id past the end.
        Return StyleSheet.Borders.Descendants(Of Border).ElementAt(CInt(borderId.Value))
    End Function
#End Region

#Region "スタイルシート"
    ''' <summary>
    ''' スタイルシートを返します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStyleSheet() As DocumentFormat.OpenXml.Spreadsheet.Stylesheet
        ' Exposes the protected StyleSheet property to outside callers without copying it.
        Return StyleSheet
    End Function
#End Region

#Region "汎用メソッド"
    ''' <summary>
    ''' 特定のタグを読み込みます(OpenXmlおいて強く型付けされている object は、XmlDocumentを利用することができない)
    ''' EX:vmlElement.GetElementsByTagName(Of Shape)("v:shape")
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="tagName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetElementsByTagName(Of T)(ByVal part As OpenXmlPart, ByVal tagName As String) As List(Of T)
        ' Both arguments are required; either missing raises ArgumentNullException.
        If part Is Nothing Then Throw New ArgumentNullException
        If String.IsNullOrEmpty(tagName) Then Throw New ArgumentNullException

        Dim xd As New XmlDocument
        ' No resolver is set, so no external resources are fetched while the part is parsed.
        xd.XmlResolver = Nothing
        xd.Load(part.GetStream)
        Dim result As New List(Of T)

        ' Matching is by qualified name, so the prefix in tagName must be the one used in the
        ' part's XML.
        Dim xnl As XmlNodeList = xd.GetElementsByTagName(tagName)
        ' Looks up T's constructor that takes a single String, the outer XML overload found on the
        ' strongly typed element classes.
        Dim constractor As ConstructorInfo = GetType(T).GetConstructor(New List(Of Type)(New Type() {GetType(String)}).ToArray)
        For i As Integer = 0 To xnl.Count - 1
            Dim xn As XmlNode = xnl(i)
            ' Each match becomes a new element built from the node's markup, so the results are
            ' not attached to the part's own element tree.
            result.Add(CType(constractor.Invoke(New List(Of Object)(New Object() {xn.OuterXml}).ToArray), T))
        Next
        Return result
    End Function
#End Region

End Class
