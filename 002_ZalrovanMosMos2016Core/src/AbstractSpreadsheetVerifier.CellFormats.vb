' Compares a candidate "work" workbook with an "answer" workbook on sheet-level and cell-format
' settings: X14 data validation, protected ranges, data consolidation, cell watches, fonts, fills
' and column widths. Most methods look up the same sheet name or index in both documents and fetch
' the matching OpenXml element from each. They treat both absent as equal and one absent as a
' difference, then compare attributes one at a time through IsSameVal_OpenXmlSimpleType, returning
' False at the first mismatch. The font checks are layered overloads: column letter, then column
' number, then two Font objects, and IsSameFont chains the Font-level ones. Column width reads the
' OpenXml model first and falls back to the ClosedXML workbooks WorkOfficeDocument and
' AnswerOfficeDocument.
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Mos2016.Core.Properties
Imports s = DocumentFormat.OpenXml.Office.Excel
Imports r = DocumentFormat.OpenXml.Office
Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

    ''' <summary>
    ''' X14のDataValidationが同じかどうか判定する
    ''' </summary>
    ''' <param name="sheetName">シート名</param>
    ''' <param name="address"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameX14DataValidation(ByVal sheetName As String, ByVal address As String) As Boolean
        ' The sheet is found by name separately in each workbook, but the same cell address is
        ' then used on both sides, so the rule must sit at the same address in the work and the
        ' answer.
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(sheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(sheetName)
        ' An index of -1 from either lookup makes the whole comparison fail, even if neither
        ' workbook has a validation at that address.
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        ' These are the Office 2010 extension validations from the Office2010.Excel namespace,
        ' which are a different type from the classic Spreadsheet DataValidation.
        Dim workDataValidation As DocumentFormat.OpenXml.Office2010.Excel.DataValidation = WorkDocument.GetX14DataValidation(workSheetIndex, address)
        Dim answerDataValidation As DocumentFormat.OpenXml.Office2010.Excel.DataValidation = AnswerDocument.GetX14DataValidation(answerSheetIndex, address)
        ' No rule in either workbook counts as a match, and a rule on one side only is a mismatch.
        If workDataValidation Is Nothing AndAlso answerDataValidation Is Nothing Then Return True
        If workDataValidation Is Nothing AndAlso Not answerDataValidation Is Nothing Then Return False
        If Not workDataValidation Is Nothing AndAlso answerDataValidation Is Nothing Then Return False
        ' Each attribute is compared in a fixed order and the first difference returns False, so
        ' the rule's type, operator, messages and flags must all agree.
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.AllowBlank, answerDataValidation.AllowBlank) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.[Error], answerDataValidation.[Error]) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.ErrorStyle, answerDataValidation.ErrorStyle) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.ErrorTitle, answerDataValidation.ErrorTitle) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.ImeMode, answerDataValidation.ImeMode) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.[Operator], answerDataValidation.[Operator]) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.Prompt, answerDataValidation.Prompt) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.PromptTitle, answerDataValidation.PromptTitle) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.ShowDropDown, answerDataValidation.ShowDropDown) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.ShowErrorMessage, answerDataValidation.ShowErrorMessage) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.ShowInputMessage, answerDataValidation.ShowInputMessage) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataValidation.[Type], answerDataValidation.[Type]) Then Return False
        ' The formula children hold the criteria, for example a list source or the bounds of a
        ' "between" rule; the member names are spelled "Forumla" as the library declares them.
        Dim workDataValidationForumla1 As DataValidationForumla1 = workDataValidation.DataValidationForumla1
        Dim workDataValidationForumla2 As DataValidationForumla2 = workDataValidation.DataValidationForumla2
        Dim answerDataValidationForumla1 As DataValidationForumla1 = answerDataValidation.DataValidationForumla1
        Dim answerDataValidationForumla2 As DataValidationForumla2 = answerDataValidation.DataValidationForumla2
        ' Presence is checked for each formula separately, so a rule with two bounds in the answer
        ' and one in the work fails here before any text is compared.
        If workDataValidationForumla1 Is Nothing AndAlso Not answerDataValidationForumla1 Is Nothing Then Return False
        If Not workDataValidationForumla1 Is Nothing AndAlso answerDataValidationForumla1 Is Nothing Then Return False
        If workDataValidationForumla2 Is Nothing AndAlso Not answerDataValidationForumla2 Is Nothing Then Return False
        If Not workDataValidationForumla2 Is Nothing AndAlso answerDataValidationForumla2 Is Nothing Then Return False
        If Not workDataValidationForumla1 Is Nothing AndAlso Not answerDataValidationForumla1 Is Nothing Then
            ' Only the first Formula child's text is compared, with String.Equals, which is
            ' ordinal and case-sensitive, so "$A$1:$A$5" and "$a$1:$a$5" count as different.
            Dim workFormula As s.Formula = workDataValidationForumla1.Elements(Of s.Formula)().FirstOrDefault()
            Dim answerFormula As s.Formula = answerDataValidationForumla1.Elements(Of s.Formula)().FirstOrDefault()
            If Not workFormula.InnerText.Equals(answerFormula.InnerText) Then Return False
        End If
        If Not workDataValidationForumla2 Is Nothing AndAlso Not answerDataValidationForumla2 Is Nothing Then
            Dim workFormula As s.Formula = workDataValidationForumla2.Elements(Of s.Formula)().FirstOrDefault()
            Dim answerFormula As s.Formula = answerDataValidationForumla2.Elements(Of s.Formula)().FirstOrDefault()
            If Not workFormula.InnerText.Equals(answerFormula.InnerText) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' ロックされたセル範囲かどうか
    ''' </summary>
    ''' <param name="targetSheetName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameProtectedRanges(ByVal targetSheetName As String) As Boolean
        ' Protected ranges are looked up by sheet name in each workbook and the sheets'
        ' ProtectedRanges containers are compared.
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(targetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(targetSheetName)
        ' Only the work sheet's index is tested before both worksheets are opened.
        If workSheetIndex < 0 Then Return False
        Dim workProtectedRanges As DocumentFormat.OpenXml.Spreadsheet.ProtectedRanges = WorkDocument.GetWorkSheet(workSheetIndex).Descendants(Of DocumentFormat.OpenXml.Spreadsheet.ProtectedRanges)().FirstOrDefault()
        Dim answerProtectedRanges As DocumentFormat.OpenXml.Spreadsheet.ProtectedRanges = AnswerDocument.GetWorkSheet(answerSheetIndex).Descendants(Of DocumentFormat.OpenXml.Spreadsheet.ProtectedRanges)().FirstOrDefault()
        ' The IsExistEither test comes before the both-absent test, so reaching the True on the
        ' next line depends on IsExistEither returning False for two Nothing values.
        If IsExistEither(workProtectedRanges, answerProtectedRanges) Then Return False
        If workProtectedRanges Is Nothing AndAlso answerProtectedRanges Is Nothing Then Return True
        If Not IsSameProtectedRange(workProtectedRanges, answerProtectedRanges) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' ロックされたセル範囲が等しいかどうか
    ''' </summary>
    ''' <param name="workProtectedRanges"></param>
    ''' <param name="answerProtectedRanges"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameProtectedRange(ByVal workProtectedRanges As DocumentFormat.OpenXml.Spreadsheet.ProtectedRanges, ByVal answerProtectedRanges As DocumentFormat.OpenXml.Spreadsheet.ProtectedRanges) As Boolean
        ' Ranges are compared by position, so the same ranges listed in a different order, such as
        ' "A" then "B" against "B" then "A", produce False.
        Dim workProtectedRangeList As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.ProtectedRange) = workProtectedRanges.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.ProtectedRange)()
        Dim answerProtectedRangeList As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.ProtectedRange) = answerProtectedRanges.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.ProtectedRange)()
        ' Count enumerates each sequence, and each ElementAtOrDefault below walks it again from
        ' the start, so the loop re-reads the descendants for every index.
        If Not workProtectedRangeList.Count = answerProtectedRangeList.Count Then Return False
        For i As Integer = 0 To workProtectedRangeList.Count - 1 Step 1
            Dim workProtectedRange As DocumentFormat.OpenXml.Spreadsheet.ProtectedRange = workProtectedRangeList.ElementAtOrDefault(i)
            Dim answerProtectedRange As DocumentFormat.OpenXml.Spreadsheet.ProtectedRange = answerProtectedRangeList.ElementAtOrDefault(i)
            If Not IsSameVal_OpenXmlSimpleType(workProtectedRange.AlgorithmName, answerProtectedRange.AlgorithmName) Then Return False
            ' Only the presence of the hash and salt is compared, not their text, so two ranges
            ' that are both password-protected match even if their stored hash or salt strings
            ' differ.
            If (workProtectedRange.HashValue Is Nothing) <> (answerProtectedRange.HashValue Is Nothing) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workProtectedRange.Name, answerProtectedRange.Name) Then Return False
            If (workProtectedRange.SaltValue Is Nothing) <> (answerProtectedRange.SaltValue Is Nothing) Then Return False
            ' The spin count and the cell reference list (sqref) must match as values, so "A1:B2"
            ' against "A1:B3" fails.
            If Not IsSameVal_OpenXmlSimpleType(workProtectedRange.SpinCount, answerProtectedRange.SpinCount) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workProtectedRange.SequenceOfReferences, answerProtectedRange.SequenceOfReferences) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' データ統合が等しいかどうか
    ''' </summary>
    ''' <param name="workDataConsolidate"></param>
    ''' <param name="answerDataConsolidate"></param>
    ''' <param name="consolidateSheetList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameDataConsolidate(workDataConsolidate As DataConsolidate, answerDataConsolidate As DataConsolidate, consolidateSheetList As List(Of String)) As Boolean
        ' The consolidation settings are compared as a whole, and absent on both sides counts as
        ' equal.
        If IsExistEither(workDataConsolidate, answerDataConsolidate) Then Return False
        If workDataConsolidate Is Nothing AndAlso answerDataConsolidate Is Nothing Then Return True
        ' The top-row and left-column label flags must match before the references are examined.
        If Not IsSameVal_OpenXmlSimpleType(workDataConsolidate.TopLabels, answerDataConsolidate.TopLabels) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataConsolidate.LeftLabels, answerDataConsolidate.LeftLabels) Then Return False
        Dim workDataReferences As DataReferences = workDataConsolidate.DataReferences
        Dim answerDataReferences As DataReferences = answerDataConsolidate.DataReferences
        ' With labels matching, both workbooks having no reference list also returns True at the
        ' next check.
        If IsExistEither(workDataReferences, answerDataReferences) Then Return False
        If workDataReferences Is Nothing AndAlso answerDataReferences Is Nothing Then Return True
        ' This compares the count attribute stored on DataReferences, not the number of
        ' DataReference elements found under it.
        If Not IsSameVal_OpenXmlSimpleType(workDataReferences.Count, answerDataReferences.Count) Then Return False
        ' Only sheets named in consolidateSheetList are checked, so references to other sheets are
        ' ignored, and an empty list passes once the labels and count agree.
        For Each consolidateSheet In consolidateSheetList
            ' The first reference whose Sheet equals the listed name is taken from each side; if a
            ' name is found on neither side, both are Nothing and IsSameDataReference treats that
            ' as a match.
            Dim workDataReference As DataReference = workDataReferences.Elements(Of DataReference)().FirstOrDefault(Function(v) v.Sheet = consolidateSheet)
            Dim answerDataReference As DataReference = answerDataReferences.Elements(Of DataReference)().FirstOrDefault(Function(v) v.Sheet = consolidateSheet)
            If Not IsSameDataReference(workDataReference, answerDataReference) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' データ統合範囲の設定が等しいかどうか
    ''' </summary>
    ''' <param name="workDataReference"></param>
    ''' <param name="answerDataReference"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameDataReference(workDataReference As DataReference, answerDataReference As DataReference) As Boolean
        ' A reference on one side only is a mismatch, while none on both sides is a match.
        If IsExistEither(workDataReference, answerDataReference) Then Return False
        If workDataReference Is Nothing AndAlso answerDataReference Is Nothing Then Return True
        ' Reference is the source range text and must match exactly; Sheet was already used for
        ' the lookup, so here it only confirms the pairing.
        If Not IsSameVal_OpenXmlSimpleType(workDataReference.Reference, answerDataReference.Reference) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workDataReference.Sheet, answerDataReference.Sheet) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' ウォッチウィンドウの設定が等しいかかどうか
    ''' </summary>
    ''' <param name="sheetName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellWathes(sheetName As String) As Boolean
        ' Cell watches are looked up by sheet name, and a sheet missing from either workbook
        ' returns False.
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(sheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(sheetName)
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        Dim workSheet As Worksheet = WorkDocument.GetWorkSheet(workSheetIndex)
        Dim answerSheet As Worksheet = AnswerDocument.GetWorkSheet(answerSheetIndex)
        ' Only the first CellWatches container in each sheet is used; no container on both sides
        ' counts as equal.
        Dim workCellWatches As CellWatches = workSheet.Descendants(Of CellWatches)().FirstOrDefault()
        Dim answerCellWatches As CellWatches = answerSheet.Descendants(Of CellWatches)().FirstOrDefault()
        If IsExistEither(workCellWatches, answerCellWatches) Then Return False
        If workCellWatches Is Nothing AndAlso answerCellWatches Is Nothing Then Return True
        Dim workCellWatchList As IEnumerable(Of CellWatch) = workCellWatches.Elements(Of CellWatch)()
        Dim answerCellWatchList As IEnumerable(Of CellWatch) = answerCellWatches.Elements(Of CellWatch)()
        If IsExistEither(workCellWatchList, answerCellWatchList) Then Return False
        ' The watch lists must have the same length, and the entries are then paired by position.
        If Not workCellWatchList.Count = answerCellWatchList.Count Then Return False
        For i As Integer = 0 To answerCellWatchList.Count - 1 Step 1
            Dim workCellWatch As CellWatch = workCellWatchList.ElementAtOrDefault(i)
            Dim answerCellWatch As CellWatch = answerCellWatchList.ElementAtOrDefault(i)
            ' Each pair must watch the same cell reference, so the same cells watched in a
            ' different order fail.
            If Not IsSameVal_OpenXmlSimpleType(workCellWatch.CellReference, answerCellWatch.CellReference) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' フォントが等しいかどうか
    ''' </summary>
    ''' <param name="work"></param>
    ''' <param name="answer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameFont(work As Font, answer As Font) As Boolean
        ' A font passes only if bold, italic, underline, size and colour all match; the font name
        ' is not one of the compared properties.
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not IsSameCellFontBold(work, answer) Then Return False
        If Not IsSameCellFontItalic(work, answer) Then Return False
        If Not IsSameCellFontUnderLine(work, answer) Then Return False
        If Not IsSameCellFontSize(work, answer) Then Return False
        If Not IsSameCellFontColor(work, answer) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' 塗りつぶしが等しいかどうか
    ''' </summary>
    ''' <param name="work"></param>
    ''' <param name="answer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameFill(work As Fill, answer As Fill) As Boolean
        ' If both formats have no fill, that counts as the same fill.
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        ' A fill on one side only is reported as different.
        If IsExistEither(work, answer) Then Return False
        ' A pattern fill is compared by its pattern type and both of its colours.
        If IsExistEither(work.PatternFill, answer.PatternFill) Then Return False
        ' Only the work side is tested for Nothing, and the answer's PatternFill is dereferenced
        ' on the premise that the IsExistEither check above rejects one-sided presence.
        If work.PatternFill IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(work.PatternFill.PatternType, answer.PatternFill.PatternType) Then Return False
            If Not IsSameFillColor(work.PatternFill.ForegroundColor, answer.PatternFill.ForegroundColor) Then Return False
            If Not IsSameFillColor(work.PatternFill.BackgroundColor, answer.PatternFill.BackgroundColor) Then Return False
        End If
        ' A gradient fill is compared by its whole markup.
        If IsExistEither(work.GradientFill, answer.GradientFill) Then Return False
        ' OuterXml comparison is an exact string match, so the gradient type, degree, stops and
        ' their colours must serialize identically.
        If work.GradientFill IsNot Nothing AndAlso Not work.GradientFill.OuterXml.Equals(answer.GradientFill.OuterXml) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Compares the foreground or background colour of a pattern fill, with no colour on both sides
    ''' treated as equal.
    ''' </summary>
    Private Function IsSameFillColor(work As DocumentFormat.OpenXml.Spreadsheet.ColorType, answer As DocumentFormat.OpenXml.Spreadsheet.ColorType) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        ' Theme, tint, RGB and palette index must each match.
        If Not IsSameVal_OpenXmlSimpleType(work.Theme, answer.Theme) Then Return False
        ' Tint is a Double compared as a value, so a tint of -0.25 in the answer does not match
        ' -0.2499 in the work.
        If Not IsSameVal_OpenXmlSimpleType(work.Tint, answer.Tint) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(work.Rgb, answer.Rgb) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(work.Indexed, answer.Indexed) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Converts the column letter to a number and delegates, so all italic overloads end in the
    ''' Font-level comparison.
    ''' </summary>
    Protected Function IsSameCellFontItalic(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontItalic(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' The work and answer cells share row and column and differ only in sheet index; either index
    ''' being -1 returns False.
    ''' </summary>
    Protected Function IsSameCellFontItalic(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        Dim workFont As Font = WorkDocument.GetCellFont(sheetIndex, row, col)
        Dim answerFont As Font = AnswerDocument.GetCellFont(answerSheetIndex, row, col)
        Return IsSameCellFontItalic(workFont, answerFont)
    End Function

    ''' <summary>
    ''' Two cells with no resolvable font count as the same, and a font on one side only counts as
    ''' different.
    ''' </summary>
    Protected Function IsSameCellFontItalic(ByVal workFont As Font, ByVal answerFont As Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then Return True
        If IsExistEither(workFont, answerFont) Then Return False
        ' No italic element on either side is equal; an element present on only one side reaches
        ' the IsExistEither check whatever its Val says.
        If workFont.Italic Is Nothing AndAlso answerFont.Italic Is Nothing Then Return True
        If IsExistEither(workFont.Italic, answerFont.Italic) Then Return False
        ' The cast to BooleanPropertyType reads the Val attribute shared by the boolean font
        ' properties, so italic elements on both sides are compared by that attribute.
        If Not IsSameVal_OpenXmlSimpleType(CType(workFont.Italic, BooleanPropertyType).Val, CType(answerFont.Italic, BooleanPropertyType).Val) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Converts the column letter to a number and forwards to the row and column overload.
    ''' </summary>
    Protected Function IsSameCellFontUnderLine(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontUnderLine(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' Either sheet index being -1 returns False before any font is read.
    ''' </summary>
    Protected Function IsSameCellFontUnderLine(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        Dim workFont As Font = WorkDocument.GetCellFont(sheetIndex, row, col)
        Dim answerFont As Font = AnswerDocument.GetCellFont(answerSheetIndex, row, col)
        Return IsSameCellFontUnderLine(workFont, answerFont)
    End Function

    ''' <summary>
    ''' Follows the same pattern as italic: both fonts absent match, and both underline elements
    ''' absent match.
    ''' </summary>
    Protected Function IsSameCellFontUnderLine(ByVal workFont As Font, ByVal answerFont As Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then Return True
        If IsExistEither(workFont, answerFont) Then Return False
        If workFont.Underline Is Nothing AndAlso answerFont.Underline Is Nothing Then Return True
        If IsExistEither(workFont.Underline, answerFont.Underline) Then Return False
        ' Val holds the underline style, so single and double underlines count as different.
        If Not IsSameVal_OpenXmlSimpleType(workFont.Underline.Val, answerFont.Underline.Val) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Converts the column letter to a number and forwards to the row and column overload.
    ''' </summary>
    Protected Function IsSameCellFontBold(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontBold(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' Either sheet index being -1 returns False; otherwise the cell's font is taken from each
    ''' workbook.
    ''' </summary>
    Protected Function IsSameCellFontBold(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        Dim workFont As Font = WorkDocument.GetCellFont(sheetIndex, row, col)
        Dim answerFont As Font = AnswerDocument.GetCellFont(answerSheetIndex, row, col)
        Return IsSameCellFontBold(workFont, answerFont)
    End Function

    ''' <summary>
    ''' No bold element on both sides matches, and bold present on one side only is a difference.
    ''' </summary>
    Protected Function IsSameCellFontBold(ByVal workFont As Font, ByVal answerFont As Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then Return True
        If IsExistEither(workFont, answerFont) Then Return False
        If workFont.Bold Is Nothing AndAlso answerFont.Bold Is Nothing Then Return True
        If IsExistEither(workFont.Bold, answerFont.Bold) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(CType(workFont.Bold, BooleanPropertyType).Val, CType(answerFont.Bold, BooleanPropertyType).Val) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Converts the column letter to a number and forwards to the row and column overload.
    ''' </summary>
    Protected Function IsSameCellFontSize(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontSize(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function
    Protected Function IsSameCellFontSize(ByVal workSheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Either sheet index being -1 returns False; otherwise the size is compared on the
        ' resolved fonts.
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        Dim workFont As Font = WorkDocument.GetCellFont(workSheetIndex, row, col)
        Dim answerFont As Font = AnswerDocument.GetCellFont(answerSheetIndex, row, col)
        Return IsSameCellFontSize(workFont, answerFont)
    End Function

    Protected Function IsSameCellFontSize(ByVal workFont As Font, ByVal answerFont As Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then Return True
        If IsExistEither(workFont, answerFont) Then Return False
        ' No size element on both sides counts as equal.
        If workFont.FontSize Is Nothing AndAlso answerFont.FontSize Is Nothing Then Return True
        If IsExistEither(workFont.FontSize, answerFont.FontSize) Then Return False
        ' The size is compared through IsSameVal_OpenXmlSimpleType with no tolerance argument, so
        ' 11 against 11.5 is a mismatch.
        If Not IsSameVal_OpenXmlSimpleType(workFont.FontSize.Val, answerFont.FontSize.Val) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Converts the column letter to a number and forwards to the row and column overload.
    ''' </summary>
    Protected Function IsSameCellFontColor(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontColor(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function
    Protected Function IsSameCellFontColor(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Either sheet index being -1 returns False; otherwise the cell's font is taken from each
        ' workbook.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False
        Dim workFont As Font = WorkDocument.GetCellFont(sheetIndex, row, col)
        Dim answerFont As Font = AnswerDocument.GetCellFont(answerSheetIndex, row, col)
        Return IsSameCellFontColor(workFont, answerFont)
    End Function

    Protected Function IsSameCellFontColor(ByVal workFont As Font, ByVal answerFont As Font) As Boolean
        ' No colour element on both sides is equal, and a colour on one side only is a difference.
        If workFont Is Nothing AndAlso answerFont Is Nothing Then Return True
        If IsExistEither(workFont, answerFont) Then Return False
        If workFont.Color Is Nothing AndAlso answerFont.Color Is Nothing Then Return True
        If IsExistEither(workFont.Color, answerFont.Color) Then Return False
        ' RGB, theme and tint must each match, but unlike IsSameFillColor the indexed palette
        ' value is not compared here.
        If Not IsSameVal_OpenXmlSimpleType(DirectCast(workFont.Color, DocumentFormat.OpenXml.Spreadsheet.ColorType).Rgb, DirectCast(answerFont.Color, DocumentFormat.OpenXml.Spreadsheet.ColorType).Rgb) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(DirectCast(workFont.Color, DocumentFormat.OpenXml.Spreadsheet.ColorType).Theme, DirectCast(answerFont.Color, DocumentFormat.OpenXml.Spreadsheet.ColorType).Theme) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(DirectCast(workFont.Color, DocumentFormat.OpenXml.Spreadsheet.ColorType).Tint, DirectCast(answerFont.Color, DocumentFormat.OpenXml.Spreadsheet.ColorType).Tint) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Widths within allowRange of each other count as equal, and the default tolerance is 0.25
    ''' character units.
    ''' </summary>
    Protected Function IsSameColumnWidth(sheetIndex As Integer, answerSheetIndex As Integer, col As Integer, Optional ByVal allowRange As Double = 0.25) As Boolean
        Dim workColumn As Column = WorkDocument.GetColumn(sheetIndex, col)
        Dim answerColumn As Column = AnswerDocument.GetColumn(answerSheetIndex, col)
        ' No column definition in either workbook counts as equal.
        If workColumn Is Nothing AndAlso answerColumn Is Nothing Then Return True
        ' A column defined in the work but not in the answer is a mismatch.
        If Not workColumn Is Nothing AndAlso answerColumn Is Nothing Then Return False
        Dim colLetter As String = SpreadsheetDocument.GetColumnLetterFromNumber(col)
        ' A column hidden in the answer must also be hidden in the work; the opposite case, where
        ' the answer is visible and the work is hidden, is not rejected here.
        If Not AnswerDocument.IsVisibleColumn(answerSheetIndex, colLetter) Then
            If WorkDocument.IsVisibleColumn(sheetIndex, colLetter) Then
                Return False
            End If
        End If
        '４月１７日に変更
        If Not answerColumn Is Nothing AndAlso workColumn Is Nothing Then

            ' When only the answer defines the column, both widths are read through ClosedXML,
            ' whose worksheet positions are 1-based, hence the +1 on the 0-based sheet indexes.
            Dim caisei As Double = WorkOfficeDocument.Worksheet(sheetIndex + 1).Column(col).Width
            Dim answer As Double = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Column(col).Width
            ' The band is inclusive: with an answer width of 10 and the default 0.25, work widths
            ' from 9.75 to 10.25 pass and 10.3 fails.
            Return (answer - allowRange <= caisei AndAlso caisei <= answer + allowRange)

        End If
        ' Both Column elements exist here, and their Width attributes are compared with the same
        ' tolerance through the range-aware overload.
        Return IsSameVal_OpenXmlSimpleType(workColumn.Width, answerColumn.Width, allowRange)
    End Function
End Class
