''' <summary>
''' A form that, when it loads, makes itself the owner of the Office window whose handle
''' OfficeManager supplies, and closes itself when OfficeManager raises DocumentBeforeCloseCanceled.
''' OfficeManager must be assigned before Load.
''' </summary>
Public Class ResultImagesForm
    Implements ITileForm

    ''' <summary>ビジネスロジック</summary>
    Public WithEvents OfficeManager As AbstractOfficeManager

    Public Property TestContent As ITestContent Implements ITileForm.TestContent

    Public Sub New()
        InitializeComponent()
        ApplyResources()
    End Sub

    Private Sub ApplyResources()
        Text = AssemblyUtility.GetFormText(Me)
    End Sub

    Private Sub OfficeManager_DocumentBeforeCloseCanceled(sender As Object, e As EventArgs) Handles OfficeManager.DocumentBeforeCloseCanceled
        InvokeClose()
    End Sub

    ''' <summary>
    ''' The event can arrive off the UI thread, so the method re-invokes itself on the form's thread
    ''' before calling Close.
    ''' </summary>
    Private Sub InvokeClose()
        If (InvokeRequired) Then
            Dim closeAction As New System.Action(AddressOf InvokeClose)
            Invoke(closeAction)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub ResultImagesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' 初期表示されたとき、親子関係を作る
        User32APIUtility.SetWindowLongPtr(New IntPtr(OfficeManager.HWnd), User32APIUtility.WindowLongFlags.GWLP_HWNDPARENT, Me.Handle)

    End Sub
End Class
