' Drives one Word process through COM for the rest of the program: it opens and tracks documents,
' saves and closes them, captures and restores view and option settings as status objects, and
' shuts Word down, killing processes if needed. Every Word call goes through the lazily created
' Application object, so most members start Word as a side effect. Documents opened here are kept
' in _files under the path string they were opened with, and Close, CloseAll, SaveInner and
' QuitInner all work from that table. Close and QuitInner raise flags beforehand so that the
' DocumentBeforeClose handler does not cancel their own closes. Blocking dialogs during template
' saves are dismissed by a watcher thread that finds the dialog by caption while the save runs.
Imports Zalrovan.Mos.Mos2016.Core.LogUtility
Imports word = Microsoft.Office.Interop.Word
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Vbe.Interop
Imports System.Timers

''' <summary>
''' Word2016操作クラス
''' </summary>
''' <remarks></remarks>
Public Class Word16Manager
    Inherits AbstractOfficeManager

#Region "プロパティ/インスタンス"
    ''' <summary>
    ''' Created on first read of Instance, and the constructor is private, so each caller shares
    ''' this one manager and its Word process.
    ''' </summary>
    Private Shared _instance As Word16Manager
    ''' <summary>
    ''' インスタンス
    ''' </summary>
    Public Shared ReadOnly Property Instance As Word16Manager
        Get
            If (_instance Is Nothing) Then
                _instance = New Word16Manager()
            End If
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' このManagerクラスがサポートするアプリケーションタイプです
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ApplicationType As ApplicationType
        Get
            Return ApplicationType.Word2016
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so the DocumentBeforeClose handler at the end of the class is attached
    ''' to whichever Word instance this field holds.
    ''' </summary>
    Private WithEvents _application As word.Application

    ''' <summary>
    ''' Word.Applicationのインスタンスです
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Application() As word.Application
        Get
            ' Reading this property starts Word if no instance exists yet. The Top, Left, Width,
            ' Height and WindowState setters, HWnd, Documents and BringToFront all go through it
            ' and can therefore start Word too.
            If (_application Is Nothing) Then
                _application = New word.Application
            End If
            Return _application
        End Get

    End Property
    ''' <summary>
    ''' Cached collection of open documents. QuitInner releases it and sets it back to Nothing, so
    ''' the next read fetches it again from whatever Application exists then.
    ''' </summary>
    Private _documents As word.Documents

    Public ReadOnly Property Documents() As word.Documents
        Get
            If _documents Is Nothing Then
                _documents = Application.Documents
            End If

            Return _documents
        End Get
    End Property

    ''' <summary>
    ''' 一度Openし終わった場合に、VISIBLEをTRUEにするか
    ''' </summary>
    Private _isApplicationVisible As Boolean
    ''' <summary>
    ''' Set for the whole of QuitInner so that the DocumentBeforeClose handler lets Word close
    ''' documents during Quit. The Finally block in QuitInner resets it.
    ''' </summary>
    Private _isApplicationQuiting As Boolean = False
    ''' <summary>
    ''' True only while Close is inside file.Close(), so the DocumentBeforeClose handler does not
    ''' cancel that close.
    ''' </summary>
    Private _isClosingDocument As Boolean = False
    ''' <summary>
    ''' Values last written through the overriding properties. The getters return these cached
    ''' values, not what Word reports, so a window the user moves or resizes is not reflected here.
    ''' </summary>
    Private _top As Integer
    Private _left As Integer
    Private _width As Integer
    Private _height As Integer
    Private _windowsState As System.Windows.Forms.FormWindowState

    ''' <summary>
    ''' COM HRESULTs as signed 32-bit integers. They are compared with COMException.ErrorCode or
    ''' Exception.HResult in the open, save, quit and status code.
    ''' </summary>
    Private Const FILE_NOT_FOUND As Integer = -2146827284
    Private Const RPC_NOT_FOUND As Integer = -2147023174
    Private Const RPC_E_CALL_REJECTED As Integer = -2147418111
    Private Const CAN_NOT_SAVE_BY_DIALOG As Integer = -2146823683
    ''' <summary>
    ''' Has the same value as CAN_NOT_SAVE_BY_DIALOG, so the checks in both save branches of
    ''' SaveInner match the same HRESULT.
    ''' </summary>
    Private Const CAN_NOT_OVERWRITE_SAVE As Integer = -2146823683

    ''' <summary>
    ''' Maps the exact path string given to OpenInner to its Word Document. Hashtable keys compare
    ''' as ordinal strings here, so Close and SaveInner find a document only when given the same
    ''' spelling and casing.
    ''' </summary>
    Private _files As Hashtable

    Private isDisposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ''' <summary>
    ''' Private so that instances come only from Instance.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.isDisposedValue Then
            If disposing Then
            End If
        End If
        Me.isDisposedValue = True
    End Sub

#Region " IDisposable Support "

#End Region

#End Region

#Region "オーバーライドプロパティ"
    ''' <summary>
    ''' アプリケーションのプログID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property ApplicationProgID As String
        Get
            Return "Word.Application.16"
        End Get
    End Property

    ''' <summary>
    ''' Topプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Top() As Integer
        Get
            Return _top
        End Get
        Set(ByVal value As Integer)
            _top = value

            ' Caches the value first, then moves the Word window, which starts Word if it is not
            ' running yet.
            Application.Top = value
        End Set
    End Property

    ''' <summary>
    ''' Leftプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Left() As Integer
        Get
            Return _left
        End Get
        Set(ByVal value As Integer)
            _left = value

            Application.Left = value
        End Set
    End Property

    ''' <summary>
    ''' Widthプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Width() As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            _width = value

            Application.Width = _width
        End Set
    End Property

    ''' <summary>
    ''' Heightプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Height() As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            _height = value

            Application.Height = _height
        End Set
    End Property

    ''' <summary>
    ''' WindowStateプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property WindowState() As System.Windows.Forms.FormWindowState
        Get
            Return _windowsState
        End Get
        Set(ByVal value As System.Windows.Forms.FormWindowState)
            _windowsState = value

            ' FormWindowState has only these three members, so each value is mapped to the
            ' matching Word window state.
            Select Case value

                Case System.Windows.Forms.FormWindowState.Normal
                    Application.WindowState = word.WdWindowState.wdWindowStateNormal
                Case System.Windows.Forms.FormWindowState.Maximized
                    Application.WindowState = word.WdWindowState.wdWindowStateMaximize
                Case System.Windows.Forms.FormWindowState.Minimized
                    Application.WindowState = word.WdWindowState.wdWindowStateMinimize

            End Select
        End Set
    End Property

    ''' <summary>
    ''' HWndプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HWnd() As Integer
        <DebuggerHidden()> _
        Get
            ' Word's own window handle is not read directly. The window is found by title instead,
            ' and any failure, including the one raised when there is no active window, gives -1.
            Try
                'キャプションを変更
                Dim caption As String = Application.Caption
                Dim activeCaption As String = Application.ActiveWindow.Caption
                Dim anotherCaption As String = Guid.NewGuid.ToString
                ' A fresh GUID makes the title unique, so FindWindow cannot match another Word
                ' window. Each read of HWnd renames the Word caption for a moment and then sets it
                ' back.
                Application.Caption = anotherCaption

                ' Word titles its window as "<active window caption> - <application caption>".
                ' With an active window "Doc1" and a GUID g, the search text is "Doc1 - g".
                Dim foundHwnd As IntPtr = User32APIUtility.FindWindow(Nothing, String.Format("{0} - {1}", activeCaption, anotherCaption))

                'キャプションを元に戻す
                Application.Caption = caption
                ' Callers such as SaveInner and HasModalWindow compare the result with -1 before
                ' they use it as a handle.
                If foundHwnd = IntPtr.Zero Then
                    Return -1
                End If
                Return foundHwnd.ToInt32
            Catch ex As Exception
                Return -1
            End Try
        End Get
    End Property

    ''' <summary>
    ''' 現在処理中のファイルパス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property TargetFile() As System.IO.FileInfo
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property CanVerify As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "オーバーライドメソッド"

#Region "Open"
    ''' <summary>
    ''' Puts a document's window into a plain state before it is saved or closed: a split window
    ''' loses its second pane, Normal or Outline view becomes Print Layout, and header or footer
    ''' editing goes back to the main text.
    ''' </summary>
    Protected Sub ChangeNormalView(ByVal file As word.Document)

        Try

            ' 文書の分割
            If Not CBool(file.ActiveWindow.View.SplitSpecial) = 0 Then
                ' With the window split there are two panes, and closing pane 2 leaves the single
                ' main pane that later steps use through ActivePane.
                file.ActiveWindow.Panes(2).Close()
            End If

            '標準にチェンジ
            ' ドキュメント　操作
            If file.ActiveWindow.ActivePane.View.Type = word.WdViewType.wdNormalView OrElse file.ActiveWindow.ActivePane.View.Type = word.WdViewType.wdOutlineView Then
                ' Views other than Normal and Outline, such as Web Layout or Reading, are left as
                ' they are.
                file.ActiveWindow.ActivePane.View.Type = word.WdViewType.wdPrintView
            End If

            ' ヘッダー / フッター モードの終了
            If CBool(file.ActiveWindow.ActivePane.View.SeekView) Then
                ' SeekView is nonzero while a header or footer is being edited. Setting it back to
                ' the main document ends that editing.
                file.ActiveWindow.ActivePane.View.SeekView = word.WdSeekView.wdSeekMainDocument
            End If

        Catch ex As Exception
            'SeekView を設定中でない可能性があるので
        End Try
    End Sub

    ''' <summary>
    ''' Visibleを設定するためのインナーメソッド
    ''' </summary>
    ''' <param name="isVisible"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub ChangeVisible(ByVal isVisible As Boolean)
        ' Uses the field and not the Application property, so hiding or showing Word never starts
        ' a new instance.
        If (_application Is Nothing) Then Return

        _application.Visible = isVisible
    End Sub

    ''' <summary>
    ''' 既存のファイルをオープンします
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OpenInner(ByVal filePath As String)
        Try
            ' Missing.Value leaves each optional Open argument at Word's own default.
            Dim file As word.Document = _
                Me.Documents.Open(filePath, _
                                  ConfirmConversions:=Missing.Value, _
                                  ReadOnly:=Missing.Value, _
                                  AddToRecentFiles:=Missing.Value, _
                                  PasswordDocument:=Missing.Value, _
                                  PasswordTemplate:=Missing.Value, _
                                  Revert:=Missing.Value, _
                                  WritePasswordDocument:=Missing.Value, _
                                  WritePasswordTemplate:=Missing.Value, _
                                  Format:=Missing.Value, _
                                  Encoding:=Missing.Value, _
                                  Visible:=Missing.Value, _
                                  OpenAndRepair:=Missing.Value, _
                                  DocumentDirection:=Missing.Value, _
                                  NoEncodingDialog:=Missing.Value, _
                                  XMLTransform:=Missing.Value)

            ' The window must be visible before HWnd can find it by title for the activation steps
            ' below.
            ChangeVisible(True)

            ' Gives Word a second to draw the new document window before its handle and process
            ' are looked up.
            System.Threading.Thread.Sleep(1000)

            Dim processId As Integer
            ' Reads the id of the process that owns the Word window so the code can wait until
            ' that process is idle.
            Dim returnValue As Integer = _
                User32APIUtility.GetWindowThreadProcessId(New System.IntPtr(HWnd), processId)

            Dim myProcess As System.Diagnostics.Process = _
                System.Diagnostics.Process.GetProcessById(processId)

            'ウィンドウのアクティブ化
            User32APIUtility.SetForegroundWindow(New System.IntPtr(HWnd))

            ' Waits until Word's message loop is idle, so the document is ready to use when
            ' OpenInner returns.
            myProcess.WaitForInputIdle()
            System.Windows.Forms.Application.DoEvents()

            If _files Is Nothing Then
                _files = New Hashtable
            End If

            ' The document is recorded only after every activation step has succeeded.
            ' Hashtable.Add throws ArgumentException if the same path is already recorded.
            _files.Add(filePath, file)

        Catch com As COMException
            ' A COM file-not-found error becomes a FileNotFoundException for callers. Every other
            ' COM error is rethrown unchanged.
            Select Case com.ErrorCode
                Case FILE_NOT_FOUND
                    Throw New IO.FileNotFoundException()
                Case Else
                    Throw
            End Select
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Shows Word without opening a file, then brings its window to the front and waits until the
    ''' process is idle before the final call.
    ''' </summary>
    Protected Overrides Sub OpenWithOutFileInner()
        Try
            ChangeVisible(True)

            Dim processId As Integer
            Dim returnValue As Integer = _
                User32APIUtility.GetWindowThreadProcessId(New System.IntPtr(HWnd), processId)

            Dim myProcess As System.Diagnostics.Process = _
                System.Diagnostics.Process.GetProcessById(processId)

            'ウィンドウのアクティブ化
            User32APIUtility.SetForegroundWindow(New System.IntPtr(HWnd))
            System.Windows.Forms.Application.DoEvents()

            myProcess.WaitForInputIdle()
            System.Windows.Forms.Application.DoEvents()

            'バックステージを表示
            Application.GoBack()

        Catch com As COMException
            Select Case com.ErrorCode
                Case FILE_NOT_FOUND
                    Throw New IO.FileNotFoundException()
                Case Else
                    Throw
            End Select
        Catch ex As Exception
            Throw

        End Try
    End Sub

