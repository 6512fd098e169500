''' <summary>
''' A user control that acts as a button, showing an image above a label. When a context menu is
''' assigned, a left click or the Enter key opens that menu beneath the control. Hover highlighting
''' uses MouseOverBackColor. Entering the control, its picture box, its label or the menu raises a
''' shared counter, and leaving any of them lowers it. The background goes back to transparent only
''' when that counter drops to zero and the menu is closed. Closing the menu resets both the counter
''' and the color, and gaining or losing focus sets or clears the same highlight.
''' </summary>
Public Class PreviewButton

#Region " プロパティ "

    <System.ComponentModel.Browsable(True),
        System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always),
        System.ComponentModel.DefaultValue(GetType(Image), Nothing)>
    Public Overloads Property Image As Image
        Get
            Return _image
        End Get
        Set(value As Image)
            ' Nothing skips this check, so assigning Nothing always clears both the field and the
            ' picture box.
            If value IsNot Nothing AndAlso value.Equals(_image) Then
                Return
            End If
            _image = value
            Me.PreviewPictureBox.Image = value
        End Set
    End Property
    Private _image As Image

    <System.ComponentModel.Browsable(True),
        System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always),
        System.ComponentModel.DefaultValue(GetType(String), "")>
    Public Overrides Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            ' String.Equals treats Nothing and an empty string as different, so switching between
            ' them still updates the label.
            If String.Equals(value, _text) Then
                Return
            End If
            _text = value
            Me.PreviewLabel.Text = value
        End Set
    End Property
    Private _text As String

    ''' <summary>
    ''' マウスオーバー時の背景色
    ''' </summary>
    Public Property MouseOverBackColor As Color
        Get
            Return _mouseOverBackColor
        End Get
        Set(value As Color)
            If value.Equals(_mouseOverBackColor) Then
                Return
            End If
            _mouseOverBackColor = value
        End Set
    End Property
    Private _mouseOverBackColor As Color

    ''' <summary>
    ''' Setting the cursor also copies it to each direct child control, so the picture box and label
    ''' show the same pointer as the control.
    ''' </summary>
    Public Overloads Property Cursor As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(value As Cursor)
            MyBase.Cursor = value
            For Each control As Control In Me.Controls
                control.Cursor = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' マウスオーバー状態の数
    ''' </summary>
    Private _mouseOverCount As Integer

    ''' <summary>
    ''' ボタンのコンテキストメニュー
    ''' </summary>
    Private WithEvents _contextMenuStrip As ContextMenuStrip

#End Region

#Region " イベント定義 "

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        InitializeControls()

    End Sub

    ''' <summary>
    ''' Taking the picture box and label out of the tab order keeps keyboard focus on the control
    ''' itself, where the focus and Enter key handlers run.
    ''' </summary>
    Private Sub InitializeControls()
        Me.PreviewPictureBox.TabStop = False
        Me.PreviewLabel.TabStop = False
    End Sub

    ''' <summary>
    ''' Copying ContextMenuStrip into the WithEvents field hooks the new menu's Click, MouseEnter,
    ''' MouseLeave and Closed events to the handlers below each time a menu is assigned.
    ''' </summary>
    Private Sub PreviewButton_ContextMenuStripChanged(sender As Object, e As EventArgs) Handles Me.ContextMenuStripChanged
        Me._contextMenuStrip = Me.ContextMenuStrip
    End Sub
    Private Sub PreviewButton_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        Me.BackColor = Me._mouseOverBackColor
    End Sub

    Private Sub PreviewButton_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode <> Keys.Enter Then
            Return
        End If
        If Me.ContextMenuStrip Is Nothing Then
            Return
        End If
        ' The menu opens at the control's bottom-left corner. Calling the enter handler turns the
        ' highlight on and counts the menu as hovered, and selecting the menu lets the arrow keys
        ' move through its items.
        Me.ContextMenuStrip.Show(Me, New Point(0, Me.Height))
        Me.Control_MouseEnter(sender, e)
        Me.ContextMenuStrip.Select()

    End Sub

    Private Sub PreviewButton_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        Me.BackColor = Color.Transparent
    End Sub

    Private Sub Control_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown, PreviewPictureBox.MouseDown, PreviewLabel.MouseDown

        ' Only the left button opens the menu; a right click takes no action.
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                If Me.ContextMenuStrip IsNot Nothing Then
                    Me.ContextMenuStrip.Show(Me, New Point(0, Me.Height))
                    Me.Control_MouseEnter(sender, e)
                End If
            Case Windows.Forms.MouseButtons.Right

        End Select

    End Sub

    ''' <summary>
    ''' Any click on the menu closes it, which raises Closed and clears the highlight.
    ''' </summary>
    Private Sub _contextMenuStrip_Click(sender As Object, e As EventArgs) Handles _contextMenuStrip.Click

        If Me._contextMenuStrip Is Nothing Then
            Return
        End If
        Me._contextMenuStrip.Close()

    End Sub

    Private Sub Control_MouseEnter(sender As Object, e As EventArgs) Handles Me.MouseEnter, PreviewPictureBox.MouseEnter, PreviewLabel.MouseEnter, _contextMenuStrip.MouseEnter
        Me.BackColor = Me._mouseOverBackColor
        _mouseOverCount += 1
    End Sub

    Private Sub PreviewButton_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave, PreviewPictureBox.MouseLeave, PreviewLabel.MouseLeave, _contextMenuStrip.MouseLeave
        ' Each of the four sources adds one on enter and subtracts one on leave, so the count
        ' stays above zero while any of them is hovered. For example, with enters from the control
        ' and the label the count is 2, and leaving one gives 1, so the highlight stays.
        _mouseOverCount -= 1
        If 0 < Me._mouseOverCount Then
            Return
        End If
        If Me._contextMenuStrip IsNot Nothing AndAlso Me._contextMenuStrip.Visible Then
            Return
        End If

        Me.BackColor = Color.Transparent

    End Sub


    Private Sub _contextMenuStrip_Closed(sender As Object, e As ToolStripDropDownClosedEventArgs) Handles _contextMenuStrip.Closed
        ' Zeroing the counter drops any enters that had no matching leave while the menu was open,
        ' so the next hover starts from zero.
        _mouseOverCount = 0
        Me.BackColor = Color.Transparent
    End Sub

#End Region

End Class
