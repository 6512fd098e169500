' Compares Excel table features of a worksheet under test with an answer workbook and returns True
' only when they match. The table checks read the Open XML Table parts directly: autofilter ranges
' and per-column filter criteria, sort state with its sort conditions, and the alt text kept in
' the Office 2010 table extension. Two further checks work on sheet-level conditional formatting
' through WorkDocument and AnswerDocument. Attribute pairs go through IsSameVal_OpenXmlSimpleType,
' and each method returns False at the first difference it finds.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

Imports SML = DocumentFormat.OpenXml.Spreadsheet
Imports DRAW = DocumentFormat.OpenXml.Drawing
Imports DIAG = DocumentFormat.OpenXml.Drawing.Diagrams
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports ClosedXML.Excel

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "check Table"

    ''' <summary>
    ''' テーブルのオートフィルタ(フィルターボタンを含む)が同じかチェックする.
    ''' </summary>
    ''' <param name="workTable">解析対象となるTable.</param>
    ''' <param name="answerTable">解答となるTable.</param>
    ''' <param name="checkColumnNames">チェック対象とする列名を設定する. 指定しない場合は全ての列を対象とする.</param>
    ''' <returns>一致する場合、true.</returns>
    Protected Function IsSameTableAutoFilter(workTable As SML.Table, answerTable As SML.Table,
                                             Optional checkColumnNames As List(Of String) = Nothing) As Boolean
        ' Only the work table is tested for Nothing; answerTable is dereferenced straight after,
        ' so callers must pass a non-null answer table.
        If workTable Is Nothing Then
            Return False
        End If

        Dim workAutoFilter = workTable.AutoFilter
        Dim answerAutoFilter = answerTable.AutoFilter
        ' 両方ともnothingならSame
        If workAutoFilter Is Nothing AndAlso answerAutoFilter Is Nothing Then
            ' Neither table has an autofilter, so there is nothing more to compare and the tables
            ' count as matching.
            Return True
        End If
        ' Together with the check above and the one below, this covers all four null combinations:
        ' an autofilter on only one side is a mismatch.
        If workAutoFilter Is Nothing AndAlso answerAutoFilter IsNot Nothing Then
            Return False
        End If
        If workAutoFilter IsNot Nothing AndAlso answerAutoFilter Is Nothing Then
            Return False
        End If

        ' Tableのフィルタリング範囲があっているか
        If IsSameVal_OpenXmlSimpleType(workAutoFilter.Reference, answerAutoFilter.Reference) = False Then
            ' Reference is the filtered range, for example "A1:C10". Any difference here ends the
            ' check before columns are looked at.
            Return False
        End If

        ' 列にそれぞれ、checkColumnNamesで指定された構成があるかチェック
        Dim workTableColumns = workTable.TableColumns.Elements(Of SML.TableColumn)()
        Dim answerTableColumns = answerTable.TableColumns.Elements(Of SML.TableColumn)()
        ' With no names given, the column sets must match in count and every work column Id must
        ' exist in the answer. With names given, each name must exist in both tables, and columns
        ' outside the list may differ freely.
        If checkColumnNames Is Nothing Then
            If workTableColumns.Count() <> answerTableColumns.Count Then
                Return False
            End If
            ' 全ての列が解答側にも存在すること
            For Each wc In workTableColumns
                ' Columns are matched by Id, not by name or position, so a renamed column that
                ' keeps its Id still passes this step.
                If answerTableColumns.FirstOrDefault(Function(c) c.Id = wc.Id) Is Nothing Then
                    Return False
                End If
            Next
        Else
            For Each colName In checkColumnNames
                ' Name.Value is read on every column visited, so each TableColumn is expected to
                ' carry a Name.
                If workTableColumns.FirstOrDefault(Function(c) c.Name.Value = colName) Is Nothing Then
                    Return False
                End If
                If answerTableColumns.FirstOrDefault(Function(c) c.Name.Value = colName) Is Nothing Then
                    Return False
                End If
            Next
        End If

        ' タイトル行の要素計算のための処理
        Dim getTableColumnName = Function(c As SML.TableColumn) c.Name.Value
        ' From here on, checkColumnNames is never Nothing. When it was omitted, it holds every
        ' work column name in table order, so all columns go through the filter comparison below.
        If checkColumnNames Is Nothing Then
            ' 比較対象の列名を特に指定しない場合は対象Tableの列名をそのまま利用する
            checkColumnNames = workTableColumns.Select(getTableColumnName).ToList
        End If

        ' フィルター・ボタンの確認
        Dim workFilterColumns = workAutoFilter.Elements(Of SML.FilterColumn)
        Dim answerFilterColumns = answerAutoFilter.Elements(Of SML.FilterColumn)
        For Each colName In checkColumnNames
            Dim workTableColumn = workTableColumns.FirstOrDefault(Function(c) c.Name.Value = colName)
            Dim answerTableColumn = answerTableColumns.FirstOrDefault(Function(c) c.Name.Value = colName)
            ' 対象のタイトル行(=カラム)についてのFilterColumn要素を算出する
            Dim workColumnIndex = workTableColumns.ToList().IndexOf(workTableColumn)
            ' FilterColumn.ColumnId is the zero-based position of a column inside its table, so
            ' the index of the TableColumn in its own table's list links it to its filter.
            ' Example: work columns "Id","Name","Price" with colName "Price" give index 2, and the
            ' FilterColumn with ColumnId 2 is used. The answer side computes its own index, so the
            ' same name at a different position still pairs correctly.
            Dim answerColumnIndex = answerTableColumns.ToList().IndexOf(answerTableColumn)
            Dim workFilterColumn = workFilterColumns.FirstOrDefault(Function(c) c.ColumnId.Value = workColumnIndex)
            Dim answerFilterColumn = answerFilterColumns.FirstOrDefault(Function(c) c.ColumnId.Value = answerColumnIndex)
            ' A column with no FilterColumn on either side is skipped. A FilterColumn on only one
            ' side is a mismatch.
            If workFilterColumn Is Nothing AndAlso answerFilterColumn Is Nothing Then
                ' フィルター・ボタンが設定されていないタイトルに関しては何もしない.
                Continue For
            End If
            ' どちらか一方でもnothingの場合は異なるものとする
            If workFilterColumn Is Nothing AndAlso answerFilterColumn IsNot Nothing Then
                Return False
            End If
            If workFilterColumn IsNot Nothing AndAlso answerFilterColumn Is Nothing Then
                Return False
            End If

            ' hiddenButtonの確認
            If IsSameVal_OpenXmlSimpleType(workFilterColumn.HiddenButton, answerFilterColumn.HiddenButton) = False Then
                Return False
            End If
            ' showButtonの確認
            If IsSameVal_OpenXmlSimpleType(workFilterColumn.ShowButton, answerFilterColumn.ShowButton) = False Then
                Return False
            End If

            ' Filter要素の詳細を確認する.
            ' Filters/CustomFilters/Top10 をそれぞれ確認する.

            ' Filtersの確認
            If IsExistEither(Of SML.Filters)(workFilterColumn.Filters, answerFilterColumn.Filters) Then
                ' A True result from IsExistEither ends the check. Otherwise, when the answer
                ' column has Filters, the work column's Filters is read as well, so both are
                ' expected to be present together.
                Return False
            End If
            If answerFilterColumn.Filters IsNot Nothing Then
                Dim workFilters = workFilterColumn.Filters.Elements(Of SML.Filter)()
                Dim answerFilters = answerFilterColumn.Filters.Elements(Of SML.Filter)()
                ' 要素数の確認.exception投げられるケースあるので下記対応(Count)
                If workFilters.Count <> answerFilters.Count Then
                    Return False
                End If
                ' Filter values are paired by position, so the same values in a different order
                ' count as a mismatch. Example: work "East","West" against answer "West","East"
                ' fails at ci = 0.
                For ci = 0 To workFilters.Count - 1 Step 1
                    If IsSameVal_OpenXmlSimpleType(
                        workFilters(ci).Val, answerFilters(ci).Val) = False Then
                        Return False
                    End If
                Next
            End If

            ' CustomFiltersの確認
            If IsExistEither(Of SML.CustomFilters)(workFilterColumn.CustomFilters, answerFilterColumn.CustomFilters) Then
                Return False
            End If
            If answerFilterColumn.CustomFilters IsNot Nothing Then
                ' Custom filters follow the same pattern as Filters: counts first, then each entry
                ' is compared by index on both Operator and Val. Two conditions written in swapped
                ' order therefore do not match.
                Dim workCustomFilters = workFilterColumn.CustomFilters.Elements(Of SML.CustomFilter)()
                Dim answerCustomFilters = answerFilterColumn.CustomFilters.Elements(Of SML.CustomFilter)()
                If workCustomFilters.Count <> answerCustomFilters.Count Then
                    Return False
                End If
                For ci = 0 To workCustomFilters.Count - 1 Step 1
                    ' Operator 確認
                    If IsSameVal_OpenXmlSimpleType(
                        workCustomFilters(ci).Operator, answerCustomFilters(ci).Operator) = False Then
                        Return False
                    End If
                    ' Valueの確認
                    If IsSameVal_OpenXmlSimpleType(
                        workCustomFilters(ci).Val, answerCustomFilters(ci).Val) = False Then
                        Return False
                    End If
                Next
            End If

            ' Top10の確認
            If IsExistEither(Of SML.Top10)(workFilterColumn.Top10, answerFilterColumn.Top10) Then
                Return False
            End If
            If answerFilterColumn.Top10 IsNot Nothing Then
                ' Only FilterValue and Val of Top10 are compared; its other attributes are not
                ' looked at here.
                If IsSameVal_OpenXmlSimpleType(
                   workFilterColumn.Top10.FilterValue, answerFilterColumn.Top10.FilterValue) = False Then
                    Return False
                End If
                If IsSameVal_OpenXmlSimpleType(
                   workFilterColumn.Top10.Val, answerFilterColumn.Top10.Val) = False Then
                    Return False
                End If
            End If
        Next
        ' Reached only when every checked column either has no FilterColumn on both sides or
        ' passed every button and filter comparison.
        Return True
    End Function

    ''' <summary>
    ''' テーブルのソートされているか比較する
    ''' </summary>
    ''' <param name="workTable">作業用Table(SpreadSheetにて作成されたTable).</param>
    ''' <param name="answerTable">解答用Table(SpreadSheetにて作成されたTable).</param>
    ''' <returns>一致する場合、true.</returns>
    Protected Function IsSameTableSortState(workTable As SML.Table, answerTable As SML.Table) As Boolean
        ' An empty list gives no tolerance, so any sort condition Reference that differs from the
        ' answer fails the comparison.
        Return IsSameTableSortState(workTable, answerTable, New List(Of String))
    End Function

    ''' <summary>
    ''' テーブルのソートされているか比較する
    ''' </summary>
    ''' <param name="workTable">作業用Table(SpreadSheetにて作成されたTable).</param>
    ''' <param name="answerTable">解答用Table(SpreadSheetにて作成されたTable).</param>
    ''' <param name="expectedSortConditionReferenceList">作業用Tableと解答用のTableが一致するための列名.</param>
    ''' <returns>一致する場合、true.</returns>
    Protected Function IsSameTableSortState(workTable As SML.Table, answerTable As SML.Table, expectedSortConditionReferenceList As List(Of String)) As Boolean
        ' As in the autofilter check, only the work table is tested for Nothing. Two tables
        ' without a SortState count as matching, and a SortState on only one side is a mismatch.
        If workTable Is Nothing Then
            Return False
        End If

        Dim workSortState = workTable.SortState
        Dim answerSortState = answerTable.SortState

        ' 両方ともnothingならSame
        If workSortState Is Nothing AndAlso answerSortState Is Nothing Then
            Return True
        End If
        If workSortState Is Nothing AndAlso answerSortState IsNot Nothing Then
            Return False
        End If
        If workSortState IsNot Nothing AndAlso answerSortState Is Nothing Then
            Return False
        End If

        ' The SortState Reference covers the whole sorted range and must match. The expected-list
        ' tolerance below applies only to the references of individual sort conditions.
        If IsSameVal_OpenXmlSimpleType(workSortState.Reference, answerSortState.Reference) = False Then
            ' (注1) セキュリティ上3行目と5行目の間に行を挿入できない仕様のため SortStateのRefが異なることはないはずなのだが...
            ' 一致しない場合はエラーとする
            Return False
        End If

        ' Conditions are compared in document order, because the order of sort keys decides which
        ' key sorts first.
        Dim workSortConditions = workSortState.Elements(Of SML.SortCondition)()
        Dim answerSortConditions = answerSortState.Elements(Of SML.SortCondition)()
        ' exception投げられるケースがあるのでCount()
        If workSortConditions.Count() <> answerSortConditions.Count() Then
            Return False
        End If

        For i = 0 To workSortConditions.Count() - 1 Step 1
            Dim workSC = workSortConditions(i)
            Dim answerSC = answerSortConditions(i)
            ' A differing condition Reference is accepted only when the work side's reference text
            ' appears in expectedSortConditionReferenceList; a Nothing list accepts none. Example:
            ' with list {"C2:C20"}, a work ref "C2:C20" against an answer ref "B2:B20" passes this
            ' step and moves on to SortBy.
            If IsSameVal_OpenXmlSimpleType(workSC.Reference, answerSC.Reference) = False Then
                ' sortRef**の一致しなかった場合 期待する値であればエラーとしない
                If expectedSortConditionReferenceList Is Nothing OrElse
                       expectedSortConditionReferenceList.Contains(workSC.Reference.InnerText) = False Then
                    Return False
                End If
            End If
            ' Even when a reference mismatch was tolerated, SortBy, FormatId and Descending must
            ' still match, so sort type and direction are checked for every condition.
            If IsSameVal_OpenXmlSimpleType(workSC.SortBy, answerSC.SortBy) = False Then
                Return False
            End If
            If IsSameVal_OpenXmlSimpleType(workSC.FormatId, answerSC.FormatId) = False Then
                Return False
            End If
            If IsSameVal_OpenXmlSimpleType(workSC.Descending, answerSC.Descending) = False Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' テーブルの代替テキストが一致するかどうか判定
    ''' </summary>
    ''' <param name="workTable">作業用Table(SpreadSheetにて作成されたTable).</param>
    ''' <param name="answerTable">解答用Table(SpreadSheetにて作成されたTable).</param>
    ''' <returns>一致する場合、true.</returns>
    Protected Function IsSameTableAltText(workTable As SML.Table, answerTable As SML.Table) As Boolean
        If workTable Is Nothing Then
            Return False
        End If

        ' The alt text lives in the Office 2010 table extension, so a work table without an
        ' extension list cannot match.
        If workTable.TableExtensionList Is Nothing Then
            Return False
        End If

        ' The work extension list must hold exactly one child. The answer side's count is not
        ' checked, and its first TableExtension is read directly.
        If workTable.TableExtensionList.ChildElements.Count <> 1 Then
            Return False
        End If
        Dim workExt = workTable.TableExtensionList.GetFirstChild(Of SML.TableExtension)()
        Dim answerExt = answerTable.TableExtensionList.GetFirstChild(Of SML.TableExtension)()
        Dim workOfficeExcelTable = workExt.GetFirstChild(Of DocumentFormat.OpenXml.Office2010.Excel.Table)()
        Dim answerOfficeExcelTable = answerExt.GetFirstChild(Of DocumentFormat.OpenXml.Office2010.Excel.Table)()
        ' Only the work side's Office 2010 table is tested for Nothing before the AltText values
        ' are compared.
        If workOfficeExcelTable Is Nothing Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(workOfficeExcelTable.AltText, answerOfficeExcelTable.AltText) = False Then
            Return False
        End If
        Return True
    End Function

