''' <summary>
''' Shows update progress for Main.Run, which brands the form once through ApplyAssembly, shows it
''' without a message loop, and then appends status lines through WriteEntry as it works. Lines
''' build up in StatusTextBox, each ending in a line break and scrolled into view. Clicking OK
''' closes the form, and Run polls Visible to detect that before it relaunches the target program.
''' EnableButton exposes the OK button's enabled state.
''' </summary>
Public Class UpdatingForm
#Region " Fields "
#End Region

#Region " ButtonProperties "
    Public Property EnableButton As Boolean
        Get
            Return OkButton.Enabled
        End Get
        Set(value As Boolean)
            OkButton.Enabled = value
        End Set
    End Property
#End Region

#Region " フォーム構成処理 "

    ''' <summary>
    ''' Picks the icon, title image and panel color from resources, parsing each color resource as
    ''' an HTML color string; a value without its own case, such as 3, clears the icon and the title
    ''' image.
    ''' </summary>
    Sub ApplyAssembly(application As ApplicationType)
        Dim formIcon As Icon
        Dim titleImage As Image
        Dim iconMenuColor As Color

        Select Case application
            Case ApplicationType.Excel
                formIcon = My.Resources.MosExcel2016
                titleImage = My.Resources.MosExcel2016Title
                iconMenuColor = ColorTranslator.FromHtml(My.Resources.MosExcel2013Color)
            Case ApplicationType.Word
                formIcon = My.Resources.MosWord2016
                titleImage = My.Resources.MosWord2016Title
                iconMenuColor = ColorTranslator.FromHtml(My.Resources.MosWord2013Color)
            Case ApplicationType.PowerPoint
                formIcon = My.Resources.MosPowerPoint2016
                titleImage = My.Resources.MosPowerPoint2016title
                iconMenuColor = ColorTranslator.FromHtml(My.Resources.MosPowerPoint2013Color)
            Case ApplicationType.ExcelEx
                formIcon = My.Resources.MosExcel2016Ex
                titleImage = My.Resources.MosExcel2016ExTitle
                iconMenuColor = ColorTranslator.FromHtml(My.Resources.MosExcel2013ExColor)
            Case ApplicationType.WordEx
                formIcon = My.Resources.MosWord2016Ex
                titleImage = My.Resources.MosWord2016ExTitle
                iconMenuColor = ColorTranslator.FromHtml(My.Resources.MosWord2013ExColor)
            Case Else
                formIcon = Nothing
                titleImage = Nothing
        End Select

        Me.Icon = formIcon
        Me.TitlePictureBox.Image = titleImage
        Me.MenuPanel.BackColor = iconMenuColor
    End Sub

    ''' <summary>
    ''' Appends by rebuilding the whole Text, then moves the caret to the end and scrolls there so
    ''' the newest line stays visible.
    ''' </summary>
    Public Sub WriteEntry(contents As String)
        With Me.StatusTextBox
            .Text +=
                contents & vbCrLf
            .SelectionStart = .Text.Length
            .Focus()
            .ScrollToCaret()
        End With
    End Sub

    Sub ClearStatus()
        StatusTextBox.Clear()
    End Sub
#End Region

#Region " ボタン処理 "

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Me.Close()
    End Sub

#End Region

End Class
