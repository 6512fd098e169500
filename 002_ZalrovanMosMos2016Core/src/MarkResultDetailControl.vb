' Shows a correct or incorrect mark for one result. IsValid is the only input: it picks an icon
' and a label text from two shared tables keyed by True and False. The constructor re-applies the
' default after InitializeComponent, so a new control already shows the True state.
Imports System.ComponentModel

Public Class MarkResultDetailControl

    Private _isValid As Boolean = True
    <DefaultValue(True)>
    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    Public Property IsValid As Boolean
        Get
            Return _isValid
        End Get
        Set(value As Boolean)
            _isValid = value
            ' Each Boolean key has an entry in both tables, so these lookups always find a value.
            IconPictureBox.Image = IconImages.Item(value)
            TextLabel.Text = _text.Item(value)

            Dim h = TextLabel.Height
        End Set
    End Property

    Private Shared _iconImages As Dictionary(Of Boolean, Image)

    ''' <summary>
    ''' Built on first access and then shared by every instance for the rest of the process.
    ''' </summary>
    Private Shared ReadOnly Property IconImages As Dictionary(Of Boolean, Image)
        Get
            If _iconImages Is Nothing Then
                _iconImages = New Dictionary(Of Boolean, Image)
                _iconImages.Add(True, My.Resources.Valid)
                _iconImages.Add(False, My.Resources.Invalid)
            End If

            Return _iconImages
        End Get
    End Property

    Private Shared ReadOnly _text As New Dictionary(Of Boolean, String) From {
       {True, "正解"},
       {False, "不正解"}
    }

    Private _image As Image

    Private _description As String

    Public Sub New()
        InitializeComponent()
        ' Runs the setter with the current field value so the child controls are filled before the
        ' control is first shown.
        IsValid = _isValid
    End Sub

    ''' <summary>
    ''' スタンダードスタイルの MarkResultDetailControl を生成し、
    ''' 返却します。
    ''' </summary>
    Public Shared Function NewStandardMarkResultDetailControl() As MarkResultDetailControl
        Dim instance = New MarkResultDetailControl()
        instance.Size = New Size(687, 59)
        instance.Padding = New Padding(0, 0, 0, 0)
        Return instance
    End Function

End Class
