''' <summary>
''' Officeアプリケーション操作の基底クラス
''' </summary>
''' <remarks>
''' Each derived manager drives one Office program. Open, Save and Quit here call the program-specific
''' inner members and keep the status last applied or read, which the verifiers grade.
''' </remarks>
Public MustInherit Class AbstractOfficeManager
    Implements IDisposable

#Region "内部クラス"
    ''' <summary>
    ''' アプリケーションの状態
    ''' </summary>
    ''' <remarks>Each manager derives its own snapshot of the view and settings it reads and restores.</remarks>
    Public MustInherit Class AbstractStatus
    End Class
#End Region

#Region "フィールド"
    ''' <summary>
    ''' The value last given to Visible. False until set, and again after Quit.
    ''' </summary>
    Private _visible As Boolean

    ''' <summary>
    ''' The status last applied by Open/OpenWithOutFile or read by Save/SaveWithOutFile.
    ''' </summary>
    Private _lastStatus As AbstractStatus

    ''' <summary>
    ''' Document extensions by ApplicationKeyName, for the install check.
    ''' </summary>
    Private Shared ReadOnly DocumentExtensions As New Dictionary(Of String, String) From {
        {"PowerPoint", ".pptx"},
        {"Excel", ".xlsx"},
        {"Word", ".docx"}
    }
#End Region

#Region "IDisposable"
    ''' <summary>
    ''' IDisposableパターン
    ''' </summary>
    Protected MustOverride Sub Dispose(ByVal disposing As Boolean)

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "オーバーライド対象"
    ''' <summary>
    ''' アプリケーションのプログID (e.g. "PowerPoint.Application.16")
    ''' </summary>
    Protected MustOverride ReadOnly Property ApplicationProgID As String

    ''' <summary>
    ''' アプリケーション名 ("PowerPoint", "Excel" or "Word")
    ''' </summary>
    Protected MustOverride ReadOnly Property ApplicationKeyName As String

    ''' <summary>
    ''' アプリケーション種別
    ''' </summary>
    Public MustOverride ReadOnly Property ApplicationType As ApplicationType

    Public MustOverride Property Top As Integer
    Public MustOverride Property Left As Integer
    Public MustOverride Property Width As Integer
    Public MustOverride Property Height As Integer
    Public MustOverride Property WindowState As FormWindowState

    ''' <summary>
    ''' ウィンドウハンドル (-1 when unknown)
    ''' </summary>
    Public MustOverride ReadOnly Property HWnd As Integer

    ''' <summary>
    ''' 対象ファイル
    ''' </summary>
    Public MustOverride ReadOnly Property TargetFile As System.IO.FileInfo

    ''' <summary>
    ''' データ検証に対応しているか
    ''' </summary>
    Public MustOverride ReadOnly Property CanVerify As Boolean

    Protected MustOverride Sub ChangeVisible(isVisible As Boolean)
    Protected MustOverride Sub OpenInner(filePath As String)
    Protected MustOverride Sub OpenWithOutFileInner()
    Public MustOverride Sub CloseAll()
    Public MustOverride Sub Close(fileName As String)
    Protected MustOverride Sub SaveInner(fileName As String)
    Protected MustOverride Function SaveWithOutFileInner() As List(Of System.IO.FileInfo)

    ''' <summary>
    ''' アプリケーションを終了する
    ''' </summary>
    ''' <param name="withoutSave">True to end without saving open files.</param>
    Protected MustOverride Sub QuitInner(Optional withoutSave As Boolean = False)

    Public MustOverride Function IsNeedReTile() As Boolean
    Public MustOverride Sub BringToFront()
    Public MustOverride Sub Activate()

    ''' <summary>
    ''' 拡張子が対象バージョンのアプリケーションに関連付けられているか
    ''' </summary>
    Protected MustOverride Function IsAssociatedExtension(extension As String) As Boolean

    ''' <summary>
    ''' 操作不可能なモーダル状態か
    ''' </summary>
    Public MustOverride Function HasModalWindow() As Boolean

    ''' <summary>
    ''' 現在の状態を返す
    ''' </summary>
    ''' <param name="isMark">True when the status is read for grading.</param>
    Protected MustOverride Function NewCurrentStatus(isMark As Boolean) As AbstractStatus

    ''' <summary>
    ''' 状態をアプリケーションに設定する
    ''' </summary>
    Protected MustOverride Sub SetStatus(status As AbstractStatus)

    ''' <summary>
    ''' 初期状態を返す
    ''' </summary>
    Protected MustOverride Function NewDefaultStatus() As AbstractStatus
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' アプリケーションの可視状態
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            ChangeVisible(value)
        End Set
    End Property

    ''' <summary>
    ''' 最後に生成(Set/Get)したステータス
    ''' </summary>
    Public ReadOnly Property LastStatus As AbstractStatus
        Get
            Return _lastStatus
        End Get
    End Property

    ''' <summary>
    ''' True while the before-close handlers must not show their message (e.g. while a result file is reviewed).
    ''' </summary>
    Public Property IsSuppressClosingMessage As Boolean
#End Region

#Region "イベント"
    ''' <summary>
    ''' ドキュメントを閉じる操作が取り消された
    ''' </summary>
    Public Event DocumentBeforeCloseCanceled(sender As Object, e As EventArgs)

    Protected Sub OnDocumentBeforeCloseCanceled()
        RaiseEvent DocumentBeforeCloseCanceled(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "操作"
    ''' <summary>
    ''' ファイルを開く
    ''' </summary>
    ''' <param name="filePath">開くファイル</param>
    ''' <param name="status">The status to restore; Nothing applies the default status.</param>
    ''' <param name="isVisible">Whether the program is shown afterwards.</param>
    Public Sub Open(filePath As String, status As AbstractStatus, isVisible As Boolean)
        OpenInner(filePath)
        ApplyStatus(status)
        Me.Visible = isVisible
    End Sub

    ''' <summary>
    ''' ファイルなしでアプリケーションを開く
    ''' </summary>
    ''' <param name="status">The status to restore; Nothing applies the default status.</param>
    Public Sub OpenWithOutFile(status As AbstractStatus)
        OpenWithOutFileInner()
        ApplyStatus(status)
    End Sub

    Private Sub ApplyStatus(status As AbstractStatus)
        Dim applied As AbstractStatus = If(status, NewDefaultStatus())
        SetStatus(applied)
        _lastStatus = applied
    End Sub

    ''' <summary>
    ''' 上書き保存し、現在の状態を記録する
    ''' </summary>
    ''' <remarks>Every save precedes grading or a project switch, so the status is read for grading.</remarks>
    Public Sub Save(filePath As String)
        SaveInner(filePath)
        _lastStatus = NewCurrentStatus(True)
    End Sub

    ''' <summary>
    ''' ファイル指定なしで保存し、現在の状態を記録する
    ''' </summary>
    ''' <returns>保存されたファイル</returns>
    Public Function SaveWithOutFile() As List(Of System.IO.FileInfo)
        Dim savedFiles As List(Of System.IO.FileInfo) = SaveWithOutFileInner()
        _lastStatus = NewCurrentStatus(True)
        Return savedFiles
    End Function

    ''' <summary>
    ''' アプリケーションを終了する
    ''' </summary>
    ''' <param name="withoutSave">True to end without saving open files.</param>
    Public Sub Quit(withoutSave As Boolean)
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod(), $"{ApplicationKeyName} Quit withoutSave:{withoutSave}", TraceEventType.Information)
        QuitInner(withoutSave)
        _visible = False
    End Sub

    ''' <summary>
    ''' Refresh処理: re-applies the shown state to the program.
    ''' </summary>
    ''' <returns>True</returns>
    Public Overridable Function Refresh() As Boolean
        ChangeVisible(_visible)
        Return True
    End Function
