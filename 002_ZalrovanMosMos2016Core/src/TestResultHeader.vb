' Header strip whose label clicks switch which view label is highlighted and then raise a matching
' event with the header, not the clicked label, as sender; the retry label only raises its event
' and leaves the highlight unchanged.
Imports System.Windows.Forms

Public Class TestResultHeader

#Region "TestResultHeaderクラスで定義するイベント"
    Public Event ResultClicked(sender As Object, e As EventArgs)
    Public Event SectionClicked(sender As Object, e As EventArgs)
    Public Event PrintClicked(sender As Object, e As EventArgs)
    Public Event RetryClicked(sender As Object, e As EventArgs)
#End Region

    Private Sub ResultButtonLabel_Click(sender As Object, e As EventArgs) Handles ResultButtonLabel.Click
        ToggleSelectedButton(sender)
        ' The highlight is updated before the event is raised, so handlers already see the new
        ' selection.
        RaiseEvent ResultClicked(Me, New EventArgs)
    End Sub

    Private Sub SectionButtonLabel_Click(sender As Object, e As EventArgs) Handles SectionButtonLabel.Click
        ToggleSelectedButton(sender)
        RaiseEvent SectionClicked(Me, New EventArgs)
    End Sub

    Private Sub PrintImageButtonLabel_Click(sender As Object, e As EventArgs) Handles PrintImageButtonLabel.Click
        ToggleSelectedButton(sender)
        RaiseEvent PrintClicked(Me, New EventArgs)
    End Sub

    Private Sub RetryImageButtonLabel_Click(sender As Object, e As EventArgs) Handles RetryImageButtonLabel.Click
        RaiseEvent RetryClicked(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Sets each highlight flag by comparing against the given control, so exactly one of the three
    ''' ends highlighted, or none when any other control is passed.
    ''' </summary>
    Friend Sub ToggleSelectedButton(control As Control)
        ResultButtonLabel.IsBold = control.Equals(ResultButtonLabel)
        SectionButtonLabel.IsBold = control.Equals(SectionButtonLabel)
        PrintImageButtonLabel.IsActive = control.Equals(PrintImageButtonLabel)
    End Sub
End Class
