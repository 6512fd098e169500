''' <summary>
''' Hosts a FlatMenuControl as a ToolStrip item. The host is sized to match the control, and the
''' control's Click is raised again with this item as sender.
''' </summary>
Public Class FlatMenuItem
    Inherits ToolStripControlHost

    Private WithEvents _flatMenuControl As FlatMenuControl

    Public Sub New(ByVal flatMenuControl As FlatMenuControl)
        MyBase.New(flatMenuControl)
        _flatMenuControl = flatMenuControl
        Size = flatMenuControl.Size
    End Sub

    Private Sub _flatMenuControl_Click(sender As Object, e As EventArgs) Handles _flatMenuControl.Click
        RaiseEvent Click(Me, e)
    End Sub

    Public Event Click As ClickEventHandler
    Public Delegate Sub ClickEventHandler(sender As Object, e As EventArgs)

End Class
