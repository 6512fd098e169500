''' <summary>
''' A label used as a flat text button. Click comes from Label; IsBold shows the selected state by
''' drawing the text in bold, as TestResultHeader.ToggleSelectedButton and ImageButtonLabel.IsActive
''' use it.
''' </summary>
Public Class ButtonLabel
    Inherits Label

    Public Sub New()
        MyBase.New()
        ' A label does not look clickable, so the hand cursor marks it as a button.
        Me.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' 太字表示（選択状態）
    ''' </summary>
    ''' <value>太字にする場合は True</value>
    ''' <remarks>The value is the font's own Bold flag, so a bold designer font reads as True.</remarks>
    <ComponentModel.Browsable(True)>
    Public Property IsBold As Boolean
        Get
            Return Me.Font.Bold
        End Get
        Set(value As Boolean)
            If Me.Font.Bold = value Then
                Return
            End If
            ' Only the bold flag changes; family, size and the other styles are kept.
            Dim style As FontStyle = If(value, Me.Font.Style Or FontStyle.Bold, Me.Font.Style And Not FontStyle.Bold)
            Me.Font = New Font(Me.Font, style)
        End Set
    End Property

End Class