#End Region

#Region "Close"
    ''' <summary>
    ''' 2007以降
    ''' 開かれているすべてのファイルを閉じます
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub CloseAll()

        ' Turns off Word's alert prompts so that closing a changed document does not stop on a
        ' save prompt.
        If Not _application Is Nothing Then
            If _application.DisplayAlerts Then
                _application.DisplayAlerts = word.WdAlertLevel.wdAlertsNone
            End If
        End If

        If Not _files Is Nothing Then
            ' The keys are copied first because Close removes entries from _files, and changing a
            ' Hashtable while enumerating it throws InvalidOperationException.
            Dim list As New List(Of String)
            For Each value As DictionaryEntry In _files

                list.Add(value.Key)
            Next
            For Each str As String In list
                Me.Close(str)
            Next
        End If

    End Sub

    ''' <summary>
    ''' 開かれているファイルを閉じます
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <remarks></remarks>
    Public Overrides Sub Close(ByVal fileName As String)

        ' The alerts are switched off here as well, because Close can also be called on its own
        ' and not only through CloseAll.
        If Not _application Is Nothing Then
            If _application.DisplayAlerts Then
                _application.DisplayAlerts = word.WdAlertLevel.wdAlertsNone
            End If
        End If

        If _files Is Nothing Then
            Exit Sub
        End If

        ' An unknown file name gives Nothing from the Hashtable, and the method then returns
        ' without doing anything.
        Dim file As word.Document = DirectCast(_files(fileName), word.Document)

        If file Is Nothing Then
            Exit Sub
        End If

        ChangeNormalView(file)

        ' The flag stops the DocumentBeforeClose handler from cancelling this close. The Finally
        ' block clears it even when Close throws.
        _isClosingDocument = True
        Try
            file.Close()
        Finally
            _isClosingDocument = False
        End Try
        ' Runs only after a successful close. If file.Close throws, the entry stays in _files.
        _files.Remove(fileName)

    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' 上書き保存します
    ''' </summary>
    ''' <param name="fileName"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveInner(ByVal fileName As String)
        ' Only documents opened through OpenInner can be saved. Any other file name returns
        ' quietly.
        If Me._files Is Nothing Then
            Exit Sub
        End If
        Dim file As word.Document = DirectCast(Me._files(fileName), word.Document)

        If file Is Nothing Then
            Exit Sub
        End If

        Try

            ' Leaves split panes and header or footer editing before saving, the same way Close
            ' does.
            ChangeNormalView(file)

            ' The key presses are sent only when the Word window can be found by its title.
            If Not Me.HWnd = -1 Then
                Try
                    'タイトルバーにEsc送信
                    Dim processId As Integer
                    Dim returnValue As Integer = User32APIUtility.GetWindowThreadProcessId(New System.IntPtr(Me.HWnd), processId)

                    Dim myProcess As System.Diagnostics.Process = _
                        System.Diagnostics.Process.GetProcessById(processId)

                    'ウィンドウのアクティブ化
                    User32APIUtility.SetForegroundWindow(New System.IntPtr(Me.HWnd))

                    myProcess.WaitForInputIdle()

                    ' Three rounds of ESC and END, each followed by waiting for Word to be idle. A
                    ' failure here is logged, and the save still goes ahead.
                    For i As Integer = 0 To 2

                        ' カーソルを、文書の最終行の最後の文字の右側に移動する
                        SendKeys.Send("{ESC}")
                        SendKeys.Send("{END}")

                        myProcess.WaitForInputIdle()

                    Next

                Catch ex As Exception
                    LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "Error: Send Esc", TraceEventType.Error)
                    LogUtility.WriteException(ex, TraceEventType.Error, String.Empty)
                End Try

            End If

            'update テンプレートを閉じる
            For Each _template As word.Template In Application.Templates
                Try
                    ' Saving a template can open a dialog that blocks the call. The watcher thread
                    ' looks for a window with the given caption and presses Enter on it. A
                    ' COMException from the save is logged for that template, and the loop goes on
                    ' to the next one.
                    StartInteropDioalogCloseThread(AddressOf _template.Save, "Microsoft Word", CloseDialogTypes.SendEnter)

                Catch com As COMException
                    LogUtility.WriteException(com, TraceEventType.Information, String.Format("template save slip:{0}", _template.Name))

                End Try
            Next

            ' A document with a VBA project is written as a macro-enabled file next to the
            ' original. For example, C:\a\report.docx becomes C:\a\report.docm.
            If file.HasVBProject Then

                Dim dir As String = System.IO.Path.GetDirectoryName(file.FullName)
                Dim fileName2 As String = System.IO.Path.GetFileNameWithoutExtension(file.FullName)
                Dim filenEXT As String = ".docm"

                Dim filePath As Object = System.IO.Path.Combine(dir, fileName2 + filenEXT)

                ' A SaveAs2 failure other than CAN_NOT_OVERWRITE_SAVE is passed on to the
                ' outer handler.
                Try

                    ' The format is given explicitly so that the .docm extension and the file
                    ' format agree.
                    file.SaveAs2(filePath, FileFormat:=word.WdSaveFormat.wdFormatXMLDocumentMacroEnabled)

                Catch ex As Exception

                    '既に閉じられているときはHResultがRPC_E_CALL_REJECTED=-2147418111 になります
                    If ex.HResult = CAN_NOT_OVERWRITE_SAVE Then
                        Exit Try
                    End If
                    Throw
                End Try


            Else

                Try
                    ' Clearing Final means the document is saved without its marked-as-final
                    ' state. As with SaveAs2, a failure of Save other than CAN_NOT_SAVE_BY_DIALOG
                    ' is passed on to the outer handler.
                    If file.Final Then
                        '新北プロセス優先
                        file.Final = False
                    End If
                    file.Save()
                Catch ex As Exception
                    '既に閉じられているときはHResultがRPC_E_CALL_REJECTED=-2147418111 になります
                    'Visbleがfalseの場合はCAN_NOT_SAVE_BY_DIALOG =-2146823683
                    If ex.HResult = CAN_NOT_SAVE_BY_DIALOG Then
                        Exit Try
                    End If
                    Throw
                End Try

            End If

        Catch ex As Exception

            ' These three HRESULTs end the save quietly. Any other exception is rethrown to the
            ' caller.
            If ex.HResult = RPC_NOT_FOUND Then
                'RPC サーバーが利用できません。 (例外 HRESULT: 0x800706BA)
                Exit Sub

            ElseIf ex.HResult = RPC_E_CALL_REJECTED Then
                '既に閉じられているときはHResultがRPC_E_CALL_REJECTED=-2147418111 になります
                'Visbleがfalseの場合はCAN_NOT_SAVE_BY_DIALOG =-2146823683
                Exit Sub

            ElseIf ex.HResult = CAN_NOT_SAVE_BY_DIALOG Then
                'HResult -2146823683
                Exit Sub
            End If

            Throw

        End Try

    End Sub

    ''' <summary>
    ''' 保存します
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function SaveWithOutFileInner() As List(Of IO.FileInfo)
        ' Saving when no file is given is not supported for Word, and this method always throws.
        Throw New Exception("SaveWithOutFileInner:本メソッドはWord15では未対応です。")
    End Function
#End Region

#Region "終了処理"
    ''' <summary>
    ''' アプリケーションのQuitを呼び出しプロセスを終了します
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub QuitInner(Optional ByVal withoutSave As Boolean = False)

        'このフラグを立てておかないと変更した内容を保存するか。ダイアログが開いてしまう
        _isApplicationQuiting = True
        'Clipboard
        Clipboard.Clear()

        ' Switching off alerts first stops Quit from asking about unsaved changes. If Word's RPC
        ' server is already gone, the rest of shutdown is skipped, and any other error here is
        ' ignored.
        Try

            If Not _application Is Nothing Then
                If _application.DisplayAlerts Then
                    _application.DisplayAlerts = word.WdAlertLevel.wdAlertsNone
                End If
            End If

        Catch ex As Exception

            If ex.HResult = RPC_NOT_FOUND Then
                'RPC サーバーが利用できません。 (例外 HRESULT: 0x800706BA)
                Exit Sub
            End If

        End Try

        ' Each tracked document's COM reference is released before Quit, so Word is not kept alive
        ' by references held in this process.
        If Not _files Is Nothing Then
            For Each de As DictionaryEntry In _files
                ComObjectRelease(de.Value)
            Next
            'ClearしてしまうとComObjectRelease()で解放できない
            _files = Nothing
        End If

        ' The cached Documents collection is released as well, and the next read of Documents will
        ' fetch it again.
        ComObjectRelease(_documents)

        _documents = Nothing

        Try
            If Not _application Is Nothing Then

                ' Quit and the follow-up check run only when _isApplicationVisible is False.
                If Not Me._isApplicationVisible Then

                    LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "終了処理を開始", TraceEventType.Information)

                    ' withoutSave throws away all changes. Otherwise SaveChanges True asks Word to
                    ' save the changed documents as it quits.
                    If withoutSave Then
                        _application.Quit(SaveChanges:=word.WdSaveOptions.wdDoNotSaveChanges)
                    Else
                        _application.Quit(SaveChanges:=True)
                    End If

                    Dim resultExitApplication As Boolean = False

                    ' A single pass: if Word processes are still running, it waits 200 ms and
                    ' leaves resultExitApplication False, so ForceQuit follows.
                    For i As Integer = 1 To 1

                        Try
                            If Not OfficeManagerFactory.IsAlreadyRunOfficeApplication() Then
                                LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "MSWORD.EXEプロセスが無くなったことを確認", TraceEventType.Information)
                                resultExitApplication = True
                                Exit For
                            End If

                            System.Threading.Thread.Sleep(200)
                        Catch rpc As Exception
                            ' A failure while checking means Word can no longer be reached, and
                            ' that is taken to mean it has exited.
                            LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "RPCサーバ接続不能を確認", TraceEventType.Information)
                            '接続できないことは終了を意味する
                            resultExitApplication = True
                            Exit For
                        End Try

                    Next

                    If Not resultExitApplication Then
                        ForceQuit()
                    End If
                End If

            End If
        Catch ex As Exception
            ' Errors other than an unavailable RPC server are shown to the user in a message box,
            ' and shutdown then goes on.
            If ex.HResult <> RPC_NOT_FOUND Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
            ' Always runs, so the next use of Application creates a new Word instance, and the
            ' quitting flag cannot stay set after a failure.
            ComObjectRelease(_application)
            _application = Nothing
            _isApplicationQuiting = False
        End Try

        ' Collects any remaining runtime wrappers so their COM references are dropped.
        GC.Collect()
        LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "GC.Collect完了", TraceEventType.Information)

    End Sub

    ''' <summary>
    ''' Timer callback that runs on a thread-pool thread. It kills the process if it is still alive
    ''' when the timer fires and ignores every error, including a process that has already exited.
    ''' </summary>
    Private Sub ProcessKillTimerCallback(ByVal p As Object)
        Try
            Dim startedProcess As System.Diagnostics.Process = DirectCast(p, System.Diagnostics.Process)
            If startedProcess.HasExited = False Then
                LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, String.Format("Word 2016 終了処理:プロセスが存在しているため、process.Killを開始(新経路) ProcId:{0}", startedProcess.Id), TraceEventType.Information)
                startedProcess.Kill()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Closes every process named WINWORD on the machine, not only the one this manager started.
    ''' Each gets a close request, a 15-second wait and then Kill.
    ''' </summary>
    Private Sub ForceQuit()
        Try
            GC.Collect()
            'ロックしているプロセスを無理矢理解放

            Dim processList() As System.Diagnostics.Process
            processList = System.Diagnostics.Process.GetProcessesByName("WINWORD")
            For Each p As System.Diagnostics.Process In processList
                LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, String.Format("CloseMainWindow 呼び出し前 ProcId:{0}", p.Id), TraceEventType.Information)
                p.CloseMainWindow()
                LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, String.Format("WaitForExit 呼び出し前 ProcId:{0}", p.Id), TraceEventType.Information)
                ' Backup kill: it fires once, 17,500 ms after being created, which is 2,500 ms
                ' after the 15,000 ms wait below should have ended. It therefore covers the case
                ' where WaitForExit or Kill on this thread stalls.
                Dim processKillTimer As New System.Threading.Timer(AddressOf ProcessKillTimerCallback, p, 17500, Threading.Timeout.Infinite)
                p.WaitForExit(15000)
                If p.HasExited = False Then
                    LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, String.Format("Word 2016 終了処理:プロセスが存在しているため、process.Killを開始 ProcId:{0}", p.Id), TraceEventType.Information)
                    p.Kill()
                End If
                ' Disposing the timer stops the backup kill once this process has been handled.
                processKillTimer.Dispose()
            Next

        Catch ex As System.ComponentModel.Win32Exception
        End Try
        LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "Word 2016 終了処理完了", TraceEventType.Information)
    End Sub
#End Region

    Public Overrides Function IsNeedReTile() As Boolean
        Return False
    End Function

    Public Overrides Sub BringToFront()
        Application.Visible = True
        Call User32APIUtility.SetForegroundWindow(HWnd)
    End Sub

    Public Overrides Sub Activate()
        Application.Activate()
    End Sub

    ''' <summary>
    ''' Calls ReleaseComObject until the wrapper's count reaches zero, so all references this
    ''' runtime holds to the object are dropped at once. The caller's variable is set to Nothing
    ''' even if the release throws.
    ''' </summary>
    Public Shared Sub ComObjectRelease(ByRef comObject As Object)
        Try
            If (Not comObject Is Nothing) AndAlso (Marshal.IsComObject(comObject)) Then
                Dim refCount As Integer
                Do
                    refCount = Marshal.ReleaseComObject(comObject)
                Loop While refCount > 0
            End If

        Finally
            comObject = Nothing

        End Try
    End Sub

