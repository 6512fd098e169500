' Decides whether the conditional formatting on one range of a submitted workbook matches the
' formatting on the same range of an answer workbook, using the shared WorkDocument and
' AnswerDocument. Both the classic rule list and the Office 2010 extension rule list are read for
' each side. The classic rules are paired by priority and compared type by type, and the font and
' fill they apply are compared too. Data bars join the two lists through an extension id. Icon
' sets are compared from the extension list. Any difference returns False at once, and only a full
' pass returns True.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports X14 = DocumentFormat.OpenXml.Office2010.Excel

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "protected"
    ''' <summary>
    ''' Returns True when both workbooks format the given address the same way. The work sheet is
    ''' found by sheetIndex and the answer sheet by answerSheetIndex, so the two indexes may differ.
    ''' expectedExpressionList is used only for Expression rules, where it lists extra formula texts
    ''' that the work side may use in place of the answer's formula.
    ''' </summary>
    Protected Overloads Function IsSameConditionalFormatting(
ByVal sheetIndex As Integer,
ByVal address As String,
ByVal answerSheetIndex As Integer,
Optional ByVal expectedExpressionList As List(Of String) = Nothing) As Boolean
        ' Four lookups, one per workbook and per rule list (classic and x14). Every later step
        ' assumes that each list is either present on both sides or absent on both; the checks
        ' below make that so.
        Dim wcf As ConditionalFormatting = WorkDocument.GetConditionalFormatting(sheetIndex, address)
        Dim acf As ConditionalFormatting = AnswerDocument.GetConditionalFormatting(answerSheetIndex, address)
        Dim wcfNew As X14.ConditionalFormatting = WorkDocument.GetX14ConditionalFormatting(sheetIndex, address)
        Dim acfNew As X14.ConditionalFormatting = AnswerDocument.GetX14ConditionalFormatting(answerSheetIndex, address)

        ' Nothing to compare on either side counts as a match. Each later branch fails as soon as
        ' one workbook has a rule list that the other lacks. After this block, a non-null wcf
        ' implies a non-null acf, and a non-null wcfNew implies a non-null acfNew.
        If wcf Is Nothing AndAlso acf Is Nothing AndAlso wcfNew Is Nothing AndAlso acfNew Is Nothing Then
            Return True
        ElseIf wcf Is Nothing AndAlso acf IsNot Nothing Then
            Return False
        ElseIf wcf IsNot Nothing AndAlso acf Is Nothing Then
            Return False
        ElseIf wcfNew Is Nothing AndAlso acfNew IsNot Nothing Then
            Return False
        ElseIf wcfNew IsNot Nothing AndAlso acfNew Is Nothing Then
            Return False
        End If

        If wcf IsNot Nothing Then
            ' Rules are ordered by Priority, so the first work rule is compared with the first
            ' answer rule, and so on. This pairs rules by their rank among the range's rules, not
            ' by where they appear in the XML. For example, work priorities 3 and 1 line up with
            ' answer priorities 2 and 5 as (1,2) and (3,5). Priority.Value is read without a null
            ' check, so every rule is taken to have a priority.
            Dim wcfr = From cfr In wcf.Elements(Of ConditionalFormattingRule)() Order By cfr.Priority.Value
            Dim acfr = From cfr In acf.Elements(Of ConditionalFormattingRule)() Order By cfr.Priority.Value
            ' A different number of rules on the range fails before any pairing is tried. The
            ' query is evaluated again on each Count() call and on each indexed access.
            If wcfr.Count() <> acfr.Count() Then
                Return False
            End If
            For i As Integer = 0 To wcfr.Count() - 1
                ' Indexing the query in Visual Basic goes through ElementAtOrDefault on the
                ' ordered sequence. Because both counts are equal, each index yields a rule on
                ' both sides.
                Dim w = wcfr(i)
                Dim a = acfr(i)
                ' Type, Percent and Rank are compared for every rule type before the type-specific
                ' checks. Each comparison is handed to IsSameVal_OpenXmlSimpleType with no third
                ' argument.
                If Not IsSameVal_OpenXmlSimpleType(w.Type, a.Type, Nothing) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(w.Percent, a.Percent, Nothing) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(w.Rank, a.Rank, Nothing) Then
                    Return False
                End If

                ' The branch follows the work rule's type, which the Type comparison above has
                ' already matched against the answer rule.
                Select Case w.Type.Value
                    Case ConditionalFormatValues.DataBar
                        ' µ―¶――ζδΈ¬
                        Dim w_dataBar As DataBar = w.Elements(Of DataBar)().FirstOrDefault()
                        Dim a_dataBar As DataBar = a.Elements(Of DataBar)().FirstOrDefault()

                        '   βͺ«²β
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBar.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Color)().FirstOrDefault().Rgb, a_dataBar.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Color)().FirstOrDefault().Rgb, Nothing) Then
                            Return False
                        End If

                        ' Ω΅―μγ·
                        Dim w_ext As ConditionalFormattingRuleExtension = w.Descendants(Of ConditionalFormattingRuleExtension)().FirstOrDefault()
                        Dim a_ext As ConditionalFormattingRuleExtension = a.Descendants(Of ConditionalFormattingRuleExtension)().FirstOrDefault()
                        Dim w_conid As X14.Id = If(w_ext Is Nothing, Nothing, w_ext.Elements(Of X14.Id)().FirstOrDefault())
                        Dim a_conid As X14.Id = If(a_ext Is Nothing, Nothing, a_ext.Elements(Of X14.Id)().FirstOrDefault())
                        If w_conid Is Nothing Xor a_conid Is Nothing Then
                            Return False
                        End If
                        If w_conid Is Nothing Then
                            Exit Select
                        End If

                        ' Ω΅―μγ·
                        Dim wcfNewRule As X14.ConditionalFormattingRule = If(wcfNew Is Nothing, Nothing, wcfNew.Elements(Of X14.ConditionalFormattingRule)().FirstOrDefault(Function(cfr) cfr.Id.Value = w_conid.Text))
                        Dim acfNewRule As X14.ConditionalFormattingRule = If(acfNew Is Nothing, Nothing, acfNew.Elements(Of X14.ConditionalFormattingRule)().FirstOrDefault(Function(cfr) cfr.Id.Value = a_conid.Text))
                        If wcfNewRule Is Nothing Xor acfNewRule Is Nothing Then
                            Return False
                        End If
                        If wcfNewRule Is Nothing Then
                            Exit Select
                        End If

                        '   βͺ«²β
                        Dim w_dataBarNew As X14.DataBar = wcfNewRule.Elements(Of X14.DataBar)().FirstOrDefault()
                        Dim a_dataBarNew As X14.DataBar = acfNewRule.Elements(Of X14.DataBar)().FirstOrDefault()

                        '-->β ’ί³ββΚέ
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.AxisPosition, a_dataBarNew.AxisPosition, Nothing) Then
                            Return False
                        End If
                        '-->β ’ί³βγ©―βΚέ
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.Gradient, a_dataBarNew.Gradient, Nothing) Then
                            Return False
                        End If
                        '-->β ’ί³βγ·γΌγΉΚέ
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.Border, a_dataBarNew.Border, Nothing) Then
                            Return False
                        End If
                        '-->γδΚ½
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.Direction, a_dataBarNew.Direction, Nothing) Then
                            Return False
                        End If
                        '-->⁈ βι«
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.MaxLength, a_dataBarNew.MaxLength, Nothing) Then
                            Return False
                        End If
                        '-->⁈ ββξε³ι―
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.MinLength, a_dataBarNew.MinLength, Nothing) Then
                            Return False
                        End If
                        '-->γδΚ½μ©ί²Έδη½εγ«κεΉε²Έ
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.NegativeBarBorderColorSameAsPositive, a_dataBarNew.NegativeBarBorderColorSameAsPositive, Nothing) Then
                            Return False
                        End If
                        '-->γδΚ½μ©ί²Έδη½εγ«κεΉε²Έ
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.NegativeBarColorSameAsPositive, a_dataBarNew.NegativeBarColorSameAsPositive, Nothing) Then
                            Return False
                        End If
                        '-->‑ΰΰ‘·γΌγΉγγΌζε€Ί
                        If Not IsSameVal_OpenXmlSimpleType(w_dataBarNew.ShowValue, a_dataBarNew.ShowValue, Nothing) Then
                            Return False
                        End If
                        '-->μβΫ³―
                        Dim w_betweenValNew As IEnumerable(Of X14.ConditionalFormattingValueObject) = w_dataBarNew.Elements(Of X14.ConditionalFormattingValueObject)()
                        Dim a_betweenValNew As IEnumerable(Of X14.ConditionalFormattingValueObject) = a_dataBarNew.Elements(Of X14.ConditionalFormattingValueObject)()
                        If w_betweenValNew.Count() <> a_betweenValNew.Count() Then
                            Return False
                        End If
                        For j As Integer = 0 To w_betweenValNew.Count() - 1
                            '---->ββγζεΉ(w_dataBar.Type)
                            If Not IsSameVal_OpenXmlSimpleType(w_betweenValNew(j).Type, a_betweenValNew(j).Type, Nothing) Then
                                Return False
                            End If
                            If Not IsSameVal_OpenXmlSimpleType(w_betweenValNew(j).GreaterThanOrEqual, a_betweenValNew(j).GreaterThanOrEqual, Nothing) Then
                                Return False
                            End If
                        Next

                        '-->β―«―
                        '---->βͺ«²β
                        Dim w_borderColorNew As X14.BorderColor = w_dataBarNew.Elements(Of X14.BorderColor)().FirstOrDefault
                        Dim a_borderColorNew As X14.BorderColor = a_dataBarNew.Elements(Of X14.BorderColor)().FirstOrDefault
                        If w_borderColorNew IsNot Nothing OrElse a_borderColorNew IsNot Nothing Then
                            If w_borderColorNew Is Nothing Then Return False
                            If a_borderColorNew Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_borderColorNew.Rgb, a_borderColorNew.Rgb, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_borderColorNew.Theme, a_borderColorNew.Theme, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_borderColorNew.Tint, a_borderColorNew.Tint, Nothing) Then Return False
                        End If

                        '-->Β«·ϋ―
                        '---->βͺ«²β
                        Dim w_negativeFillColorNew As X14.NegativeFillColor = w_dataBarNew.Elements(Of X14.NegativeFillColor)().FirstOrDefault
                        Dim a_negativeFillColorNew As X14.NegativeFillColor = a_dataBarNew.Elements(Of X14.NegativeFillColor)().FirstOrDefault
                        If w_negativeFillColorNew IsNot Nothing OrElse a_negativeFillColorNew IsNot Nothing Then
                            If w_negativeFillColorNew Is Nothing Then Return False
                            If a_negativeFillColorNew Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_negativeFillColorNew.Rgb, a_negativeFillColorNew.Rgb, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_negativeFillColorNew.Theme, a_negativeFillColorNew.Theme, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_negativeFillColorNew.Tint, a_negativeFillColorNew.Tint, Nothing) Then Return False
                        End If

                        '-->Β«·ϋ― ·
                        '---->βͺ«²β
                        Dim w_negativeBorderColorNew As X14.NegativeBorderColor = w_dataBarNew.Elements(Of X14.NegativeBorderColor)().FirstOrDefault
                        Dim a_negativeBorderColorNew As X14.NegativeBorderColor = a_dataBarNew.Elements(Of X14.NegativeBorderColor)().FirstOrDefault
                        If w_negativeBorderColorNew IsNot Nothing OrElse a_negativeBorderColorNew IsNot Nothing Then
                            If w_negativeBorderColorNew Is Nothing Then Return False
                            If a_negativeBorderColorNew Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_negativeBorderColorNew.Rgb, a_negativeBorderColorNew.Rgb, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_negativeBorderColorNew.Theme, a_negativeBorderColorNew.Theme, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_negativeBorderColorNew.Tint, a_negativeBorderColorNew.Tint, Nothing) Then Return False
                        End If

                        '-->μΰͺΒο«
                        '---->βͺ«²β
                        Dim w_axisColorNew As X14.AxisColor = w_dataBarNew.Elements(Of X14.AxisColor)().FirstOrDefault
                        Dim a_axisColorNew As X14.AxisColor = a_dataBarNew.Elements(Of X14.AxisColor)().FirstOrDefault
                        If w_axisColorNew IsNot Nothing OrElse a_axisColorNew IsNot Nothing Then
                            If w_axisColorNew Is Nothing Then Return False
                            If a_axisColorNew Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_axisColorNew.Rgb, a_axisColorNew.Rgb, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_axisColorNew.Theme, a_axisColorNew.Theme, Nothing) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(w_axisColorNew.Tint, a_axisColorNew.Tint, Nothing) Then Return False
                        End If
                    ' Icon sets pass here with only the shared Type, Percent and Rank checks.
                    ' Their details are compared in the x14 section further down.
                    Case ConditionalFormatValues.IconSet

                    Case ConditionalFormatValues.ColorScale

                        ' The color scale's thresholds and colors are compared by position. In a
                        ' three-color scale, threshold j and color j on the work side are each
                        ' matched with threshold j and color j on the answer side.
                        Dim w_colorScale As ColorScale = w.Elements(Of ColorScale)().FirstOrDefault
                        Dim a_colorScale As ColorScale = a.Elements(Of ColorScale)().FirstOrDefault

                        '-->μβΫ³―
                        Dim w_conditionalFormatValueObjectList As IEnumerable(Of ConditionalFormatValueObject) = w_colorScale.Elements(Of ConditionalFormatValueObject)()
                        Dim a_conditionalFormatValueObjectList As IEnumerable(Of ConditionalFormatValueObject) = a_colorScale.Elements(Of ConditionalFormatValueObject)()
                        ' A different number of thresholds fails, for example a two-color scale
                        ' against a three-color one.
                        If w_conditionalFormatValueObjectList.Count() <> a_conditionalFormatValueObjectList.Count() Then
                            Return False
                        End If
                        For j As Integer = 0 To w_conditionalFormatValueObjectList.Count() - 1
                            Dim w_conditionalFormatValueObject As ConditionalFormatValueObject = w_conditionalFormatValueObjectList(j)
                            Dim a_conditionalFormatValueObject As ConditionalFormatValueObject = a_conditionalFormatValueObjectList(j)

                            ' Both the threshold Type and its Val text must match, so a percentile
                            ' of 50 and a number of 50 differ.
                            If Not IsSameVal_OpenXmlSimpleType(w_conditionalFormatValueObject.Type, a_conditionalFormatValueObject.Type, Nothing) Then
                                Return False
                            End If
                            If Not IsSameVal_OpenXmlSimpleType(w_conditionalFormatValueObject.Val, a_conditionalFormatValueObject.Val, Nothing) Then
                                Return False
                            End If
                        Next

                        ' The colors get their own count check, and then each color's Rgb, Theme
                        ' and Tint must agree at the same position.
                        Dim w_colorList As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.Color) = w_colorScale.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Color)()
                        Dim a_colorList As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.Color) = a_colorScale.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Color)()
                        If w_colorList.Count() <> a_colorList.Count() Then
                            Return False
                        End If
                        For j As Integer = 0 To w_colorList.Count() - 1
                            Dim w_color As DocumentFormat.OpenXml.Spreadsheet.Color = w_colorList(j)
                            Dim a_color As DocumentFormat.OpenXml.Spreadsheet.Color = a_colorList(j)

                            If Not IsSameVal_OpenXmlSimpleType(w_color.Rgb, a_color.Rgb, Nothing) Then
                                Return False
                            End If
                            If Not IsSameVal_OpenXmlSimpleType(w_color.Theme, a_color.Theme, Nothing) Then
                                Return False
                            End If
                            If Not IsSameVal_OpenXmlSimpleType(w_color.Tint, a_color.Tint, Nothing) Then
                                Return False
                            End If
                        Next
                    Case ConditionalFormatValues.Expression

                        ' The rule's first formula is compared as exact text with String.Equals,
                        ' which is case-sensitive and does not normalize spacing or references.
                        Dim w_formula As Formula = w.GetFirstChild(Of Formula)()
                        Dim a_formula As Formula = a.GetFirstChild(Of Formula)()
                        ' With no expected list, only the answer's own formula text is accepted.
                        If expectedExpressionList Is Nothing Then
                            If Not w_formula.Text.Equals(a_formula.Text) Then
                                Return False
                            End If
                        Else
                            ' When a list is given, the work formula passes if it equals the
                            ' answer formula or appears verbatim in the list. For example, an
                            ' answer of "$A1>10" with a list holding "A1>10" accepts either text,
                            ' and rejects "$A1>=11".
                            If Not w_formula.Text.Equals(a_formula.Text) Then
                                If Not expectedExpressionList.Contains(w_formula.Text) Then
                                    Return False
                                End If
                            End If
                        End If

                        ' The applied format is checked only when the answer rule has a FormatId.
                        ' If the answer has none, any format on the work rule is ignored. If the
                        ' answer has one and the work rule lacks one, the pair fails.
                        If a.FormatId IsNot Nothing Then
                            If w.FormatId Is Nothing Then
                                Return False
                            End If
                            ' Each FormatId is an index into its own workbook's differential
                            ' formats. The two indexes need not be equal, as long as the formats
                            ' they select look the same.
                            Dim w_difFormat As DifferentialFormat = WorkDocument.GetDifferentialFormat(w.FormatId.Value)
                            Dim a_difFormat As DifferentialFormat = AnswerDocument.GetDifferentialFormat(a.FormatId.Value)

                            Dim w_Font As DocumentFormat.OpenXml.Spreadsheet.Font = w_difFormat.Font
                            Dim a_Font As DocumentFormat.OpenXml.Spreadsheet.Font = a_difFormat.Font

                            ' Font bold, italic, underline, size and color are compared in turn
                            ' through the shared cell-font helpers, and then the fill is compared.
                            If Not IsSameCellFontBold(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontItalic(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontUnderLine(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontSize(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontColor(w_Font, a_Font) Then
                                Return False
                            End If

                            Dim w_fill As Fill = w_difFormat.Fill
                            Dim a_fill As Fill = a_difFormat.Fill
                            If Not IsSameFill(w_fill, a_fill) Then
                                Return False
                            End If
                        End If
                    Case ConditionalFormatValues.CellIs

                        Dim w_formula As Formula = w.GetFirstChild(Of Formula)()
                        Dim a_formula As Formula = a.GetFirstChild(Of Formula)()

                        ' When IsExistEither returns True for the two operators, the pair fails.
                        ' The operator values themselves are then compared.
                        If IsExistEither(w.[Operator], a.[Operator]) Then
                            Return False
                        End If

                        If Not IsSameVal_OpenXmlSimpleType(w.[Operator], a.[Operator], Nothing) Then
                            Return False
                        End If

                        ' The formula text is compared only for the four one-sided comparisons.
                        ' For operators such as Between or Equal, the formulas are not checked, so
                        ' a work rule with Between 1 and 5 matches an answer rule with Between 2
                        ' and 9.
                        Select Case w.[Operator].Value
                            Case ConditionalFormattingOperatorValues.LessThan,
                            ConditionalFormattingOperatorValues.LessThanOrEqual,
                            ConditionalFormattingOperatorValues.GreaterThanOrEqual,
                            ConditionalFormattingOperatorValues.GreaterThan
                                If Not w_formula.Text.Equals(a_formula.Text) Then
                                    Return False
                                End If
                        End Select

                        ' Same answer-driven format check as in the Expression branch. The font
                        ' attributes and the fill of the two differential formats must agree.
                        If a.FormatId IsNot Nothing Then
                            If w.FormatId Is Nothing Then
                                Return False
                            End If
                            Dim w_difFormat As DifferentialFormat = WorkDocument.GetDifferentialFormat(w.FormatId.Value)
                            Dim a_difFormat As DifferentialFormat = AnswerDocument.GetDifferentialFormat(a.FormatId.Value)

                            Dim w_Font As DocumentFormat.OpenXml.Spreadsheet.Font = w_difFormat.Font
                            Dim a_Font As DocumentFormat.OpenXml.Spreadsheet.Font = a_difFormat.Font

                            If Not IsSameCellFontBold(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontItalic(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontUnderLine(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontSize(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontColor(w_Font, a_Font) Then
                                Return False
                            End If

                            Dim w_fill As Fill = w_difFormat.Fill
                            Dim a_fill As Fill = a_difFormat.Fill
                            If Not IsSameFill(w_fill, a_fill) Then
                                Return False
                            End If
                        End If
                    Case ConditionalFormatValues.AboveAverage
                        ' EqualAverage must be present on both sides or on neither, and when
                        ' present its values must match.
                        If w.EqualAverage Is Nothing Xor a.EqualAverage Is Nothing Then
                            Return False
                        End If
                        If w.EqualAverage IsNot Nothing AndAlso a.EqualAverage IsNot Nothing Then
                            If Not IsSameVal_OpenXmlSimpleType(w.EqualAverage, a.EqualAverage, Nothing) Then
                                Return False
                            End If
                        End If
                        ' The standard deviation count follows the same rule: both present or both
                        ' absent, with equal values when present.
                        If w.StdDev Is Nothing Xor a.StdDev Is Nothing Then
                            Return False
                        End If
                        If w.StdDev IsNot Nothing AndAlso a.StdDev IsNot Nothing Then
                            If Not IsSameVal_OpenXmlSimpleType(w.StdDev, a.StdDev, Nothing) Then
                                Return False
                            End If
                        End If
                        ' Same answer-driven check of font and fill through each workbook's own
                        ' differential format.
                        If a.FormatId IsNot Nothing Then
                            If w.FormatId Is Nothing Then
                                Return False
                            End If
                            Dim w_difFormat As DifferentialFormat = WorkDocument.GetDifferentialFormat(w.FormatId.Value)
                            Dim a_difFormat As DifferentialFormat = AnswerDocument.GetDifferentialFormat(a.FormatId.Value)

                            Dim w_Font As DocumentFormat.OpenXml.Spreadsheet.Font = w_difFormat.Font
                            Dim a_Font As DocumentFormat.OpenXml.Spreadsheet.Font = a_difFormat.Font

                            If Not IsSameCellFontBold(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontItalic(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontUnderLine(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontSize(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontColor(w_Font, a_Font) Then
                                Return False
                            End If

                            Dim w_fill As Fill = w_difFormat.Fill
                            Dim a_fill As Fill = a_difFormat.Fill
                            If Not IsSameFill(w_fill, a_fill) Then
                                Return False
                            End If
                        End If
                    Case ConditionalFormatValues.Top10
                        'Top10ε€ΉζΊ δλ£
                        If w.Bottom Is Nothing Xor a.Bottom Is Nothing Then
                            Return False
                        End If
                        If w.Bottom IsNot Nothing AndAlso a.Bottom IsNot Nothing Then
                            If w.Bottom.Value Xor a.Bottom.Value Then
                                Return False
                            End If
                        End If
                        '   λγ Ήγγββ
                        If w.Rank Is Nothing Xor a.Rank Is Nothing Then
                            Return False
                        End If
                        If w.Rank IsNot Nothing AndAlso a.Rank IsNot Nothing Then
                            If Not IsSameVal_OpenXmlSimpleType(w.Rank, a.Rank, Nothing) Then
                                Return False
                            End If
                        End If

                        ' Same answer-driven check of font and fill as in the other branches.
                        If a.FormatId IsNot Nothing Then
                            If w.FormatId Is Nothing Then
                                Return False
                            End If
                            Dim w_difFormat As DifferentialFormat = WorkDocument.GetDifferentialFormat(w.FormatId.Value)
                            Dim a_difFormat As DifferentialFormat = AnswerDocument.GetDifferentialFormat(a.FormatId.Value)

                            Dim w_Font As DocumentFormat.OpenXml.Spreadsheet.Font = w_difFormat.Font
                            Dim a_Font As DocumentFormat.OpenXml.Spreadsheet.Font = a_difFormat.Font

                            If Not IsSameCellFontBold(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontItalic(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontUnderLine(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontSize(w_Font, a_Font) Then
                                Return False
                            End If
                            If Not IsSameCellFontColor(w_Font, a_Font) Then
                                Return False
                            End If

                            Dim w_fill As Fill = w_difFormat.Fill
                            Dim a_fill As Fill = a_difFormat.Fill
                            If Not IsSameFill(w_fill, a_fill) Then
                                Return False
                            End If
                        End If
                    ' Any other rule type passes once Type, Percent and Rank agree.
                    Case Else
                End Select
            Next
        End If

        ' The x14 extension list is compared only when the work side has one, and the checks at
        ' the top guarantee that the answer side has one too. Data bar rules are left out because
        ' the classic loop already reached them through their ids. The remaining x14 rules are
        ' then paired by Priority in the same way as the classic rules.
        If wcfNew IsNot Nothing Then

            Dim excludeTypeList As New List(Of ConditionalFormatValues)
            excludeTypeList.Add(ConditionalFormatValues.DataBar)
            Dim wcfrNew = From cfr In wcfNew.Elements(Of X14.ConditionalFormattingRule)() Where Not excludeTypeList.Contains(cfr.Type.Value) Order By cfr.Priority.Value
            Dim acfrNew = From cfr In acfNew.Elements(Of X14.ConditionalFormattingRule)() Where Not excludeTypeList.Contains(cfr.Type.Value) Order By cfr.Priority.Value
            ' After data bars are filtered out, the count of remaining x14 rules must match on
            ' both sides.
            If wcfrNew.Count() <> acfrNew.Count() Then
                Return False
            End If
            For i As Integer = 0 To wcfrNew.Count() - 1

                Dim w = wcfrNew(i)
                Dim a = acfrNew(i)
                If Not IsSameVal_OpenXmlSimpleType(w.Type, a.Type, Nothing) Then
                    Return False
                End If

                ' Only icon sets get a detailed comparison. The flags Reverse, ShowValue and
                ' Custom must all agree.
                Select Case w.Type.Value
                    Case ConditionalFormatValues.IconSet

                        Dim w_IconSet As X14.IconSet = w.Elements(Of X14.IconSet)().FirstOrDefault()
                        Dim a_IconSet As X14.IconSet = a.Elements(Of X14.IconSet)().FirstOrDefault()

                        If Not IsSameVal_OpenXmlSimpleType(w_IconSet.Reverse, a_IconSet.Reverse, Nothing) Then
                            Return False
                        End If

                        If Not IsSameVal_OpenXmlSimpleType(w_IconSet.ShowValue, a_IconSet.ShowValue, Nothing) Then
                            Return False
                        End If

                        If Not IsSameVal_OpenXmlSimpleType(w_IconSet.Custom, a_IconSet.Custom, Nothing) Then
                            Return False
                        End If


                        ' Thresholds are paired by position. Type and GreaterThanOrEqual must
                        ' agree, and the threshold's Office Excel formula text must match exactly.
                        ' For example, a threshold of 67 percent does not match one of 66, and
                        ' ">=" does not match ">".
                        Dim w_cfvoList As IEnumerable(Of X14.ConditionalFormattingValueObject) = w_IconSet.Elements(Of X14.ConditionalFormattingValueObject)()
                        Dim a_cfvoList As IEnumerable(Of X14.ConditionalFormattingValueObject) = a_IconSet.Elements(Of X14.ConditionalFormattingValueObject)()
                        If w_cfvoList.Count() <> a_cfvoList.Count() Then
                            Return False
                        End If

                        For j As Integer = 0 To w_cfvoList.Count() - 1
                            If Not IsSameVal_OpenXmlSimpleType(w_cfvoList(j).Type, a_cfvoList(j).Type, Nothing) Then
                                Return False
                            End If
                            If Not IsSameVal_OpenXmlSimpleType(w_cfvoList(j).GreaterThanOrEqual, a_cfvoList(j).GreaterThanOrEqual, Nothing) Then
                                Return False
                            End If

                            Dim w_cfvo As DocumentFormat.OpenXml.Office.Excel.Formula = w_cfvoList(j).Elements(Of DocumentFormat.OpenXml.Office.Excel.Formula)().FirstOrDefault()
                            Dim a_cfvo As DocumentFormat.OpenXml.Office.Excel.Formula = a_cfvoList(j).Elements(Of DocumentFormat.OpenXml.Office.Excel.Formula)().FirstOrDefault()
                            If Not a_cfvo.Text.Equals(w_cfvo.Text) Then
                                Return False
                            End If
                        Next

                        ' The icon elements, which a custom icon set lists one per threshold, are
                        ' compared by position. Each icon must name the same IconSet and IconId. A
                        ' different number of icons fails.
                        Dim w_cfiList As IEnumerable(Of X14.ConditionalFormattingIcon) = w_IconSet.Elements(Of X14.ConditionalFormattingIcon)()
                        Dim a_cfiList As IEnumerable(Of X14.ConditionalFormattingIcon) = a_IconSet.Elements(Of X14.ConditionalFormattingIcon)()
                        If w_cfiList.Count() <> a_cfiList.Count() Then
                            Return False
                        End If

                        For j As Integer = 0 To w_cfiList.Count() - 1
                            If Not IsSameVal_OpenXmlSimpleType(w_cfiList(j).IconId, a_cfiList(j).IconId, Nothing) Then
                                Return False
                            End If
                            If Not IsSameVal_OpenXmlSimpleType(w_cfiList(j).IconSet, a_cfiList(j).IconSet, Nothing) Then
                                Return False
                            End If
                        Next
                    ' Other x14 rule types pass once their Type matches.
                    Case Else
                End Select
            Next
        End If
        ' Reached only when every present rule list and every paired rule passed all checks.
        Return True
    End Function
#End Region

End Class
