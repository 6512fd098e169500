Public Class FlatMenu

    Public Sub Add(ByVal item As FlatMenuControl)

    End Sub

    Public Shadows Sub Show(ByVal control As Control, ByVal pos As Point)

        Dim loc As Point = New Point(control.Left + pos.X, control.Top + pos.Y)

        ' Moves this menu to the requested position relative to the given control, then shows it above its siblings.
        Me.Location = loc

        MyBase.Show()
        MyBase.BringToFront()

    End Sub

End Class