#End Region

#Region "条件付き書式関係"
    ''' <summary>
    ''' 優先順位が同じかどうか
    ''' </summary>
    ''' <param name="sheetIndex">作業用Book(SpreadSheetにて作成されたBook).のSheet index (1-OriginSheet index)</param>
    ''' <param name="answerSheetIndex">解答用Book(SpreadSheetにて作成されたBook).のSheet index (1-OriginSheet index)</param>
    ''' <returns>一致する場合、true.</returns>
    Protected Function IsSameConditionalFormattingPriority(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' 条件付き書式のリストを取得
        Dim workConditionalList = WorkDocument.GetConditionalFormattings(sheetIndex).OrderBy(Function(cf) cf.SequenceOfReferences.InnerText)
        ' Both lists are ordered by the text of their range lists, so formattings written in a
        ' different order in the two files still line up by index.
        Dim answerConditionalList = AnswerDocument.GetConditionalFormattings(answerSheetIndex).OrderBy(Function(cf) cf.SequenceOfReferences.InnerText)

        ' Count値が異なる場合はfalseに
        If workConditionalList.Count <> answerConditionalList.Count Then
            Return False
        End If

        ' Counts were checked above, so indexing both ordered lists with the same i stays in
        ' range.
        For i = 0 To workConditionalList.Count - 1
            Dim workCF = workConditionalList(i)
            Dim answerCF = answerConditionalList(i)

            ' SequenceOfReferencesのInnerTextが異なる場合はfalse
            If workCF.SequenceOfReferences.InnerText.Equals(
               answerCF.SequenceOfReferences.InnerText) = False Then
                ' The range text must be identical, so the same ranges listed in a different order
                ' or split differently count as a mismatch.
                Return False
            End If
            ' 条件付き書式ルールはそれぞれPriority順にソートした後に比較する
            Dim workRules = workCF.Elements(Of SML.ConditionalFormattingRule)().OrderBy(Function(cfr) cfr.Priority.Value)
            ' Rules inside one formatting are sorted by Priority before pairing, so rule order in
            ' the XML does not matter, but each pair must share both Priority and Type. Example:
            ' work priorities 2,1 and answer priorities 1,2 both become 1,2 and are compared
            ' pairwise.
            Dim answerRules = answerCF.Elements(Of SML.ConditionalFormattingRule)().OrderBy(Function(cfr) cfr.Priority.Value)
            ' 条件付き書式ルールのCount値が異なる場合はfalse
            If workRules.Count <> answerRules.Count Then
                Return False
            End If
            For ri = 0 To workRules.Count() - 1
                Dim workcfRule = workRules(ri)
                Dim answercfRule = answerRules(ri)
                ' conditional format rule のPriority値が一致しない場合はエラー
                If IsSameVal_OpenXmlSimpleType(workcfRule.Priority, answercfRule.Priority) = False Then
                    Return False
                End If
                ' conditional formattiing rule のType値が一致しない場合はエラー
                If IsSameVal_OpenXmlSimpleType(workcfRule.Type, answercfRule.Type) = False Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' 条件付き書式が解答と一致するか比較する
    ''' </summary>
    ''' <param name="sheetIndex">作業用Book(SpreadSheetにて作成されたBook).のSheet index (1-OriginSheet index)</param>
    ''' <param name="address">Rangeで設定されたアドレス "A1:B2"など</param>
    ''' <param name="expectedExpressionList">条件付き書式の記載を確認したい場合設定する</param>
    ''' <returns>一致する場合、true.</returns>
    Protected Overloads Function IsSameConditionalFormatting(sheetIndex As Integer, address As String, Optional expectedExpressionList As List(Of String) = Nothing) As Boolean
        ' sheetIndex is passed twice, so the answer workbook is read at the same sheet position as
        ' the work workbook.
        Return IsSameConditionalFormatting(sheetIndex, address, sheetIndex, expectedExpressionList)
    End Function

#End Region

End Class
