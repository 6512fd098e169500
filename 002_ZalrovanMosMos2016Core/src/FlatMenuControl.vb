' Renders one clickable menu entry made of an icon, a title label and a description label. Every
' part shares the same mouse handlers, so hovering anywhere paints the background with
' MouseOverBackColor and leaving clears it to transparent. A click on any part is raised again as
' this class's own Click event, always with the entry itself as sender. The Image, Text and
' Description setters keep a backing field and their child control in step.
Imports System.ComponentModel

Public Class FlatMenuControl
    ''' <summary>
    ''' Moving from the background onto a label fires the parent's MouseLeave first and then the
    ''' label's MouseEnter, so the hover colour ends up set again.
    ''' </summary>
    Private Sub Control_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter, TextLabel.MouseEnter, DescriptionLabel.MouseEnter, IconPictureBox.MouseEnter
        MyBase.BackColor = _mouseOverBackColor
    End Sub

    Private Sub Control_MouseLeave(sender As Object, e As EventArgs) Handles MyBase.MouseLeave, TextLabel.MouseLeave, DescriptionLabel.MouseLeave, IconPictureBox.MouseLeave
        MyBase.BackColor = Color.Transparent
    End Sub

    Private Sub Controls_Click(sender As Object, e As EventArgs) Handles MyBase.Click, TextLabel.Click, DescriptionLabel.Click, IconPictureBox.Click
        RaiseEvent Click(Me, e)
    End Sub

    ''' <summary>
    ''' Builds an entry with the standard size and margins, the base hover colour for white
    ''' backgrounds, and a hand cursor on its children.
    ''' </summary>
    Public Shared Function NewStandardFlatMenuControl() As FlatMenuControl
        Dim instance = New FlatMenuControl()

        instance.Size = New Size(328, 59)
        instance.Margin = New Padding(5, 10, 5, 10)
        instance.Padding = New Padding(0, 0, 0, 0)

        instance.MouseOverBackColor = AssemblyUtility.GetBaseSubColorForWhite()
        instance.Cursor = Cursors.Hand

        Return instance
    End Function

    Private _image As Image
    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <DefaultValue(GetType(Image), Nothing)> _
    Public Property Image() As Image
        Get
            Return _image
        End Get
        Set(ByVal value As Image)
            ' Assigning the image already held is skipped. Nothing is always assigned, which
            ' clears the icon.
            If (value IsNot Nothing) AndAlso value.Equals(_image) Then
                Return
            End If
            _image = value

            IconPictureBox.Image = value
        End Set
    End Property

    Private _text As String
    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <DefaultValue(GetType(String), "")> _
    Public Overrides Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            If value.Equals(_text) Then
                Return
            End If
            _text = value

            TextLabel.Text = value
        End Set
    End Property

    Private _description As String
    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <DefaultValue(GetType(String), "")> _
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value.Equals(_description) Then
                Return
            End If
            _description = value

            DescriptionLabel.Text = value
        End Set
    End Property

    Private _mouseOverBackColor As Color
    Public Property MouseOverBackColor() As Color
        Get
            Return _mouseOverBackColor
        End Get
        Set(ByVal value As Color)
            ' The colour is read only on the next MouseEnter, so changing it while the pointer is
            ' over the entry has no visible effect until the pointer re-enters.
            If value.Equals(_mouseOverBackColor) Then
                Return
            End If
            _mouseOverBackColor = value
        End Set
    End Property

    Private _isMouseOver As Boolean

    Private _cursor As Cursor
    Public Shadows Property Cursor() As Cursor
        Get
            Return _cursor
        End Get
        Set(ByVal value As Cursor)
            ' The value goes to the children present at the time of the call. The entry's own base
            ' Cursor is not changed here.
            _cursor = value

            For Each con As Control In Controls
                con.Cursor = value
            Next
        End Set
    End Property

    Public Event Click As ClickEventHandler

    Public Delegate Sub ClickEventHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
