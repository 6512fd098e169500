''' <summary>
''' Presents an icon and a text label as one clickable button. Each property keeps its value in a
''' backing field and copies it into a child control. IsActive sets the label's bold state and Image
''' becomes the icon's background image, each only when the value changes, while ButtonText is
''' written to the label on every assignment. A click on either the icon or the label is raised
''' again as this control's own Click event, with this control as sender, so callers subscribe once
''' instead of to both children.
''' </summary>
Public Class ImageButtonLabel

    ''' <summary>
    ''' ボタン状態：有効
    ''' </summary>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(True)>
    Public Property IsActive As Boolean
        Get
            Return _IsActive
        End Get
        Set(value As Boolean)
            If _IsActive <> value Then
                _IsActive = value
                Me.TextButtonLabel.IsBold = _IsActive
            End If
        End Set
    End Property
    Private _IsActive As Boolean

    ''' <summary>
    ''' ボタンアイコン
    ''' </summary>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(True)>
    Public Property Image As Drawing.Image
        Get
            Return _Image
        End Get
        Set(value As Drawing.Image)
            If Object.Equals(_Image, value) = False Then
                _Image = value
                Me.IconBox.BackgroundImage = value
            End If
        End Set
    End Property
    Private _Image As Drawing.Image

    ''' <summary>
    ''' ボタン文字列
    ''' </summary>
    ''' <remarks></remarks>
    <ComponentModel.Browsable(True)>
    Public Property ButtonText As String
        Get
            Return _ButtonText
        End Get
        Set(value As String)
            _ButtonText = value
            Me.TextButtonLabel.Text = _ButtonText
        End Set
    End Property
    Private _ButtonText As String

    Private Sub IconBox_Click(sender As Object, e As EventArgs) Handles IconBox.Click
        RaiseEvent Click(Me, New EventArgs)
    End Sub

    Private Sub TextButtonLabel_Click(sender As Object, e As EventArgs) Handles TextButtonLabel.Click
        RaiseEvent Click(Me, New EventArgs)
    End Sub

    ' クリックイベント
    Public Event Click(sender As Object, e As EventArgs)
End Class