#End Region

#Region "インストール・関連付け"
    ''' <summary>
    ''' 対象のOfficeアプリケーションがインストールされているか
    ''' </summary>
    ''' <remarks>Installed means: the program's document extension opens with an executable of the version this manager drives.</remarks>
    Public Function IsInstalledApplication() As Boolean
        Return IsAssociatedExtension(DocumentExtensions(ApplicationKeyName))
    End Function

    ''' <summary>
    ''' 拡張子に関連付けられた実行コマンドを返す
    ''' </summary>
    ''' <param name="extension">拡張子 (with the dot, e.g. ".pptx")</param>
    ''' <returns>
    ''' The shell's open command, e.g. "C:\Program Files\...\POWERPNT.EXE" "%1", read from HKEY_CLASSES_ROOT:
    ''' the extension's default value names the program ID, whose shell\open\command default value is the
    ''' command. Nothing when either is not registered.
    ''' </returns>
    Protected Shared Function FindAssociatedExecutableFile(extension As String) As String
        Dim progId As String
        Using extensionKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(extension)
            If extensionKey Is Nothing Then
                Return Nothing
            End If
            progId = TryCast(extensionKey.GetValue(String.Empty), String)
        End Using
        If String.IsNullOrEmpty(progId) Then
            Return Nothing
        End If
        Using commandKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(progId & "\shell\open\command")
            If commandKey Is Nothing Then
                Return Nothing
            End If
            Return TryCast(commandKey.GetValue(String.Empty), String)
        End Using
    End Function
#End Region

#Region "ウィンドウ"
    ''' <summary>
    ''' 指定クラス名・タイトルのウィンドウがアプリケーションのプロセスで開かれているか
    ''' </summary>
    ''' <param name="className">ウィンドウクラス名</param>
    ''' <param name="windowTexts">ウィンドウタイトル</param>
    ''' <returns>True when a top-level window of the program's process has the class and one of the titles.</returns>
    Protected Function HasNonModalWindow(className As String, windowTexts As List(Of String)) As Boolean
        Dim officeProcessId As Integer
        User32APIUtility.GetWindowThreadProcessId(New IntPtr(Me.HWnd), officeProcessId)
        Dim window As IntPtr = IntPtr.Zero
        Do
            window = User32APIUtility.FindWindowEx(IntPtr.Zero, window, className, Nothing)
            If window = IntPtr.Zero Then
                Return False
            End If
            Dim windowProcessId As Integer
            User32APIUtility.GetWindowThreadProcessId(window, windowProcessId)
            If windowProcessId = officeProcessId Then
                Dim text As New System.Text.StringBuilder(User32APIUtility.GetWindowTextLength(window) + 1)
                User32APIUtility.GetWindowText(window, text, text.Capacity)
                If windowTexts.Contains(text.ToString()) Then
                    Return True
                End If
            End If
        Loop
    End Function
#End Region

End Class
