Public Class FlatMenu

    Public Sub Add(ByVal item As FlatMenuControl)

    End Sub

    Public Shadows Sub Show(ByVal control As Control, ByVal pos As Point)

        Dim loc As Point = control.Location

        ' Moves this menu onto the given control's location, then shows it above its siblings.
        Me.Location = loc

        MyBase.Show()
        MyBase.BringToFront()

    End Sub

End Class
