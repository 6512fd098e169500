' Compares a submitted workbook (the Work side) against an answer workbook, one cell or one table
' setting at a time, and returns a Boolean verdict. Each file is held in two views. The OpenXml
' SpreadsheetDocument view (WorkDocument, AnswerDocument) is used to look up sheets by name, read
' row Hidden flags, and inspect autoFilter and table elements. The ClosedXML XLWorkbook view
' (WorkOfficeDocument, AnswerOfficeDocument) is used to read cell text, cached values and
' formulas. The many IsSameString overloads turn column letters into numbers and sheet names into
' indexes, then pass the work down to a per-cell comparison. Both views of both files must be open
' before any comparison runs.
Imports System.IO
Imports DocumentFormat.OpenXml.Spreadsheet
Imports ClosedXML.Excel

''' <summary>
''' OpenXmlDocument形式向けの Excel モジュール採点基幹クラス。
''' </summary>
Partial Public MustInherit Class AbstractSpreadsheetVerifier
	Inherits AbstractVerifier
	''' <summary>
	''' シートインデックスの種類。値はインデックスに足して ClosedXML のワークシート番号（1 から）にするためのずれです。
	''' </summary>
	Public Enum SheetIndexType
		''' <summary>ClosedXML のワークシート番号（1 から）</summary>
		OfficeDocument = 0
		''' <summary>OpenXmlDocument のシートインデックス（0 から）</summary>
		Document = 1
	End Enum

	''' <summary>
	''' Overrides for Spreadsheet Document
	''' </summary>
	''' <param name="file"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function OpenOpenXmlDocument(file As FileInfo) As OpenXmlDocument
		' Wraps the file as the spreadsheet kind of OpenXmlDocument, so that WorkDocument and
		' AnswerDocument can later cast the shared backing fields to SpreadsheetDocument.
		Return New SpreadsheetDocument(file)
	End Function

	''' <summary>
	''' OLEサーバーに対応した形式のドキュメントを開きます。
	''' </summary>
	''' <param name="file"></param>
	''' <returns>開いたドキュメントを返します。</returns>
	''' <remarks></remarks>
	Protected Overrides Function OpenOfficeDocument(file As FileInfo) As XLWorkbook
		' A missing file gives Nothing rather than an exception.
		If file Is Nothing Then
			Return Nothing
		End If
		' List.Contains uses case-sensitive ordinal matching, so ".XLSX" or ".xls" gives Nothing,
		' not a workbook.
		If Not SpreadsheetExtensions.Contains(file.Extension) Then
			Return Nothing
		End If

		' ClosedXML opens the workbook by its full path; the result is what WorkOfficeDocument or
		' AnswerOfficeDocument later return.
		Return New XLWorkbook(file.FullName)
	End Function

	''' <summary>
	''' Built on first read and then shared by every instance of every subclass.
	''' </summary>
	Private Shared ReadOnly Property SpreadsheetExtensions As List(Of String)
		Get
			If _SpreadsheetExtensions Is Nothing Then
				_SpreadsheetExtensions = New List(Of String)
				_SpreadsheetExtensions.Add(".xlsx")
				_SpreadsheetExtensions.Add(".xlsm")
				_SpreadsheetExtensions.Add(".xltm")
			End If
			Return _SpreadsheetExtensions
		End Get
	End Property
	''' <summary>
	''' Stays Nothing until SpreadsheetExtensions is first read.
	''' </summary>
	Private Shared _SpreadsheetExtensions As List(Of String)
	''' <summary>
	''' 入力ファイルの OpenXmlDocument形式
	''' 採点終了時に作業用のファイルは削除されます
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected ReadOnly Property WorkDocument As SpreadsheetDocument
		Get
			' The cast succeeds when the field was filled by OpenOpenXmlDocument above; any other
			' OpenXmlDocument subtype throws InvalidCastException, and Nothing passes through as
			' Nothing.
			Return CType(_workDocument, SpreadsheetDocument)
		End Get
	End Property

	''' <summary>
	''' 入力ファイルのドキュメント(OLEサーバー対応)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected ReadOnly Property WorkOfficeDocument As XLWorkbook
		Get
			' The ClosedXML view of the submitted file, which every cell-text, cached-value and
			' formula comparison below reads from.
			Return _workOfficeDocument
		End Get
	End Property
	''' <summary>
	''' 入力ファイルのドキュメント(OLEサーバー対応)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected ReadOnly Property WorkSubDocuments As Dictionary(Of FileInfo, OpenXmlDocument)
		Get
			' FileInfo does not override Equals, so a lookup only succeeds with the same FileInfo
			' instance that was used as the key.
			Return _workSubDocuments
		End Get
	End Property
	''' <summary>
	''' 入力ファイルのドキュメント(OLEサーバー対応)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected ReadOnly Property WorkSubOfficeDocument As Dictionary(Of FileInfo, XLWorkbook)
		Get
			' Keyed by FileInfo instance in the same way as WorkSubDocuments.
			Return _workSubOfficeDocuments
		End Get
	End Property

	''' <summary>
	''' 解答ファイルの OpenXmlDocument形式
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected ReadOnly Property AnswerDocument As SpreadsheetDocument
		Get
			' Same cast rule as WorkDocument, applied to the answer file's backing field.
			Return CType(_answerDocument, SpreadsheetDocument)
		End Get
	End Property
	''' <summary>
	''' AnswerOfficeDocument有りで採点している場合、AnswerOfficeDocument
	''' AnswerDocumentForPracticeを開いた後に呼んでください。
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Shadows ReadOnly Property AnswerDocumentForPractice As SpreadsheetDocument
		Get
			' Shadows only hides the base member, so code holding a base-typed reference still
			' reaches the uncast base property.
			Return CType(MyBase.AnswerDocumentForPractice, SpreadsheetDocument)
		End Get
	End Property

	''' <summary>
	''' The cast throws unless the base manager is actually an Excel16Manager.
	''' </summary>
	Protected Shadows ReadOnly Property WorkOfficeManager As Excel16Manager
		Get
			Return CType(MyBase.WorkOfficeManager, Excel16Manager)
		End Get
	End Property


	''' <summary>
	''' 作成された解答ファイルのドキュメント
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected ReadOnly Property AnswerOfficeDocument As XLWorkbook
		Get
			' The ClosedXML view of the answer file, read in parallel with WorkOfficeDocument by
			' every comparison.
			Return _answerOfficeDocument
		End Get
	End Property

#Region "文字列採点関連"
	''' <summary>
	''' Sheet名で行列指定で指されるセルの文字列が、構想版と作成版で同じかを検証します。
	''' </summary>
	''' <param name="sheetName">比較するシート名</param>
	''' <param name="row"></param>
	''' <param name="column"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal sheetName As String, ByVal row As Integer, ByVal column As Integer) As Boolean
		' The sheet name is resolved separately in each file, so the same name may sit at
		' different positions in the two workbooks; -1 means the name was not found.
		Dim index As Integer = WorkDocument.GetSheetIndex(sheetName)
		Dim answerIndex As Integer = AnswerDocument.GetSheetIndex(sheetName)
		If index = -1 OrElse answerIndex = -1 Then
			Return False
		End If

		' These are zero-based OpenXml indexes, so Document is passed to add 1; for example, sheet
		' index 0 becomes ClosedXML worksheet 1.
		Return IsSameString(index, answerIndex, row, column, SheetIndexType.Document)
	End Function

	''' <summary>
	''' シート名、行、列文字指定で指されるセルの文字列が構想版と作成版で同じかを検証します
	''' </summary>
	''' <param name="sheetName">比較するシート名</param>
	''' <param name="row"></param>
	''' <param name="columnLetter"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal sheetName As String, ByVal row As Integer, ByVal columnLetter As String) As Boolean
		' The letter is converted once, and the result goes to the name-based overload above.
		Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
		Return IsSameString(sheetName, row, column)
	End Function

	''' <summary>
	''' シートインデックス、行列指定（範囲指定）で指されるセルの文字列が構想版と作成版で同じかを検証します。
	''' 正規表現パターンでマッチング検証は行わずに文字列完全一致で比較します。
	''' </summary>
	''' <param name="sheetIndex">比較する SheetIndex</param>
	''' <param name="row0"></param>
	''' <param name="columnLetter0"></param>
	''' <param name="row1"></param>
	''' <param name="columnLetter1"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal sheetIndex As Integer, ByVal row0 As Integer, ByVal columnLetter0 As String, ByVal row1 As Integer, ByVal columnLetter1 As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' Walks the range row by row, using the same sheet index for both workbooks. For rows 2 to
		' 3 and columns B to C it checks B2, C2, B3, C3 and stops at the first mismatch.
		For i As Integer = row0 To row1
			Dim column0 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0)
			Dim column1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)
			For c As Integer = column0 To column1
				If Not IsSameString(sheetIndex, i, c, sheetIndexType) Then
					Return False
				End If
			Next
		Next

		' Also reached when row0 is greater than row1, or the first column is past the last,
		' because then no cell is compared.
		Return True
	End Function

	''' <summary>
	''' シートインデックス、行列指定（範囲指定）で指されるセルの文字列が構想版と作成版で同じかを検証します。
	''' 正規表現パターンでマッチング検証は行わずに文字列完全一致で比較します。
	''' </summary>
	''' <param name="workSheetIndex">作成した文書の SheetIndex</param>
	''' <param name="row0"></param>
	''' <param name="columnLetter0"></param>
	''' <param name="row1"></param>
	''' <param name="columnLetter1"></param>
	''' <param name="answerSheetIndex">解答ファイルの SheetIndex</param>
	''' <param name="answerRow">解答ファイルのRow(行)</param>
	''' <param name="answerColumnLetter">解答ファイルのColumnLetter(列)</param>
	''' <param name="sheetIndexType"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal workSheetIndex As Integer, ByVal row0 As Integer, ByVal columnLetter0 As String, ByVal row1 As Integer, ByVal columnLetter1 As String, ByVal answerSheetIndex As Integer, ByVal answerRow As Integer, ByVal answerColumnLetter As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' The work range is laid onto an answer block of the same shape that starts at answerRow
		' and answerColumnLetter. For example, work B2:C3 against answer start E10 pairs B2 with
		' E10, C2 with F10, B3 with E11 and C3 with F11.
		Dim answerRowIndex As Integer = answerRow 'Ans行項目番号 初期値設定
		Dim answerColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(answerColumnLetter)
		For i As Integer = row0 To row1
			' Resets the answer column to its start column on each row, so the offset between work
			' and answer columns stays fixed.
			answerColumn = SpreadsheetDocument.GetColumnNumberFromLetter(answerColumnLetter)
			Dim column0 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0)
			Dim column1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)
			For c As Integer = column0 To column1
				' RichText.Text gives the cell's text. Equals then compares it ordinally and
				' case-sensitively, so "abc" and "ABC" differ.
				Dim workDocumentValue As String = WorkOfficeDocument.Worksheet(workSheetIndex + sheetIndexType).Cell(i, c).RichText.Text
				Dim answerDocumentValue As String = AnswerOfficeDocument.Worksheet(answerSheetIndex + sheetIndexType).Cell(answerRowIndex, answerColumn).RichText.Text

				If Not workDocumentValue.Equals(answerDocumentValue) Then
					Return False
				End If
				' Moves the answer column in step with c.
				answerColumn += 1

			Next
			' Moves the answer row in step with i after each row of columns.
			answerRowIndex += 1 'Ans行項目番号インクリメント
		Next

		Return True
	End Function

	''' <summary>
	''' シートインデックス、行、列番号指定で指されるセルの文字列が構想版と作成版で同じかを検証します
	''' </summary>
	''' <param name="sheetIndex">比較するシートインデックス</param>
	''' <param name="row"></param>
	''' <param name="column"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' Passes the one index for both files, so this form assumes the sheet sits at the same
		' position in both workbooks.
		Return IsSameString(sheetIndex, sheetIndex, row, column, sheetIndexType)
	End Function
	''' <summary>
	''' シートインデックス、行、列文字指定で指されるセルの文字列が構想版と作成版で同じかを検証します
	''' </summary>
	''' <param name="sheetIndex">比較するシートインデックス</param>
	''' <param name="row"></param>
	''' <param name="columnLetter">列文字列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
		Return IsSameString(sheetIndex, row, column, sheetIndexType)
	End Function

	''' <summary>
	''' 作成ファイルと解答ファイルのシートインデックス、行、列番号指定で指されるセルの文字列が構想版と作成版で同じかを検証します
	''' </summary>
	''' <param name="workSheetIndex">作成ファイルのシートインデックス</param>
	''' <param name="answerSheetIndex">解答ファイルのシートインデックス</param>
	''' <param name="row"></param>
	''' <param name="column"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' -1 is the not-found value returned by GetSheetIndex, so a missing sheet on either side
		' counts as a mismatch.
		If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		' Adding sheetIndexType turns the index into ClosedXML's one-based worksheet number: with
		' Document, index 2 reads worksheet 3; with OfficeDocument, index 2 reads worksheet 2.
		Dim workDocumentValue As String = WorkOfficeDocument.Worksheet(workSheetIndex + sheetIndexType).Cell(row, column).RichText.Text
		Dim answerDocumentValue As String = AnswerOfficeDocument.Worksheet(answerSheetIndex + sheetIndexType).Cell(row, column).RichText.Text

		' An exact, case-sensitive text match; no pattern matching or trimming is applied.
		Return workDocumentValue.Equals(answerDocumentValue)
	End Function

	''' <summary>
	''' 作成ファイルと解答ファイルのシートインデックス、行、列文字指定で指されるセルの文字列が構想版と作成版で同じかを検証します
	''' </summary>
	''' <param name="workSheetIndex">作成ファイルのシートインデックス</param>
	''' <param name="answerSheetIndex">解答ファイルのシートインデックス</param>
	''' <param name="row"></param>
	''' <param name="columnLetter">列文字列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' Converts the letter once, then defers to the numeric overload, which applies the -1
		' check.
		Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
		Return IsSameString(workSheetIndex, answerSheetIndex, row, column, sheetIndexType)
	End Function


	''' <summary>
	''' シートインデックス、行列番号指定（開始行と開始列から終了行と終了列が指定された範囲）
	''' で指されるセルの文字列が構想版と作成版で同じかを検証します
	''' </summary>
	''' <param name="workSheetIndex">作成ファイルのシートインデックス</param>
	''' <param name="answerSheetIndex">解答ファイルのシートインデックス</param>
	''' <param name="row0">開始行</param>
	''' <param name="columnLetter0">開始列</param>
	''' <param name="row1">終了行</param>
	''' <param name="columnLetter1">終了列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameString(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal row0 As Integer, ByVal columnLetter0 As String, ByVal row1 As Integer, ByVal columnLetter1 As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' Same row-major walk as the single-index range form, but the work and answer sheets may
		' be at different positions.
		For i As Integer = row0 To row1
			Dim column0 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0)
			Dim column1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)
			For c As Integer = column0 To column1
				If Not IsSameString(workSheetIndex, answerSheetIndex, i, c, sheetIndexType) Then
					Return False
				End If
			Next
		Next

		Return True
	End Function

	''' <summary>
	''' シートインデックス、行列番号指定（開始行と開始列から終了行と終了列が指定された範囲）
	''' で指されるセルの文字列が構想版と作成版で同じかを、非表示の行を除いて検証します
	''' </summary>
	''' <param name="workSheetIndex">作成ファイルのシートインデックス</param>
	''' <param name="answerSheetIndex">解答ファイルのシートインデックス</param>
	''' <param name="row0">開始行</param>
	''' <param name="columnLetter0">開始列</param>
	''' <param name="row1">終了行</param>
	''' <param name="columnLetter1">終了列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameStringWithoutHidden(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal row0 As Integer, ByVal columnLetter0 As String, ByVal row1 As Integer, ByVal columnLetter1 As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		'' 表示されている行の番号を記録しておく
		Dim workVisibleRows As New List(Of Integer)
		' Rows are first filtered to the visible ones in each file, so a row hidden in only one
		' file does not shift the comparison.
		Dim answerVisibleRows As New List(Of Integer)
		For i As Integer = row0 To row1
			' GetRow takes the index without the sheetIndexType adjustment, while the ClosedXML
			' reads below add it. With the default Document, both views therefore point at the
			' same sheet.
			Dim workRow As Row = WorkDocument.GetRow(workSheetIndex, i)
			Dim answerRow As Row = AnswerDocument.GetRow(answerSheetIndex, i)

			' A row with no stored Row element is Nothing and is not recorded, so rows missing
			' from the file are skipped just like hidden ones.
			If workRow IsNot Nothing Then
				' A row with no Hidden attribute counts as visible.
				If (workRow.Hidden Is Nothing) OrElse (workRow.Hidden.Value = False) Then
					workVisibleRows.Add(i)
				End If
			End If
			If answerRow IsNot Nothing Then
				If (answerRow.Hidden Is Nothing) OrElse (answerRow.Hidden.Value = False) Then
					answerVisibleRows.Add(i)
				End If
			End If
		Next
		'' 非表示の行を除いて行数が異なる場合、一致しないと判断
		If answerVisibleRows.Count <> workVisibleRows.Count Then
			Return False
		End If
		' Visible rows are paired by their order in the lists, not by row number, so the two row
		' numbers in a pair may differ.
		For i As Integer = 0 To workVisibleRows.Count - 1
			Dim workRowIndex As Integer = workVisibleRows(i)
			Dim answerRowIndex As Integer = answerVisibleRows(i)
			Dim column0 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0)
			Dim column1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)
			For c As Integer = column0 To column1
				' Columns are not filtered for visibility; only rows are matched by order.
				Dim workDocumentValue As String = WorkOfficeDocument.Worksheet(workSheetIndex + sheetIndexType).Cell(workRowIndex, c).RichText.Text
				Dim answerDocumentValue As String = AnswerOfficeDocument.Worksheet(answerSheetIndex + sheetIndexType).Cell(answerRowIndex, c).RichText.Text

				If Not workDocumentValue.Equals(answerDocumentValue) Then
					Return False
				End If
			Next
		Next
		Return True
	End Function

#Region "値採点"
	''' <summary>
	''' Worksheetのインデックスと行列番号を指定し、値の採点結果を検証します。
	''' </summary>
	''' <param name="workSheetIndex"></param>
	''' <param name="answerSheetIndex"></param>
	''' <param name="row">行番号</param>
	''' <param name="column">列番号</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameValueCached(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' Same -1 not-found rule as the text comparisons.
		If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		' CachedValue is the value stored from the last calculation; nothing is recalculated. The
		' value is held as a String for comparison.
		Dim workDocumentValue As String = WorkOfficeDocument.Worksheet(workSheetIndex + sheetIndexType).Cell(row, column).CachedValue
		Dim answerDocumentValue As String = AnswerOfficeDocument.Worksheet(answerSheetIndex + sheetIndexType).Cell(row, column).CachedValue

		' Nothing and "" are treated as the same empty value, so a blank cell matches a cell whose
		' cached result is an empty string.
		If String.IsNullOrEmpty(workDocumentValue) AndAlso String.IsNullOrEmpty(answerDocumentValue) Then
			Return True
		End If
		' The shared String.Equals accepts Nothing on either side without throwing.
		Return String.Equals(workDocumentValue, answerDocumentValue)
	End Function

#End Region

#Region "数式採点"
	''' <summary>
	''' 構想と作成が同じ範囲を数式に利用しているか検証します
	''' </summary>
	''' <param name="worksheetIndex"></param>
	''' <param name="row"></param>
	''' <param name="column"></param>
	''' <param name="answerSheetIndex"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameFormulaReference(ByVal worksheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, ByVal answerSheetIndex As Integer) As Boolean
		' Both indexes are zero-based here: 1 is always added below, and there is no
		' sheetIndexType parameter.
		If worksheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		Dim workDocuemtnValue As IXLRangeAddress = WorkOfficeDocument.Worksheet(worksheetIndex + 1).Cell(row, column).FormulaReference
		Dim answerDocumentValue As IXLRangeAddress = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Cell(row, column).FormulaReference
		' A cell that is not part of a formula range on either side counts as a mismatch.
		If workDocuemtnValue Is Nothing OrElse answerDocumentValue Is Nothing Then
			Return False
		End If

		' The two range addresses are compared by their ToString text.
		Return String.Equals(CObj(workDocuemtnValue).ToString(), CObj(answerDocumentValue).ToString())
	End Function

	''' <summary>
	''' 構想と作成が同じ数式を入力しているか検証します。
	''' </summary>
	''' <param name="documentSheetIndex"></param>
	''' <param name="row"></param>
	''' <param name="column"></param>
	''' <param name="expectedFormulaA1List">作成者が入力したが比較に用いる構想の文字列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameFormulaA1(ByVal documentSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer,
							Optional ByVal expectedFormulaA1List As List(Of String) = Nothing, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
		' With Document the zero-based index is moved to ClosedXML's one-based number; with
		' OfficeDocument it is used as given. The same idx is then read in both workbooks.
		Dim idx As Integer = documentSheetIndex
		If sheetIndexType = SheetIndexType.Document Then
			idx += 1
		End If
		' Only U+0020 spaces are removed, so "SUM( A1 )" and "SUM(A1)" match, while tabs or line
		' breaks still count.
		Dim workDocuemtnValue As String = WorkOfficeDocument.Worksheet(idx).Cell(row, column).FormulaA1.Replace(Space(1), String.Empty)
		Dim answerDocumentValue As String = AnswerOfficeDocument.Worksheet(idx).Cell(row, column).FormulaA1.Replace(Space(1), String.Empty)

		If workDocuemtnValue Is Nothing OrElse answerDocumentValue Is Nothing Then
			Return False
		End If

		' With no alternatives supplied, only an exact match with the answer's formula passes.
		If expectedFormulaA1List Is Nothing Then
			Return workDocuemtnValue.Equals(answerDocumentValue)
		End If

		' The submitted formula passes if it equals the answer's formula or appears in the list.
		' List entries must be written without spaces, because the work formula had its spaces
		' removed before this check.
		Return workDocuemtnValue.Equals(answerDocumentValue) OrElse expectedFormulaA1List.Contains(workDocuemtnValue)

	End Function

	''' <summary>
	''' 構想と作成が同じ数式を入力しているか検証します。
	''' </summary>
	''' <param name="workSheetIndex"></param>
	''' <param name="row"></param>
	''' <param name="column"></param>
	''' <param name="answerSheetIndex"></param>
	''' <param name="expectedFormulaA1List">作成者が入力したが比較に用いる構想の文字列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameFormulaA1(ByVal workSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, ByVal answerSheetIndex As Integer,
							Optional expectedFormulaA1List As List(Of String) = Nothing) As Boolean
		' Same -1 not-found rule; the indexes are zero-based because 1 is added below.
		If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
			Return False
		End If

		' Removing spaces lets formulas that differ only in spacing compare equal.
		Dim workDocuemtnValue As String = WorkOfficeDocument.Worksheet(workSheetIndex + 1).Cell(row, column).FormulaA1.Replace(Space(1), String.Empty)
		Dim answerDocumentValue As String = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Cell(row, column).FormulaA1.Replace(Space(1), String.Empty)

		If workDocuemtnValue Is Nothing OrElse answerDocumentValue Is Nothing Then
			Return False
		End If

		If expectedFormulaA1List Is Nothing Then
			Return workDocuemtnValue.Equals(answerDocumentValue)
		End If

		Return workDocuemtnValue.Equals(answerDocumentValue) OrElse expectedFormulaA1List.Contains(workDocuemtnValue)

	End Function
	''' <summary>
	''' 構想と作成が同じ数式を入力しているか検証します。
	''' </summary>
	''' <param name="workSheetIndex"></param>
	''' <param name="row"></param>
	''' <param name="columnLetter"></param>
	''' <param name="answerSheetIndex"></param>
	''' <param name="expectedFormulaA1List">作成者が入力したが比較に用いる構想の文字列</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameFormulaA1(ByVal workSheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer,
							Optional expectedFormulaA1List As List(Of String) = Nothing) As Boolean
		' Converts the column letter, then uses the overload that has separate work and answer
		' sheet indexes.
		Return IsSameFormulaA1(workSheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex, expectedFormulaA1List)
	End Function
#End Region


#Region "テーブル設定採点"
	''' <summary>
	''' テーブルの参照範囲が同じかを検証します。
	''' </summary>
	''' <param name="workTable"></param>
	''' <param name="answerTable"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameTableReference(ByVal workTable As Table, ByVal answerTable As Table) As Boolean
		' A table missing on either side counts as a mismatch, even when both are missing.
		If workTable Is Nothing OrElse answerTable Is Nothing Then
			Return False
		End If

		' Compares the tables' cell-range reference attributes through the shared simple-type
		' comparison.
		Return Me.IsSameVal_OpenXmlSimpleType(workTable.Reference, answerTable.Reference, Nothing)
	End Function

	''' <summary>
	''' テーブルで設定されたAutoFilterの情報が同じかを返します。
	''' </summary>
	''' <param name="workSheetIndex"></param>
	''' <param name="answerSheetIndex"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameAutoFilter(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
		Dim workWorksheet As Worksheet = WorkDocument.GetWorkSheet(workSheetIndex)
		Dim answerWorkSheet As Worksheet = AnswerDocument.GetWorkSheet(answerSheetIndex)

		' A sheet missing from both files counts as a match; missing from one only counts as a
		' mismatch.
		If workWorksheet Is Nothing AndAlso answerWorkSheet Is Nothing Then
			Return True
		End If

		If workWorksheet Is Nothing OrElse answerWorkSheet Is Nothing Then
			Return False
		End If

		' Only the first autoFilter element directly under each worksheet element is examined.
		Dim workAutoFilter As AutoFilter = workWorksheet.Elements(Of AutoFilter).FirstOrDefault()
		Dim answerAutoFilter As AutoFilter = answerWorkSheet.Elements(Of AutoFilter).FirstOrDefault()

		If workAutoFilter Is Nothing AndAlso answerAutoFilter Is Nothing Then
			Return True
		End If
		If workAutoFilter Is Nothing OrElse answerAutoFilter Is Nothing Then
			Return False
		End If

		Dim workFilterColumns = workAutoFilter.Elements(Of FilterColumn)()
		Dim answerFilterColumns = answerAutoFilter.Elements(Of FilterColumn)()

		' A different number of filtered columns ends the check before any column is paired.
		If workFilterColumns.Count() <> answerFilterColumns.Count Then
			Return False
		End If

		' Columns are paired by ColumnId, not by position, so filter columns stored in a different
		' order still match.
		For Each workFilterColumn In workFilterColumns
			Dim answerFilterColumn As FilterColumn = answerFilterColumns.Where(Function(item) item.ColumnId = workFilterColumn.ColumnId).FirstOrDefault()
			If answerFilterColumn Is Nothing Then
				Return False
			End If

			' A column with no Filters element on both sides passes without further checks.
			Dim workFilters As Filters = workFilterColumn.Filters
			Dim answerFilters As Filters = answerFilterColumn.Filters
			If workFilters Is Nothing AndAlso answerFilters Is Nothing Then
				Continue For
			End If

			If workFilters Is Nothing OrElse answerFilters Is Nothing Then
				Return False
			End If

			' Filters is counted over its child elements, so the number of value and date-group
			' entries must agree. Beyond this count, individual value entries are not compared.
			If Not workFilters.Count() = answerFilters.Count() Then
				Return False
			End If
			' Only the first DateGroupItem in each column is compared; further date groups are
			' covered only by the count above.
			Dim workDateGroupItem As DateGroupItem = workFilters.Elements(Of DateGroupItem).FirstOrDefault()
			Dim answerDateGroupItem As DateGroupItem = answerFilters.Elements(Of DateGroupItem).FirstOrDefault()

			If workDateGroupItem Is Nothing AndAlso answerDateGroupItem Is Nothing Then
				Continue For
			End If
			If workDateGroupItem Is Nothing OrElse answerDateGroupItem Is Nothing Then
				Return False
			End If

			' Grouping level, year, month and day must all agree, and the first difference ends
			' the check.
			If Not Me.IsSameVal_OpenXmlSimpleType(workDateGroupItem.DateTimeGrouping, answerDateGroupItem.DateTimeGrouping, Nothing) Then
				Return False
			End If
			If Not Me.IsSameVal_OpenXmlSimpleType(workDateGroupItem.Year, answerDateGroupItem.Year, Nothing) Then
				Return False
			End If
			If Not Me.IsSameVal_OpenXmlSimpleType(workDateGroupItem.Month, answerDateGroupItem.Month, Nothing) Then
				Return False
			End If
			If Not Me.IsSameVal_OpenXmlSimpleType(workDateGroupItem.Day, answerDateGroupItem.Day, Nothing) Then
				Return False
			End If
		Next

		Return True
	End Function

	''' <summary>
	''' テーブルのスタイルに関する設定が同じかを検証します。
	''' </summary>
	''' <param name="workTable"></param>
	''' <param name="answerTable"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Function IsSameTableStyle(ByVal workTable As Table, ByVal answerTable As Table) As Boolean
		' A missing submitted table counts as a mismatch.
		If workTable Is Nothing Then
			Return False
		End If

		Dim workTableStyleInfo As TableStyleInfo = workTable.TableStyleInfo
		Dim answerTableStyleInfo As TableStyleInfo = answerTable.TableStyleInfo

		If workTableStyleInfo Is Nothing AndAlso answerTableStyleInfo Is Nothing Then
			Return True
		End If
		If workTableStyleInfo Is Nothing OrElse answerTableStyleInfo Is Nothing Then
			Return False
		End If
		' From here, each style flag is compared with the answer value given first, and the first
		' difference returns False.
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.Name, workTableStyleInfo.Name, Nothing) Then
			Return False
		End If
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowColumnStripes, workTableStyleInfo.ShowColumnStripes, Nothing) Then
			Return False
		End If
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowFirstColumn, workTableStyleInfo.ShowFirstColumn, Nothing) Then
			Return False
		End If
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowLastColumn, workTableStyleInfo.ShowLastColumn, Nothing) Then
			Return False
		End If
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTableStyleInfo.ShowRowStripes, workTableStyleInfo.ShowRowStripes, Nothing) Then
			Return False
		End If
		' Whether the totals row is shown, and how many totals rows there are, must also match the
		' answer.
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowShown, workTable.TotalsRowShown, Nothing) Then
			Return False
		End If
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowCount, workTable.TotalsRowCount, Nothing) Then
			Return False
		End If

		' Iterates the answer's columns and finds the work column with the same Id. Work columns
		' that are not in the answer are not checked.
		For Each answerTableColumn As TableColumn In answerTable.TableColumns.Elements(Of TableColumn)()
			Dim workTableColumn As TableColumn = workTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault(Function(item) item.Id = answerTableColumn.Id)

			' An answer column with no work counterpart fails only if it defines a totals label or
			' totals function; otherwise it is skipped.
			If workTableColumn Is Nothing AndAlso answerTableColumn.TotalsRowLabel IsNot Nothing Then
				Return False
			End If
			If workTableColumn Is Nothing AndAlso answerTableColumn.TotalsRowFunction IsNot Nothing Then
				Return False
			End If
			If workTableColumn Is Nothing Then
				Continue For
			End If

			If Not Me.IsSameVal_OpenXmlSimpleType(answerTableColumn.TotalsRowLabel, workTableColumn.TotalsRowLabel, Nothing) Then
				Return False
			End If
			If Not Me.IsSameVal_OpenXmlSimpleType(answerTableColumn.TotalsRowFunction, workTableColumn.TotalsRowFunction, Nothing) Then
				Return False
			End If
		Next

		' The header row count is compared last, after all column totals.
		If Not Me.IsSameVal_OpenXmlSimpleType(answerTable.HeaderRowCount, workTable.HeaderRowCount, Nothing) Then
			Return False
		End If

		' Reached only when every compared setting matched.
		Return True
	End Function
#End Region
#End Region

End Class
