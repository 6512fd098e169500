' Compares print, page, view, outline, tab-colour, hyperlink, cell-type and data-validation
' settings between the WorkDocument and the AnswerDocument spreadsheets, returning True when they
' match. Most methods follow one pattern: fetch the same element from each document, treat "absent
' in both" as a match, screen the one-sided case with IsExistEither before dereferencing, then
' compare attributes one by one with IsSameVal_OpenXmlSimpleType, stopping at the first
' difference. Some methods take separate work and answer indices, with -1 meaning "no sheet".
' Others take one index for both documents, which SheetIndexType.OfficeDocument shifts down by
' one, or a sheet name resolved separately in each document.
Option Strict On
Option Explicit On
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

    ''' <summary>
    ''' 印刷範囲について、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>印刷範囲に関する比較結果。
    ''' 設定値が同一の場合、True。
    ''' 設定値が異なるまたは比較元・比較先のいずれかが設定されていない場合、False。</returns>
    Protected Function IsSamePrintArea(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' The print area is stored as the built-in defined name "_xlnm.Print_Area". Only the first
        ' matching name in each document is used.
        Dim workDefinedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = Me.WorkDocument.GetDefinedNames(sheetIndex).FirstOrDefault(Function(n) n.Name.Value.Equals("_xlnm.Print_Area"))
        Dim answerDefinedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = Me.AnswerDocument.GetDefinedNames(answerSheetIndex).FirstOrDefault(Function(n) n.Name.Value.Equals("_xlnm.Print_Area"))
        ' When neither sheet defines a print area, the two settings agree, so this counts as a
        ' match.
        If workDefinedName Is Nothing AndAlso answerDefinedName Is Nothing Then
            Return True
        End If
        ' With the both-absent case already handled, this catches a print area that is set on only
        ' one side, before both objects are dereferenced below.
        If Me.IsExistEither(workDefinedName, answerDefinedName) Then
            Return False
        End If
        ' The reference text is compared as an exact, case-sensitive string. For example,
        ' "Sheet1!$A$1:$D$20" against "Sheet1!$A$1:$D$21" fails, and so does a difference only in
        ' the sheet name or in the "$" markers.
        If Not answerDefinedName.InnerText.Equals(workDefinedName.InnerText) Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' シートビュー（印刷オプション）が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <param name="isOnlyPageCenteringCheck">印刷オプションのうちページ中央を比較対象とする場合、True。</param>
    ''' <returns>一致している場合、True。違っている場合、False。</returns>
    Protected Function IsSamePrintOptions(
            sheetIndex As Integer,
            answerSheetIndex As Integer,
            Optional isOnlyPageCenteringCheck As Boolean = False) As Boolean

        ' -1 is the "sheet not found" value, as returned by GetSheetIndex in IsSameCellDataType. A
        ' missing sheet on either side is always a mismatch, even if both are missing.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        Dim workPrintOptions As PrintOptions = Me.WorkDocument.GetPrintOptions(sheetIndex)
        Dim answerPrintOptions As PrintOptions = Me.AnswerDocument.GetPrintOptions(answerSheetIndex)

        ' A sheet with no printOptions element matches only another sheet without one.
        If workPrintOptions Is Nothing AndAlso answerPrintOptions Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workPrintOptions, answerPrintOptions) Then
            Return False
        End If

        ' The horizontal and vertical centering flags are always compared, whatever
        ' isOnlyPageCenteringCheck says.
        If Not Me.IsSameVal_OpenXmlSimpleType(workPrintOptions.HorizontalCentered, answerPrintOptions.HorizontalCentered) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workPrintOptions.VerticalCentered, answerPrintOptions.VerticalCentered) Then Return False

        ' Gridlines, the gridlines-set flag and row/column headings are compared only in the full
        ' check. When isOnlyPageCenteringCheck is True, a difference in these alone still returns
        ' True.
        If Not isOnlyPageCenteringCheck Then
            If Not Me.IsSameVal_OpenXmlSimpleType(workPrintOptions.GridLines, answerPrintOptions.GridLines) Then Return False
            If Not Me.IsSameVal_OpenXmlSimpleType(workPrintOptions.GridLinesSet, answerPrintOptions.GridLinesSet) Then Return False
            If Not Me.IsSameVal_OpenXmlSimpleType(workPrintOptions.Headings, answerPrintOptions.Headings) Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' ページ設定（印刷の向き）の設定が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSamePageOrientation(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Same -1 guard as IsSamePrintOptions: either sheet missing means no match.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        Dim workPageSetup As PageSetup = Me.WorkDocument.GetPageSetup(sheetIndex)
        Dim answerPageSetup As PageSetup = Me.AnswerDocument.GetPageSetup(answerSheetIndex)

        ' Two sheets without a pageSetup element count as equal. When only one has it, the result
        ' is False, even if the other side's orientation would default to the same value.
        If workPageSetup Is Nothing AndAlso answerPageSetup Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workPageSetup, answerPageSetup) Then
            Return False
        End If

        ' Only Orientation is compared. Paper size, scaling and the other pageSetup attributes may
        ' differ without affecting the result.
        If Not Me.IsSameVal_OpenXmlSimpleType(workPageSetup.Orientation, answerPageSetup.Orientation) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' ページ設定（余白）の設定が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="sheetIndexType">sheetIndexのハンドリング。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSamePageMargins(
            sheetIndex As Integer,
            Optional sheetIndexType As AbstractSpreadsheetVerifier.SheetIndexType = AbstractSpreadsheetVerifier.SheetIndexType.Document) As Boolean

        ' With OfficeDocument the caller passes a 1-based sheet number, so 3 becomes index 2. With
        ' Document the value is used as given.
        Dim index As Integer = sheetIndex
        If sheetIndexType = AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument Then
            index -= 1
        End If

        ' The same index is read from both documents, so this check assumes the sheet sits at the
        ' same position in the work and answer workbooks.
        Dim workPageMargin As PageMargins = Me.WorkDocument.GetPageMargins(index)
        Dim answerPageMargin As PageMargins = Me.AnswerDocument.GetPageMargins(index)

        ' Only the four edge margins are compared. Header and Footer margins are not part of this
        ' check.
        If Not Me.IsSameVal_OpenXmlSimpleType(workPageMargin.Left, answerPageMargin.Left) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workPageMargin.Right, answerPageMargin.Right) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workPageMargin.Top, answerPageMargin.Top) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workPageMargin.Bottom, answerPageMargin.Bottom) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' 倍率の設定が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSameSheetZoomScale(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Either index being -1 ends the check with False.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        Dim workSheet As Worksheet = Me.WorkDocument.GetWorkSheetPart(sheetIndex).Worksheet
        Dim answerSheet As Worksheet = Me.AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet

        Dim workSheetView As SheetViews = workSheet.SheetViews
        Dim answerSheetView As SheetViews = answerSheet.SheetViews

        ' Counting a SheetViews element enumerates its child elements. Workbooks whose number of
        ' views differs are treated as different before any zoom is read.
        If workSheetView.Count <> answerSheetView.Count Then
            Return False
        End If

        ' Only the first sheetView is inspected. Any further views are covered only by the count
        ' check above.
        Dim workView As SheetView = workSheetView.Elements(Of SheetView).FirstOrDefault
        Dim answerView As SheetView = answerSheetView.Elements(Of SheetView).FirstOrDefault
        If workView Is Nothing AndAlso answerView Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workView, answerView) Then
            Return False
        End If

        ' Both ZoomScale and ZoomScaleNormal must agree. For example, 100/100 against 100/85
        ' returns False.
        If Not Me.IsSameVal_OpenXmlSimpleType(workView.ZoomScale, answerView.ZoomScale) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workView.ZoomScaleNormal, answerView.ZoomScaleNormal) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' シートビュービューの設定が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="sheetIndexType">sheetIndexのハンドリング。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSameSheetViewValues(
            sheetIndex As Integer,
            Optional sheetIndexType As AbstractSpreadsheetVerifier.SheetIndexType = AbstractSpreadsheetVerifier.SheetIndexType.Document) As Boolean

        ' Same 1-based to 0-based shift as IsSamePageMargins, applied to one index shared by both
        ' documents.
        Dim index As Integer = sheetIndex
        If sheetIndexType = AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument Then
            index -= 1
        End If

        Dim workSheet As Worksheet = Me.WorkDocument.GetWorkSheetPart(index).Worksheet
        Dim answerSheet As Worksheet = Me.AnswerDocument.GetWorkSheetPart(index).Worksheet

        Dim workSheetView As SheetViews = workSheet.SheetViews
        Dim answerSheetView As SheetViews = answerSheet.SheetViews

        ' A different number of views is a mismatch before the View attribute is read.
        If workSheetView.Count <> answerSheetView.Count Then
            Return False
        End If

        Dim workView As SheetView = workSheetView.Elements(Of SheetView).FirstOrDefault
        Dim answerView As SheetView = answerSheetView.Elements(Of SheetView).FirstOrDefault

        ' Compares the view mode attribute (normal, page break preview or page layout) of the
        ' first sheetView only.
        If Not Me.IsSameVal_OpenXmlSimpleType(workView.View, answerView.View) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' 選択範囲が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="workSheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSameSheetViewSelections(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean

        ' Unlike the methods above, there is no -1 guard here. The indices go straight to
        ' GetSheetViews.
        Dim workSheetView As SheetViews = Me.WorkDocument.GetSheetViews(workSheetIndex)
        Dim answerSheetView As SheetViews = Me.AnswerDocument.GetSheetViews(answerSheetIndex)

        If workSheetView.Count <> answerSheetView.Count Then
            Return False
        End If

        ' Views are paired by position: view i of the work sheet is compared with view i of the
        ' answer sheet. The count check above keeps both sides in range.
        For i As Integer = 0 To workSheetView.Count - 1
            Dim workView As SheetView = CType(workSheetView.ElementAtOrDefault(i), SheetView)
            Dim answerView As SheetView = CType(answerSheetView.ElementAtOrDefault(i), SheetView)

            Dim workSelections As IEnumerable(Of Selection) = workView.Elements(Of Selection)
            Dim answerSelections As IEnumerable(Of Selection) = answerView.Elements(Of Selection)

            ' Each paired view must hold the same number of selection elements. For example, one
            ' selection against two returns False before any content is compared.
            If workSelections.Count <> answerSelections.Count Then
                Return False
            End If

            ' Selections are also paired by position, so the same ranges stored in a different
            ' order count as a mismatch.
            For ii As Integer = 0 To workSelections.Count - 1
                Dim workSelection As Selection = workSelections.ElementAtOrDefault(ii)
                Dim answerSelection As Selection = answerSelections.ElementAtOrDefault(ii)
                If Not IsSameSelection(workSelection, answerSelection) Then
                    Return False
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' 選択範囲が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="workSelection">比較元の選択セル情報。</param>
    ''' <param name="answerSelection">比較先の選択セル情報。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSameSelection(workSelection As Selection, answerSelection As Selection) As Boolean

        ' This runs first because either argument may be Nothing. It screens the case where only
        ' one selection exists.
        If Me.IsExistEither(workSelection, answerSelection) Then
            Return False
        End If

        ' After the one-sided check, a missing answer selection means both are missing, which is a
        ' match.
        If answerSelection Is Nothing Then
            Return True
        End If

        ' The active cell, its index within the selected ranges and the sqref list must all agree.
        ' Pane is not compared.
        If Not Me.IsSameVal_OpenXmlSimpleType(workSelection.ActiveCell, answerSelection.ActiveCell) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workSelection.ActiveCellId, answerSelection.ActiveCellId) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workSelection.SequenceOfReferences, answerSelection.SequenceOfReferences) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' ワークシート内の指定行の行グループレベルが、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">ワークシート番号。</param>
    ''' <param name="row">行番号。</param>
    ''' <param name="isCheckCollapsed">「グループを折りたたむ」可否をチェックする場合、True。</param>
    ''' <param name="sheetIndexType">sheetIndexのハンドリング。</param>
    ''' <returns>一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSameOutlineLevel(
            sheetIndex As Integer,
            row As Integer,
            isCheckCollapsed As Boolean,
            Optional sheetIndexType As AbstractSpreadsheetVerifier.SheetIndexType = AbstractSpreadsheetVerifier.SheetIndexType.Document
            ) As Boolean

        ' The sheet index follows the same SheetIndexType rule as the other single-index methods.
        ' The row number is passed through unchanged to GetRow.
        Dim index As Integer = sheetIndex
        If sheetIndexType = AbstractSpreadsheetVerifier.SheetIndexType.OfficeDocument Then
            index -= 1
        End If

        Dim workRow As Row = Me.WorkDocument.GetRow(index, row)
        Dim answerRow As Row = Me.AnswerDocument.GetRow(index, row)
        ' A row that is absent in both documents matches. A row present on only one side does not.
        If workRow Is Nothing AndAlso answerRow Is Nothing Then
            Return True
        ElseIf workRow Is Nothing AndAlso answerRow IsNot Nothing Then
            Return False
        ElseIf workRow IsNot Nothing AndAlso answerRow Is Nothing Then
            Return False
        End If

        ' OutlineLevel is always compared. Collapsed and Hidden are compared only when
        ' isCheckCollapsed is True.
        If Not Me.IsSameVal_OpenXmlSimpleType(workRow.OutlineLevel, answerRow.OutlineLevel) Then Return False
        If isCheckCollapsed Then
            If Not Me.IsSameVal_OpenXmlSimpleType(workRow.Collapsed, answerRow.Collapsed) Then Return False
            ' Hidden is compared only when the work row carries both the OutlineLevel and
            ' Collapsed attributes. This depends on the attributes being present, not on their
            ' values. For example, a row with outlineLevel=1 and collapsed=1 must also agree on
            ' hidden.
            If workRow.OutlineLevel IsNot Nothing AndAlso workRow.Collapsed IsNot Nothing Then
                If Not Me.IsSameVal_OpenXmlSimpleType(workRow.Hidden, answerRow.Hidden) Then Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' シート見出し（シートタブ）の色設定が、比較元と比較先で一致しているかを判定します。
    ''' </summary>
    ''' <param name="sheetName">模範解答におけるシート名。</param>
    ''' <returns>色設定が一致している場合、True。一致していない場合、False。</returns>
    Protected Function IsSameTabColor(sheetName As String) As Boolean

        ' Both worksheets are found by the same name. If it is missing in either workbook, the
        ' result is False.
        Dim workSheet As Worksheet = Me.WorkDocument.GetWorkSheet(sheetName)
        Dim answerSheet As Worksheet = Me.AnswerDocument.GetWorkSheet(sheetName)

        If workSheet Is Nothing OrElse answerSheet Is Nothing Then
            Return False
        End If

        Dim workProperty As SheetProperties = workSheet.SheetProperties
        Dim answerProperty As SheetProperties = answerSheet.SheetProperties

        ' A sheet without SheetProperties has no tab colour, so it matches only an uncoloured tab.
        If workProperty Is Nothing OrElse answerProperty Is Nothing Then
            Return (workProperty Is Nothing OrElse workProperty.TabColor Is Nothing) AndAlso (answerProperty Is Nothing OrElse answerProperty.TabColor Is Nothing)
        End If

        ' A tab colour set on only one side is a mismatch. An uncoloured tab on both sides is a
        ' match.
        If workProperty.TabColor IsNot Nothing AndAlso answerProperty.TabColor Is Nothing Then
            Return False
        ElseIf workProperty.TabColor Is Nothing AndAlso answerProperty.TabColor IsNot Nothing Then
            Return False
        ElseIf workProperty.TabColor Is Nothing AndAlso answerProperty.TabColor Is Nothing Then
            Return True
        End If

        ' The answer drives the check. An RGB value is required and compared only when the
        ' answer's tab colour has one, so an extra RGB on the work side alone is ignored. If the
        ' answer colour has neither Rgb nor Theme, the method returns True.
        If answerProperty.TabColor.Rgb IsNot Nothing Then
            If workProperty.TabColor.Rgb Is Nothing Then
                Return False
            Else
                If Me.IsSameVal_OpenXmlSimpleType(workProperty.TabColor.Rgb, answerProperty.TabColor.Rgb) = False Then
                    Return False
                End If
            End If
        End If
        ' A theme colour is judged together with its tint. For example, theme 4 with tint 0.4
        ' against theme 4 with no tint depends on how IsSameVal_OpenXmlSimpleType treats the
        ' missing value.
        If answerProperty.TabColor.Theme IsNot Nothing Then
            If workProperty.TabColor.Theme Is Nothing Then
                Return False
            Else
                If Me.IsSameVal_OpenXmlSimpleType(workProperty.TabColor.Theme, answerProperty.TabColor.Theme) = False Then
                    Return False
                End If
                If Me.IsSameVal_OpenXmlSimpleType(workProperty.TabColor.Tint, answerProperty.TabColor.Tint) = False Then
                    Return False
                End If
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' アクティブセルのハイパーリンク情報が、比較元の解答用紙と模範解答で一致するかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="row">ハイパーリンクが設定されている行番号。</param>
    ''' <param name="columnLetter">ハイパーリンクが設定されている列名。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>アクティブセルのハイパーリンク情報が一致する場合、True。一致しない場合、False。</returns>
    Protected Function IsSameCellHyperLink(
            sheetIndex As Integer,
            row As Integer,
            columnLetter As String,
            answerSheetIndex As Integer) As Boolean
        ' Converts the column letter to a number and hands off to the numeric overload, so both
        ' overloads share one comparison path.
        Return IsSameCellHyperLink(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' アクティブセルのハイパーリンク情報が、比較元の解答用紙と模範解答で一致するかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="column">ハイパーリンクが設定されている列番号</param>
    ''' <param name="row">ハイパーリンクが設定されている行番号。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>アクティブセルのハイパーリンク情報が一致する場合、True。一致しない場合、False。</returns>
    Protected Function IsSameCellHyperLink(
            sheetIndex As Integer,
            row As Integer,
            column As Integer,
            answerSheetIndex As Integer) As Boolean

        ' Either sheet index being -1 means no match.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        ' The same row and column are looked up in both sheets. Only the sheet index differs
        ' between the work and answer documents.
        Dim workHyperlink As Hyperlink = Me.WorkDocument.GetCellHyperLink(sheetIndex, row, column)
        Dim answerHyperlink As Hyperlink = Me.AnswerDocument.GetCellHyperLink(answerSheetIndex, row, column)

        ' A cell without a hyperlink on both sides matches. A link on only one side is caught by
        ' IsExistEither next.
        If workHyperlink Is Nothing AndAlso answerHyperlink Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workHyperlink, answerHyperlink) Then
            Return False
        End If

        ' The cell reference and the in-workbook Location are compared before the external target,
        ' which is stored separately and fetched below.
        If Not Me.IsSameVal_OpenXmlSimpleType(workHyperlink.Reference, answerHyperlink.Reference) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workHyperlink.Location, answerHyperlink.Location) Then Return False

        Dim workUri As Uri = Me.WorkDocument.GetCellHyperLinkUri(sheetIndex, row, column)
        Dim answerUri As Uri = Me.AnswerDocument.GetCellHyperLinkUri(answerSheetIndex, row, column)
        ' No target URI on either side, as with a link that only has a Location, counts as equal
        ' once Reference and Location have matched.
        If workUri Is Nothing AndAlso answerUri Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workUri, answerUri) Then
            Return False
        End If
        ' The targets are compared through their AbsoluteUri strings with an exact, case-sensitive
        ' equality.
        If workUri.AbsoluteUri.Equals(answerUri.AbsoluteUri) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 結合セルのハイパーリンク情報が、比較元の解答用紙と模範解答で一致するかを判定します。
    ''' </summary>
    ''' <param name="sheetIndex">比較元のシート番号（0から始まる）。</param>
    ''' <param name="mergeCellAddress">結合セル範囲の座標。</param>
    ''' <param name="answerSheetIndex">比較先のシート番号（0から始まる）。</param>
    ''' <returns>結合セルのハイパーリンク情報が一致する場合、True。一致しない場合、False。</returns>
    Protected Function IsSameMergeCellHyperLink(
            sheetIndex As Integer,
            mergeCellAddress As String,
            answerSheetIndex As Integer) As Boolean

        ' Same -1 guard as the single-cell version.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        End If

        ' The hyperlink is located by the merged range address, such as "B2:D4". The same address
        ' is used in both documents.
        Dim workHyperlink As Hyperlink = Me.WorkDocument.GetMergeCellHyperLink(sheetIndex, mergeCellAddress)
        Dim answerHyperlink As Hyperlink = Me.AnswerDocument.GetMergeCellHyperLink(answerSheetIndex, mergeCellAddress)

        ' Mirrors IsSameCellHyperLink: no link in both is a match, and a link on one side only is
        ' a mismatch.
        If workHyperlink Is Nothing AndAlso answerHyperlink Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workHyperlink, answerHyperlink) Then
            Return False
        End If

        ' Reference and Location must agree before the external target is checked.
        If Not Me.IsSameVal_OpenXmlSimpleType(workHyperlink.Reference, answerHyperlink.Reference) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workHyperlink.Location, answerHyperlink.Location) Then Return False

        Dim workUri As Uri = Me.WorkDocument.GetMergeCellHyperLinkUri(sheetIndex, mergeCellAddress)
        Dim answerUri As Uri = Me.AnswerDocument.GetMergeCellHyperLinkUri(answerSheetIndex, mergeCellAddress)

        ' With Reference and Location equal, the absence of a target URI in both documents is a
        ' match.
        If workUri Is Nothing AndAlso answerUri Is Nothing Then
            Return True
        End If
        If Me.IsExistEither(workUri, answerUri) Then
            Return False
        End If
        ' External targets must match exactly as absolute URI strings.
        If workUri.AbsoluteUri.Equals(answerUri.AbsoluteUri) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' アクティブセルのセルの種類が一致するかを判定します。
    ''' </summary>
    ''' <param name="row">アクティブセルが配置されている行。</param>
    ''' <param name="column">アクティブセルが配置されている列。</param>
    ''' <param name="sheetName">模範解答におけるシート名。</param>
    ''' <returns>一致する場合、True。一致しない場合、False。</returns>
    Protected Function IsSameCellDataType(
        sheetName As String,
        row As Integer,
        column As Integer
    ) As Boolean

        ' The sheet is resolved by name in each workbook separately, so it may sit at different
        ' positions in the two files.
        Dim workSheet As Integer = Me.WorkDocument.GetSheetIndex(sheetName)
        Dim answerSheet As Integer = Me.AnswerDocument.GetSheetIndex(sheetName)

        If workSheet = -1 OrElse answerSheet = -1 Then
            Return False
        End If

        '■比較元のシートからセルを取得する。
        Dim workCell As Cell = Me.WorkDocument.GetCell(workSheet, row, column)

        '■比較先のシートからセルを取得する。
        Dim answerCell As Cell = Me.AnswerDocument.GetCell(answerSheet, row, column)

        ' A cell missing from both sheets has no type to compare, so this is a match.
        If workCell Is Nothing AndAlso answerCell Is Nothing Then
            Return True
        End If

        ' A stored cell without a t attribute takes the default number type in SpreadsheetML. It
        ' is treated as equal to a cell that does not exist on the other side.
        If workCell IsNot Nothing AndAlso workCell.DataType Is Nothing AndAlso answerCell Is Nothing Then
            Return True
        End If

        ' Mirror of the previous case: an absent work cell matches an answer cell with no explicit
        ' type.
        If workCell Is Nothing AndAlso answerCell IsNot Nothing AndAlso answerCell.DataType Is Nothing Then
            Return True
        End If

        ' Any other one-sided case means one cell has an explicit type and the other cell is
        ' missing, which is a mismatch.
        If workCell Is Nothing OrElse answerCell Is Nothing Then
            Return False
        End If

        ' Both cells exist, so their DataType attributes decide the result.
        Return IsSameVal_OpenXmlSimpleType(workCell.DataType, answerCell.DataType)

    End Function

    ''' <summary>
    ''' データの入力規則が一致するかを判定します。
    ''' </summary>
    ''' <param name="sheetName">対象のシート名</param>
    ''' <param name="address">対象のアドレス範囲</param>
    ''' <returns>一致する場合、True。一致しない場合、False。</returns>
    Protected Function IsSameDataValidation(
        sheetName As String,
        address As String
    ) As Boolean
        '■シートを取得する。
        Dim workSheet As Integer = Me.WorkDocument.GetSheetIndex(sheetName)
        ' Lookup by name in each workbook, with -1 from GetSheetIndex meaning the sheet is
        ' missing.
        Dim answerSheet As Integer = Me.AnswerDocument.GetSheetIndex(sheetName)

        If workSheet = -1 OrElse answerSheet = -1 Then
            Return False
        End If

        '■比較元のシートから入力規則を取得する。
        Dim workData As DataValidation = Me.WorkDocument.GetDataValidation(workSheet, address)

        '■比較先のシートから入力規則を取得する。
        Dim answerData As DataValidation = Me.AnswerDocument.GetDataValidation(answerSheet, address)

        ' A range without a validation rule in both workbooks matches. A rule present on only one
        ' side does not.
        If workData Is Nothing AndAlso answerData Is Nothing Then
            Return True
        End If
        If workData Is Nothing AndAlso answerData IsNot Nothing Then
            Return False
        End If
        If workData IsNot Nothing AndAlso answerData Is Nothing Then
            Return False
        End If

        ' Every attribute of the rule is compared, from blank handling, error and prompt messages,
        ' IME mode and operator to the dropdown flags and the rule type. The address used for the
        ' lookup is not compared again.
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.AllowBlank, answerData.AllowBlank) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.Error, answerData.Error) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.ErrorStyle, answerData.ErrorStyle) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.ErrorTitle, answerData.ErrorTitle) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.ImeMode, answerData.ImeMode) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.[Operator], answerData.[Operator]) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.Prompt, answerData.Prompt) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.PromptTitle, answerData.PromptTitle) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.ShowDropDown, answerData.ShowDropDown) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.ShowErrorMessage, answerData.ShowErrorMessage) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.ShowInputMessage, answerData.ShowInputMessage) Then Return False
        If Not Me.IsSameVal_OpenXmlSimpleType(workData.Type, answerData.Type) Then Return False
        ' Formula1 and Formula2 are child elements rather than attributes, so they go through
        ' IsSameVal_OpenXmlLeafElement instead of the simple-type comparison.
        If Not Me.IsSameVal_OpenXmlLeafElement(workData.Formula1, answerData.Formula1) Then Return False
        If Not Me.IsSameVal_OpenXmlLeafElement(workData.Formula2, answerData.Formula2) Then Return False

        Return True

    End Function

End Class