#Region "Dialog"

    ''' <summary>
    ''' セキュリティ警告ダイアログなどを自動的に開くダイアログの実態
    ''' </summary>
    ''' <remarks></remarks>
    Private Class CheckAndCloseDialogParameter
        ''' <summary>
        ''' Caption of the dialog to look for and how to dismiss it. This is handed to the watcher
        ''' thread as one object because Thread.Start takes a single argument.
        ''' </summary>
        Public ReadOnly Caption As String
        Public ReadOnly CloseDialogType As CloseDialogTypes

        Public Sub New(ByVal caption As String, ByVal closeDialogType As CloseDialogTypes)
            Me.Caption = caption
            Me.CloseDialogType = closeDialogType
        End Sub
    End Class

#End Region


#End Region

#Region "Event"
    ''' <summary>
    ''' Cancels every close of a document, including one the user starts in Word, unless
    ''' _isApplicationQuiting or _isClosingDocument is True. QuitInner and Close set these flags
    ''' so their own closes are not cancelled. Cancel is set even when the message is suppressed.
    ''' </summary>
    Private Sub _application_DocumentBeforeClose(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef Cancel As Boolean) Handles _application.DocumentBeforeClose

        'Quit処理開始後ならキャンセルメッセージを表示しない
        If (_isApplicationQuiting OrElse _isClosingDocument) Then
            ' The manager's own closes must go through, so the block below is skipped while either
            ' flag is set.
            Exit Sub
        End If

        If Not IsSuppressClosingMessage Then

            MessageBox.Show(My.Resources.MessageAbortOfficeExit _
                            , AssemblyUtility.GetApplicationName(Nothing) _
                            , MessageBoxButtons.OK, MessageBoxIcon.Information _
                            , MessageBoxDefaultButton.Button1 _
                            , MessageBoxOptions.ServiceNotification)
        End If

        ' The close is cancelled whether or not the message was shown.
        Cancel = True

        'キャンセルイベント発行
        MyBase.OnDocumentBeforeCloseCanceled()
    End Sub
#End Region

#Region "関連付けチェック"
    ''' <summary>
    ''' 与拡張子がOfficeに関連付けられているかを返します
    ''' </summary>
    ''' <param name="extension"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function IsAssociatedExtension(ByVal extension As String) As Boolean

        ' The registered command line for the extension, for example "C:\Program
        ' Files\X\WINWORD.EXE" /n. Quoting and arguments are handled below.
        Dim exeFilePath As String = FindAssociatedExecutableFile(extension)

        If String.IsNullOrWhiteSpace(exeFilePath) Then
            Return False
        End If

        ' Splitting on spaces breaks a quoted path that contains spaces into pieces. The loop
        ' below joins the pieces again.
        Dim filePath() As String = exeFilePath.Split(Char.Parse(" "))

        If filePath.Length < 1 Then
            Return False
        End If

        Dim index As Integer = 0
        Dim filePathString As String = filePath(index)

        ' For the example, the tokens are ["\"C:\Program", "Files\X\WINWORD.EXE\"", "/n"]. The
        ' first token opens a quote but does not close it, so the second token is added with a
        ' space between them, giving "\"C:\Program Files\X\WINWORD.EXE\"".
        While filePathString.StartsWith("""") AndAlso Not (filePathString.Length > 1 AndAlso filePathString.EndsWith(""""))

            index += 1

            ' The quote never closes before the tokens run out, so the command cannot be read as a
            ' path.
            If filePath.Length < index + 1 Then
                Return False
            End If

            filePathString = filePathString + Strings.Space(1)

            filePathString = filePathString + filePath(index)

            If filePathString.EndsWith("""") Then
                Exit While
            End If

        End While

        ' The surrounding quotes are removed to give a plain file path. An unquoted command keeps
        ' only its first token.
        filePathString = filePathString.Trim(New Char() {""""c})

        Dim fileInfo As New IO.FileInfo(filePathString)

        ' A path that is listed but missing on disk counts as not associated.
        If Not fileInfo.Exists Then
            Return False
        End If

        Dim versionInfo As FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(fileInfo.FullName)

        ' True only when the executable's file major version is 16.
        Return versionInfo.FileMajorPart = 16

    End Function
#End Region

#Region "一般ダイアログオープン中"
    ''' <summary>
    ''' 一般ダイアログが開かれている
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function HasModalWindow() As Boolean
        ' If the Word window cannot be found, the method reports False without looking any
        ' further.
        If Me.HWnd <> -1 Then

            'オブジェクトのEnableは判定できない場合があるので、APIで取得する
            Dim isEnable As Boolean = User32APIUtility.IsWindowEnabled(New System.IntPtr(Me.HWnd))

            ' A disabled main window means some dialog has taken input away from it.
            If isEnable = False Then
                Return True
            Else
                'Enableが有効でもモーダルウィンドウが開かれている場合は無効である
                Return Me.HasNonModalWindow()
            End If

        End If

        Return False
    End Function

#End Region

#Region "ステータス操作"

    ''' <summary>
    ''' Captures the current view and option settings, plus, for a document with a VBA project, each
    ''' procedure's name and source text.
    ''' </summary>
    Protected Overrides Function NewCurrentStatus(ByVal isMark As Boolean) As AbstractStatus

        'マクロを操作する場合は信頼できるフォルダに追加するか、ネットワーク利用するように設定必要

        Dim app As word.Application = Me.Application
        Try
            ' Reading layout is turned off before the snapshot, so the view values are read from
            ' the normal editing layout. Any error here is ignored.
            If app.ActiveWindow.View.ReadingLayout Then
                app.ActiveWindow.View.ReadingLayout = False
            End If
        Catch ex As Exception
        End Try

        ' The status is built before the active document is checked, so even without a document
        ' the caller still gets the view and option values.
        Dim result As New Word15Status(Me, isMark)

        'アクティブドキュメントがない場合もあるので取得に失敗した場合は抜ける
        Dim activeDoc As word.Document = Nothing
        ' Every exception from reading ActiveDocument is swallowed, and activeDoc then stays
        ' Nothing.
        Try
            activeDoc = app.ActiveDocument
        Catch ex As Exception
            If ex.HResult = CAN_NOT_SAVE_BY_DIALOG Then
                'HResult -2146823683
                Exit Try
            End If
        End Try

        If activeDoc Is Nothing Then
            Return result
        End If

        If activeDoc.HasVBProject Then

            Dim vbProjects As VBProject = activeDoc.VBProject
            Dim vbcomponents As VBComponents = vbProjects.VBComponents

            Dim vbCount As Integer = vbcomponents.Count
            For i As Integer = 1 To vbCount
                Dim vbcomponent As VBComponent = vbcomponents.Item(i)

                Dim codemodule As Microsoft.Vbe.Interop.CodeModule = vbcomponent.CodeModule

                Dim codelineCount As Integer = codemodule.CountOfLines
                For codelineIndex As Integer = 1 To codelineCount
                    ' VBE line numbers start at 1. Each line is read on its own to find which
                    ' procedure it belongs to.
                    Dim codeline As String = codemodule.Lines(codelineIndex, 1)

                    If String.IsNullOrEmpty(codeline) Then
                        Continue For
                    End If

                    Dim procKind As vbext_ProcKind
                    ' Lines in the declarations section give an empty procedure name and are
                    ' skipped.
                    Dim procName As String = codemodule.ProcOfLine(codelineIndex, procKind)

                    If String.IsNullOrEmpty(procName) Then
                        Continue For
                    End If

                    If result.MacroNamesAndBody.ContainsKey(procName) Then
                        Continue For
                    End If

                    result.MacroNames.Add(procName)

                    ' ProcStartLine and ProcCountLines cover the whole procedure, including
                    ' comment lines above it, so the stored body is the complete text block.
                    Dim procCount As Integer = codemodule.ProcCountLines(procName, procKind)
                    Dim procStartLine As Integer = codemodule.ProcStartLine(procName, procKind)

                    result.MacroNamesAndBody.Add(procName, codemodule.Lines(procStartLine, procCount))

                Next

                ' The component and its code module are released after each component, so these
                ' COM references do not build up over a large project.
                ComObjectRelease(vbcomponent)
                ComObjectRelease(codemodule)
            Next

            ComObjectRelease(vbProjects)
            ComObjectRelease(vbcomponents)
        End If

        Return result

    End Function

    Protected Overrides Sub SetStatus(ByVal status As AbstractStatus)

        ' Up to ten attempts, sleeping three seconds after each of the first nine failed attempts,
        ' which is up to 27 seconds of waiting in total.
        For i As Integer = 1 To 10
            Try
                SetStatusInner(status)
                Exit For
            Catch ex As COMException

                ' Only a rejected call, the error code -2146822396, or a message mentioning
                ' RPC_E_CALL_REJECTED counts as a busy Word and is retried. Any other COM error is
                ' thrown at once.
                If (Not ex.ErrorCode = RPC_E_CALL_REJECTED) _
                    AndAlso (Not ex.ErrorCode = -2146822396) _
                    AndAlso Not ex.Message.Contains("RPC_E_CALL_REJECTED") _
                 Then
                    Throw ex
                End If

                ' After the tenth rejected attempt the method returns without an error and without
                ' applying the status.
                If i = 10 Then
                    Exit For
                Else
                    System.Threading.Thread.Sleep(3000)
                End If


            End Try

        Next

    End Sub

    ''' <summary>
    ''' The cast throws InvalidCastException if the status is not a Word15Status.
    ''' </summary>
    Private Sub SetStatusInner(ByVal status As AbstractStatus)

        Dim wordStatus As Word15Status = DirectCast(status, Word15Status)

        ' Print Layout is set first, so zoom and the revision balloon settings apply to that view.
        ' HasRuler, SubdocumentsExpanded, the revision filters and Final are kept in the status
        ' but are not written here.
        Me.Application.ActiveWindow.View.Type = word.WdViewType.wdPrintView
        Me.Application.ActiveWindow.View.Zoom.Percentage = wordStatus.ZoomPercentage
        Me.Application.Options.MoveFromTextMark = wordStatus.MoveFromTextMark
        Me.Application.Options.MoveToTextMark = wordStatus.MoveToTextMark
        Me.Application.ActiveWindow.View.RevisionsBalloonSide = wordStatus.RevisionsBalloonSide
        Me.Application.Options.RevisedPropertiesMark = wordStatus.RevisedPropertiesMark
        Me.Application.Options.RevisedPropertiesColor = wordStatus.RevisedPropertiesColor
        Me.Application.ActiveWindow.View.RevisionsBalloonShowConnectingLines = wordStatus.RevisionsBalloonShowConnectingLines

        Me.Application.ActiveWindow.View.ShowComments = wordStatus.ShowComments

    End Sub

    ''' <summary>
    ''' 既定ステータス (WordStartupWorker が変更履歴の表示をこの値にします)
    ''' </summary>
    Friend Function GetDefaultStatus() As Word15Status
        ' Gives callers inside the assembly the default status already typed as Word15Status.
        Return DirectCast(NewDefaultStatus(), Word15Status)
    End Function

    Protected Overrides Function NewDefaultStatus() As AbstractStatus

        ' Zoom is 100 percent. The integer fields below are passed unchanged to Word's Options and
        ' View properties by SetStatusInner.
        Dim result As New Word15Status(100)

        result.MoveFromTextMark = 1
        result.MoveToTextMark = 4
        result.RevisionsBalloonSide = 1

        result.RevisedPropertiesMark = 0

        result.RevisedPropertiesColor = word.WdColorIndex.wdByAuthor
        result.RevisionsBalloonShowConnectingLines = True
        result.ShowComments = True

        Return result

    End Function

    Protected Overrides ReadOnly Property ApplicationKeyName As String
        Get
            Return "Word"
        End Get
    End Property

    ''' <summary>
    ''' ドキュメントを操作するにはモーダルを閉じる必要があり、1～数個の特定操作は操作を継続しなくてよいケースがある
    ''' きりがないからネタ元を教えて
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overloads Function HasNonModalWindow() As Boolean

        ' Static locals are built on the first call and kept for later calls.
        Static dialogClassNames As List(Of String) = _
         New List(Of String)(New String() {"bosa_sdm_msword", "NUIDialog"})

        Static dialogTitles As List(Of String) = _
         New List(Of String)(New String() {"新しい行頭文字の定義", "検索と置換"})

        ' Returns True at the first class name for which the base overload reports a match with
        ' one of the titles.
        For Each className As String In dialogClassNames

            If HasNonModalWindow(className, dialogTitles) Then
                Return True
            End If

        Next

        Return False

    End Function

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' 最後に生成(Set/Get)したステータスを取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows ReadOnly Property LastStatus() As Word15Status
        Get


            ' DirectCast gives Nothing when the base status is Nothing, and throws
            ' InvalidCastException if it holds another kind of status.
            Return DirectCast(MyBase.LastStatus, Word15Status)
        End Get
    End Property
