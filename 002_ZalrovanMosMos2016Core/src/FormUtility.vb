''' <summary>
''' Gives a flat button the assembly's base color, and the sub color for both its hover and pressed
''' states.
''' </summary>
Public Class FormUtility
    Public Shared Sub ApplyResourcesColorToFlatButton(button As Button)
        With button
            .BackColor = AssemblyUtility.GetBaseColor(Nothing)
            With .FlatAppearance
                .MouseDownBackColor = AssemblyUtility.GetBaseSubColor
                .MouseOverBackColor = AssemblyUtility.GetBaseSubColor
            End With
        End With
    End Sub
End Class
