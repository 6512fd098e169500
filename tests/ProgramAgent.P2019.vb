' What the PowerPoint 2019 tests read of the program's forms.
Partial Public Class ProgramAgent
    ' The title of a shown form.
    Public Function FormText(formType As String) As String
        Return OnUi(Function() FindForm(formType).Text)
    End Function

    ' The chapter buttons of the menu's practice panel, in their order.
    Public Function ChapterNames() As String()
        Return OnUi(Function() FindControl(Of Control)("MenuForm", "SectionFlowLayoutPanel").Controls.OfType(Of ImageButtonLabel)().Select(Function(b) b.ButtonText).ToArray())
    End Function

    ' Opens the deck in PowerPoint (through the manager), sets a slide range to print and saves; then
    ' sets PowerPoint back to print all and opens a copy of the deck with the saved status. Gives the range
    ' type the saved status holds and the one PowerPoint holds for the copy.
    Public Function PrintRangeTypesAfterSaveAndReopen(path As String) As String()
        Dim manager = PowerPoint16Manager.Instance
        Try
            manager.Open(path, Nothing, False)
            Dim print = manager.Application.ActivePresentation.PrintOptions
            print.RangeType = Microsoft.Office.Interop.PowerPoint.PpPrintRangeType.ppPrintSlideRange
            print.Ranges.Add(1, 1)
            manager.Save(path)
            Dim saved = manager.LastStatus
            print.RangeType = Microsoft.Office.Interop.PowerPoint.PpPrintRangeType.ppPrintAll
            Dim copy As String = IO.Path.ChangeExtension(path, ".copy.pptx")
            IO.File.Copy(path, copy)
            manager.Open(copy, saved, False)
            Return {saved.PrintOptions.RangeType.ToString(), manager.Application.ActivePresentation.PrintOptions.RangeType.ToString()}
        Finally
            manager.Quit(True)
        End Try
    End Function
End Class
