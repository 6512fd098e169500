' Draws a score bar whose width is MaxWidth scaled by Value over MaxValue. The bar uses one image
' below the pass mark and another at or above it. Every setter validates its input and then calls
' Draw, so the control resizes and repaints itself right away. Because the checks compare against
' the current values, the order of assignments matters. To widen the range, set MaxValue before
' raising Value. To raise MinValue, first raise Value to at least the new minimum.
Imports System.ComponentModel

Public Class PointBar

    Private _value As Integer = 0

    Private _validPoint As Integer = 70

    Private _maxValue As Integer = 100

    Private _minValue As Integer = 0

    Private _maxWidth As Integer = 100

    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <DefaultValue(100)>
    Property MaxWidth As Integer
        Get
            Return _maxWidth
        End Get
        Set(ByVal value As Integer)
            _maxWidth = value
            Draw()
        End Set
    End Property

    ''' <summary>
    ''' Pointer の現在の値を取得または設定します。
    ''' </summary>
    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <DefaultValue(0)>
    Property Value() As Integer
        Get
            Return _value
        End Get
        Set(ByVal value As Integer)
            ' Value must stay within MinValue and MaxValue, both ends included. Otherwise an
            ' exception is thrown and the old value and drawing are kept.
            If value < MinValue Then
                Throw New ArgumentException("最小値が設定された値より大きいため、設定できません。")
            End If

            If MaxValue < value Then
                Throw New ArgumentException("最大値が設定された値より小さいため、設定できません。")
            End If

            _value = value
            Draw()
        End Set
    End Property

    ''' <summary>
    ''' 合格点を表す値を取得または設定します。
    ''' </summary>
    Public Property ValidPoint() As Integer
        Get
            Return _validPoint
        End Get
        Set(ByVal value As Integer)
            If value < MinValue Then
                Throw New ArgumentException("合格点は最小値より大きい値を設定してください。")
            End If

            If MaxValue < value Then
                Throw New ArgumentException("合格点は最大値より小さい値を設定してください。")
            End If

            _validPoint = value
            Draw()
        End Set
    End Property

    ''' <summary>
    ''' Pointer の最大値を取得または設定します。
    ''' </summary>
    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <DefaultValue(100)>
    Property MaxValue() As Integer
        Get
            Return _maxValue
        End Get
        Set(ByVal value As Integer)
            ' The new maximum may not fall below MinValue or below the current Value. For example,
            ' lowering MaxValue to 50 while Value is 60 throws.
            If value < MinValue Then
                Throw New ArgumentException("最大値は最小値より大きい値を設定してください。")
            End If

            If value < Me.Value Then
                Throw New ArgumentException("値が設定された最大値より大きいため、設定できません。")
            End If

            _maxValue = value
            Draw()
        End Set
    End Property

    ''' <summary>
    ''' Pointer の最小値を取得または設定します。
    ''' </summary>
    <Browsable(True)>
    <EditorBrowsable(EditorBrowsableState.Always)>
    <DefaultValue(0)>
    Property MinValue() As Integer
        Get
            Return _minValue
        End Get
        Set(ByVal value As Integer)
            ' Zero is allowed; only negative minimums are rejected.
            If value < 0 Then
                Throw New ArgumentException("最小値は 0 より大きい値を設定してください。")
            End If

            If MaxValue < value Then
                Throw New ArgumentException("最小値は最大値より小さい値を設定してください。")
            End If

            If Me.Value < value Then
                Throw New ArgumentException("値が設定された最小値より小さいため、設定できません。")
            End If

            _minValue = value
            Draw()
        End Set
    End Property

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        BackColor = Color.Transparent
    End Sub

    Private Sub Draw()
        Dim barWidth = MaxWidth
        Dim thisWidth As Integer = 0
        ' When Value equals MaxValue the bar is full. The nested check covers MaxValue 0, which
        ' here means Value is also 0, and avoids dividing by zero.
        If Value = MaxValue Then
            If MaxValue = 0 Then
                thisWidth = 0
            Else
                thisWidth = barWidth
            End If
        Else
            ' Example: MaxWidth 200, Value 35 and MaxValue 100 give a rate of 0.35 and a width of
            ' 70. CInt rounds to the nearest integer, with halves going to the even neighbour.
            Dim rate As Double = Me.Value / Me.MaxValue
            If rate > 1 Then rate = 1
            thisWidth = CInt(barWidth * rate)
        End If
        BarPictureBox.Width = thisWidth
        ' The control itself shrinks or grows to the bar's width, so a Value of 0 leaves it zero
        ' pixels wide.
        Me.Width = thisWidth

        Dim oldImage As Image = BarPictureBox.BackgroundImage
        ' The pass test is inclusive. With ValidPoint 70, a Value of 69 uses the invalid image and
        ' 70 uses the valid one.
        If Value < ValidPoint Then
            BarPictureBox.BackgroundImage = My.Resources.InValidBar
        Else
            BarPictureBox.BackgroundImage = My.Resources.ValidBar
        End If
        ' The previous image is disposed only after the new one is in place, so the picture box
        ' never holds a disposed image.
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

End Class
