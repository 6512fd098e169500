' Displays a web page beside a required-time readout and a button that ends the test. Callers set
' NavigationUrl and RequiredTime, and call ShowFront to keep the window above others without
' taking focus. WndProc turns the edges and corners into resize handles and the rest of the window
' into a drag area, and the mouse handlers let the time label drag the form as well. Confirming
' the finish button closes the form and then raises MarkResultClicked, while declining resumes the
' timer that was stopped for the question.
Imports System.Runtime.InteropServices

Public Class TaskListForm
    Private Const WindowGripSize = 16

    Private _requiredTime As TimeSpan
    Private _isPausing As Boolean = False

    Private _navigationUrl As String

    Public Property RequiredTime As TimeSpan
        Get
            Return _requiredTime
        End Get
        Set(value As TimeSpan)
            _requiredTime = value
            Me.RequiredTimeLabel.Text = value.ToString(My.Resources.RequiredTimeFormat)
            ' Processes pending window messages so the new time is painted at once, even when the
            ' setter is called from a busy loop on the UI thread.
            Application.DoEvents()
        End Set
    End Property

    Private Property IsPausing As Boolean
        Get
            Return _isPausing
        End Get
        Set(value As Boolean)
            _isPausing = value
        End Set
    End Property

    Public Property NavigationUrl As String
        Get
            Return _navigationUrl
        End Get
        Set(value As String)
            _navigationUrl = value
            Me.MainWebBrowser.Navigate(value)
            Me.MainWebBrowser.Refresh()
            ' Navigation may not have produced a document yet, so the scroll to the top is skipped
            ' while Document is Nothing.
            If Not Me.MainWebBrowser.Document Is Nothing Then
                Me.MainWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
            End If
        End Set
    End Property


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)
    End Sub

    ''' <summary>
    ''' Places the window in the topmost band; NOMOVE and NOSIZE make the zero position and size
    ''' ignored, and NOACTIVATE shows it without stealing focus.
    ''' </summary>
    Public Sub ShowFront()
        ' 常に前面に表示する
        User32APIUtility.SetWindowPos(Me.Handle,
                                      User32APIUtility.HWND_TOPMOST,
                                      0, 0, 0, 0,
                                      User32APIUtility.SetWindowPosFlags.NOMOVE Or
                                      User32APIUtility.SetWindowPosFlags.NOSIZE Or
                                      User32APIUtility.SetWindowPosFlags.NOACTIVATE Or
                                      User32APIUtility.SetWindowPosFlags.SHOWWINDOW)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Message 132 is WM_NCHITTEST; the default handler runs first, and only a client-area
        ' result (1) is replaced, so real non-client hits stay as they are.
        If m.Msg = 132 Then
            MyBase.WndProc(m)
            If m.Result.ToInt32 = 1 Then
                Dim lp As Long = m.LParam.ToInt64
                ' The low and high words of LParam are signed 16-bit screen coordinates, and the
                ' Xor/subtract pair sign-extends them: 0xFFF6 becomes 0x7FF6 − 0x8000 = −10, which
                ' keeps monitors left of or above the primary one correct.
                Dim p1 As Point = New Point(CInt(((lp And &HFFFFL) Xor &H8000L) - &H8000L),
                                            CInt((((lp >> 16) And &HFFFFL) Xor &H8000L) - &H8000L))
                Dim p2 As Point = PointToClient(p1)
                ' Each axis splits into three bands. On a 300-pixel-wide form, X up to 16 is the
                ' left edge, 17–283 the middle and 284 or more the right. This gives the corner
                ' codes (13, 14, 16, 17), the side codes (10, 11, 12, 15) or the caption code (2).
                If p2.Y <= TaskListForm.WindowGripSize Then
                    If p2.X <= TaskListForm.WindowGripSize Then
                        m.Result = New IntPtr(13)
                    ElseIf p2.X < Me.Size.Width - TaskListForm.WindowGripSize Then
                        m.Result = New IntPtr(12)
                    Else
                        m.Result = New IntPtr(14)
                    End If
                ElseIf p2.Y <= Me.Size.Height - TaskListForm.WindowGripSize Then
                    If p2.X <= TaskListForm.WindowGripSize Then
                        m.Result = New IntPtr(10)
                    ElseIf p2.X < Me.Size.Width - TaskListForm.WindowGripSize Then
                        m.Result = New IntPtr(2)
                    Else
                        m.Result = New IntPtr(11)
                    End If
                Else
                    If p2.X <= TaskListForm.WindowGripSize Then
                        m.Result = New IntPtr(16)
                    ElseIf p2.X < Me.Size.Width - TaskListForm.WindowGripSize Then
                        m.Result = New IntPtr(15)
                    Else
                        m.Result = New IntPtr(17)
                    End If
                End If
                Exit Sub
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub MarkImageButtonLabel_Click(sender As Object, e As EventArgs) Handles MarkImageButtonLabel.Click
        ' Stops the test timer while the question is open; No is the default button, and choosing
        ' it restarts the timer.
        TestManager.Instance.StopTimer()
        Dim dr As DialogResult = MessageBox.Show(My.Resources.MessageFinishTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If dr = Windows.Forms.DialogResult.Yes Then
            Me.Close()
            RaiseEvent MarkResultClicked(Me, New EventArgs)
        Else
            TestManager.Instance.StartTimer()
        End If
    End Sub

    Public Event MarkResultClicked(sender As Object, e As EventArgs)

    '-------------------------------------------------------------------
    ' マウスダウン時に、フォームのマウス座標を保存
    Private Sub Form1_MouseDown(ByVal sender As Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles Me.MouseDown, RequiredTimeLabel.MouseDown

        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            Me.mousePoint = New Point(e.X, e.Y)
        End If

    End Sub

    ' マウス移動中に、フォームを移動
    Private Sub Form1_MouseMove(ByVal sender As Object,
                            ByVal e As System.Windows.Forms.MouseEventArgs) _
                            Handles Me.MouseMove, RequiredTimeLabel.MouseMove

        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' Moving the form by the offset from the stored point keeps the cursor on the same
            ' spot of the form. For example, a press at (40, 10) followed by a move reported at
            ' (45, 12) shifts the form 5 right and 2 down.
            Me.Left += e.X - Me.mousePoint.X
            Me.Top += e.Y - Me.mousePoint.Y
        End If

    End Sub

    ' フォーム上でのマウスの座標
    Private mousePoint As Point

End Class