#End Region

#Region "内部クラス"
    ''' <summary>
    ''' 状態管理用
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Word15Status
        Inherits AbstractOfficeManager.AbstractStatus
        ''' <summary>
        ''' Set only by the capturing constructor. The default-status constructor leaves it Nothing,
        ''' so the Get functions below work only on a captured status.
        ''' </summary>
        Private ReadOnly _manager As Word16Manager

        Private _hasRuler As Boolean

        Private _zoomPercentage As Integer

        ''' <summary>
        ''' Filled by NewCurrentStatus: MacroNames keeps the order in which procedures were first
        ''' found, and MacroNamesAndBody maps each name to its source text.
        ''' </summary>
        Private _macroNames As List(Of String) = New List(Of String)
        Private _macroNamesAndBody As Generic.Dictionary(Of String, String) = New Generic.Dictionary(Of String, String)

        Private _moveFromTextMark As Integer
        Private _moveToTextMark As Integer
        Private _revisionsBalloonSide As Integer
        Private _revisedPropertiesMark As Integer
        Private _revisedPropertiesColor As Integer
        Private _revisionsBalloonShowConnectingLines As Boolean
        ''' <summary>
        ''' デフォルトステータス用コンストラクタです
        ''' </summary>
        ''' <param name="zoomPercentage"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal zoomPercentage As Integer)
            ' Only the zoom is set. Every other field keeps its default until the caller assigns
            ' it, as NewDefaultStatus does.
            Me._zoomPercentage = zoomPercentage
        End Sub

        ''' <summary>
        ''' 現在の状態を生成します
        ''' </summary>
        ''' <param name="manager"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal manager As Word16Manager, ByVal isMark As Boolean)
            ' Reads each setting from Word through the manager in the order shown.
            Me._manager = manager

            Try

                ' If one read throws, for example because there is no active window or document,
                ' the Catch stops the rest. The values read so far are kept, and the others stay
                ' at their defaults.
                Me.ZoomPercentage = Me.GetZoomPercentage
                Me.HasRuler = Me.GetHasRuler
                Me.MoveFromTextMark = Me.GetMoveFromTextMark
                Me.MoveToTextMark = Me.GetMoveToTextMark
                Me.RevisionsBalloonSide = Me.GetRevisionsBalloonSide
                Me.RevisedPropertiesMark = Me.GetRevisedPropertiesMark
                Me.RevisedPropertiesColor = Me.GetRevisedPropertiesColor
                Me.RevisionsBalloonShowConnectingLines = Me.GetRevisionsBalloonShowConnectingLines
                Me.ShowComments = Me.GetShowComments
                Me.SubdocumentsExpanded = Me.GetSubdocumentsExpanded
                Me.RevisionsFilterMarkup = Me.GetRevisionsFilterMarkup
                Me.RevisionsFilterView = Me.GetRevisionsFilterView

                ' Final is read only when isMark is True. Otherwise it stays False.
                If (isMark) Then
                    Me.Final = Me.GetFinal
                End If

            Catch ex As Exception
                '本来想定すべきでないが、処理を失敗させることはできない
            End Try

        End Sub

        ''' <summary>
        ''' 目盛りを表示しているか否かの値を返します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property HasRuler() As Boolean
            Get
                Return _hasRuler
            End Get
            Friend Set(ByVal value As Boolean)
                _hasRuler = value
            End Set
        End Property

        ''' <summary>
        ''' 表示倍率を返します
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ZoomPercentage() As Integer
            Get
                Return _zoomPercentage
            End Get
            Friend Set(ByVal value As Integer)
                _zoomPercentage = value
            End Set
        End Property

        ''' <summary>
        ''' MoveFromTextMark
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property MoveFromTextMark() As Integer
            Get
                Return _moveFromTextMark
            End Get
            Set(ByVal value As Integer)
                _moveFromTextMark = value
            End Set
        End Property

        ''' <summary>
        ''' MoveToTextMark
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property MoveToTextMark() As Integer
            Get
                Return _moveToTextMark
            End Get
            Set(ByVal value As Integer)
                _moveToTextMark = value
            End Set
        End Property

        ''' <summary>
        ''' RevisionsBalloonSide
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RevisionsBalloonSide() As Integer
            Get
                Return _revisionsBalloonSide
            End Get
            Set(ByVal value As Integer)
                _revisionsBalloonSide = value
            End Set
        End Property

        ''' <summary>
        ''' RevisedPropertiesMark
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RevisedPropertiesMark() As Integer
            Get
                Return _revisedPropertiesMark
            End Get
            Set(ByVal value As Integer)
                _revisedPropertiesMark = value
            End Set
        End Property

        ''' <summary>
        ''' RevisedPropertiesColor
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RevisedPropertiesColor() As Integer
            Get
                Return _revisedPropertiesColor
            End Get
            Set(ByVal value As Integer)
                _revisedPropertiesColor = value
            End Set
        End Property

        ''' <summary>
        ''' RevisionsBalloonShowConnectingLines
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RevisionsBalloonShowConnectingLines() As Boolean
            Get
                Return _revisionsBalloonShowConnectingLines
            End Get
            Set(ByVal value As Boolean)
                _revisionsBalloonShowConnectingLines = value
            End Set
        End Property

        ''' <summary>
        ''' View::ShowComments
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ShowComments() As Boolean

        ''' <summary>
        ''' すべてのオプションOFF
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property WordEx4_13Result() As Boolean

        ''' <summary>
        ''' 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>3-07-3</remarks>
        Public Property WordEx5_01Result() As Boolean

        ''' <summary>
        ''' すべてのオプションOFF
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>6-05</remarks>
        Public Property WordEx6_16Result() As Boolean

        ''' <summary>
        ''' アウトラインビュー: 副文書が展開されている
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SubdocumentsExpanded() As Boolean

        ''' <summary>
        ''' 変更履歴とコメント: 
        ''' 基本表示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RevisionsFilterMarkup() As word.WdRevisionsMarkup

        ''' <summary>
        ''' 変更履歴とコメント: 
        ''' マーキングビュー
        ''' 校閲タブ-表示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property RevisionsFilterView() As word.WdRevisionsView

        ''' <summary>
        ''' マークライター用ステータスです
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Final() As Boolean

        Private Function GetZoomPercentage() As Integer
            Return _manager.Application.ActiveWindow.View.Zoom.Percentage
        End Function

        Private Function GetHasRuler() As Boolean
            Return _manager.Application.ActiveWindow.DisplayRulers
        End Function

        Private Function GetMoveFromTextMark() As Integer
            Return _manager.Application.Options.MoveFromTextMark
        End Function

        Private Function GetMoveToTextMark() As Integer
            Return _manager.Application.Options.MoveToTextMark
        End Function

        Private Function GetRevisionsBalloonSide() As Integer
            Return _manager.Application.ActiveWindow.View.RevisionsBalloonSide
        End Function

        Private Function GetRevisedPropertiesMark() As Integer
            Return _manager.Application.Options.RevisedPropertiesMark
        End Function

        Private Function GetRevisedPropertiesColor() As Integer
            Return _manager.Application.Options.RevisedPropertiesColor
        End Function

        Private Function GetRevisionsBalloonShowConnectingLines() As Boolean
            Return _manager.Application.ActiveWindow.View.RevisionsBalloonShowConnectingLines
        End Function

        Private Function GetShowComments() As Boolean
            Return _manager.Application.ActiveWindow.View.ShowComments
        End Function

        ''' <summary>
        ''' アウトラインビュー: 副文書が展開されている
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSubdocumentsExpanded() As Boolean
            ' Goes through ActiveDocument, so it throws when no document is open, and the
            ' capturing constructor then stops here.
            Return _manager.Application.ActiveDocument.Subdocuments.Expanded
        End Function

        ''' <summary>
        ''' 変更履歴とコメント: 
        ''' 基本表示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetRevisionsFilterMarkup() As word.WdRevisionsMarkup
            Return _manager.Application.ActiveWindow.View.RevisionsFilter.Markup
        End Function

        ''' <summary>
        ''' 変更履歴とコメント: 
        ''' マーキングビュー
        ''' 校閲タブ-表示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetRevisionsFilterView() As word.WdRevisionsView
            Return _manager.Application.ActiveWindow.View.RevisionsFilter.View
        End Function

        Private Function GetFinal() As Boolean
            ' Goes through ActiveDocument, so without an open document it throws into the
            ' constructor's Catch.
            Return _manager.Application.ActiveDocument.Final
        End Function

        ''' <summary>
        ''' The setter is Friend, so code outside the assembly can change the list's contents but
        ''' cannot replace the list.
        ''' </summary>
        Public Property MacroNames() As List(Of String)
            Get
                Return Me._macroNames
            End Get
            Friend Set(ByVal value As List(Of String))
                Me._macroNames = value
            End Set
        End Property

        Public Property MacroNamesAndBody() As Generic.Dictionary(Of String, String)
            Get
                Return Me._macroNamesAndBody
            End Get
            Friend Set(ByVal value As Generic.Dictionary(Of String, String))
                Me._macroNamesAndBody = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Close sends WM_CLOSE to the dialog, and SendEnter presses Enter to accept its default
    ''' button.
    ''' </summary>
    Protected Enum CloseDialogTypes
        Close = 1
        SendEnter = 2
    End Enum

    <DebuggerStepThrough()> _
    Private Sub StartInteropDioalogCloseThread(ByVal method As Action, ByVal caption As String, ByVal closeDialogType As CloseDialogTypes)

        Try

            ' The watcher runs on its own thread because method.Invoke below blocks this thread
            ' for as long as a Word dialog stays open.
            Dim checkDialogThread As New Threading.Thread(AddressOf CheckAndCloseDialog)

            Dim threadParameter As New CheckAndCloseDialogParameter(caption, closeDialogType)

            ' The watcher is started before the call, so it is already polling when a dialog
            ' appears.
            checkDialogThread.Start(threadParameter)

            Try
                ' COM errors from the call are logged and not passed on, and the watcher is still
                ' checked afterwards.
                method.Invoke()

            Catch ex As COMException
                LogUtility.WriteException(ex, TraceEventType.Information, "ダイアログ終了時 内部メソッド例外")

            End Try

            'ダイアログが開かれることなく処理が終了した場合は、監視スレッドがまだいるので殺す
            If checkDialogThread.IsAlive Then
                ' Stops a watcher that found no dialog. Left alone, it would keep polling for
                ' about ten seconds.
                checkDialogThread.Abort()
                LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, "CheckAndCloseDialog Aborted", TraceEventType.Information)
            End If

        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Error, "Interop同期ダイアログを終了時例外")
        End Try
    End Sub


    ''' <summary>
    ''' どの Office プロセスでも表示され続けるダイアログをキャプション指定なしで自動的に閉じる
    ''' </summary>
    ''' <remarks></remarks>

    Dim dialogHandles As List(Of System.IntPtr) = New List(Of IntPtr)
    ''' <summary>
    ''' dialogHandles lists dialogs that have already been dismissed, so they are not handled again.
    ''' Because it is an instance field, it persists across watcher threads, and lockObject guards
    ''' it between them.
    ''' </summary>
    Dim lockObject As New Object

    <DebuggerStepThrough()>
    Private Sub CheckAndCloseDialog(ByVal parameterObject As Object)

        Dim parameter As CheckAndCloseDialogParameter = DirectCast(parameterObject, CheckAndCloseDialogParameter)

        ' Counts the milliseconds spent polling.
        Dim startTick As Integer = 0
        Dim mainForm As System.IntPtr = New System.IntPtr(HWnd)

        Try
            Do

                'ダイアログが一定時間開かれない場合はスレッドをAbortされるのを待つ
                If 10 * 1000 < startTick Then
                    'ダイアログが一定時間見つからないなら待つ
                    Exit Do
                End If
                ' The limit is checked before the increment, so the loop stops after 101 polls of
                ' 100 ms each, about 10.1 seconds.
                startTick += 100
                System.Threading.Thread.Sleep(100)

                'SDR対策のため別のOfficeプロセスCaptionを操作前に保持
                Dim foundHwnd As System.IntPtr = New System.IntPtr(0)

                SyncLock lockObject

                    If foundHwnd.ToInt32 = 0 Then
                        ' Looks for a top-level window whose title exactly matches the caption.
                        foundHwnd = User32APIUtility.FindWindow(Nothing, parameter.Caption)
                    End If

                    ' A dialog already handled in an earlier pass is ignored.
                    If dialogHandles.Contains(foundHwnd) Then
                        foundHwnd = System.IntPtr.Zero
                    End If

                    ' The main Word window can carry the same title, so it is never treated as the
                    ' dialog.
                    If foundHwnd.ToInt32 = mainForm.ToInt32 Then
                        Continue Do
                    End If

                    If dialogHandles.Contains(foundHwnd) Then
                        foundHwnd = System.IntPtr.Zero
                    End If

                    If foundHwnd.ToInt32 = 0 Then
                        Continue Do
                    End If

                    ' The handle is recorded before the dialog is dismissed, so no other pass or
                    ' watcher acts on the same window.
                    dialogHandles.Add(foundHwnd)

                End SyncLock

                'たいてい失敗するのでリトライはしない
                Dim result As Boolean = User32APIUtility.SetForegroundWindow(foundHwnd)

                If Not result Then
                Else
                    System.Windows.Forms.Application.DoEvents()

                    ' SendKeys.SendWait sends Enter to whichever window is in the foreground,
                    ' which is why the dialog is brought to the front first.
                    If parameter.CloseDialogType = CloseDialogTypes.SendEnter Then
                        SendKeys.SendWait("{Enter}")
                    Else
                        User32APIUtility.SendMessage(foundHwnd, User32APIUtility.WindowsMessageCodes.WM_CLOSE, New System.IntPtr(0), New System.IntPtr(0))
                    End If

                    System.Windows.Forms.Application.DoEvents()

                    '閉じた場合はダイアログ ハンドルが消えます
                    Dim resultHwnd As System.IntPtr = System.IntPtr.Zero
                    ' While the dialog still exists, GetWindow returns its first child window.
                    ' Once it has closed, the result is zero.
                    Dim targetWindowHandle As System.IntPtr = User32APIUtility.GetWindow(foundHwnd, User32APIUtility.GetWindow_Cmd.GW_CHILD)

                    ' A child window means the dialog is still open. Its handle is taken off the
                    ' list, so a later poll can find and dismiss it again.
                    If Not resultHwnd.Equals(targetWindowHandle) Then
                        LogUtility.WriteEntry(Reflection.MethodInfo.GetCurrentMethod, _
                                              String.Format("Not Closed {0}", foundHwnd.ToInt32.ToString), _
                                              TraceEventType.Information)

                        SyncLock lockObject
                            dialogHandles.Remove(foundHwnd)
                        End SyncLock

                    End If

                End If

            Loop
        Catch ex As System.Threading.ThreadAbortException
            'スレッドAbort中
            Debug.WriteLine("ダイアログ終了監視スレッドを停止")
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Error, "ダイアログ終了監視スレッド実行中例外")
        End Try
    End Sub


#End Region
    Private Sub _application_DocumentOpen(ByVal Doc As Microsoft.Office.Interop.Word.Document) Handles _application.DocumentOpen

    End Sub
End Class
