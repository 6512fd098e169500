' Controls an Excel 16 instance through COM interop. It opens, saves and closes workbooks that it
' tracks by file path, positions and shows the Excel window, and builds status snapshots for the
' test application. One shared manager holds the Excel application, its Workbooks collection and a
' Hashtable that maps each opened path to its Workbook: OpenInner adds entries, while Close and
' CloseAll turn alerts off and remove them. NewCurrentStatus waits for Excel to report Ready. It
' then runs the checks for whichever test and project TestManager marks as current, ORs their
' results into shared Excel15Status flags that NewDefaultStatus resets, and gathers macro code,
' custom lists, chart selection and the Final flag. The _isClosingWorkbook and
' _isApplicationQuiting flags let the WorkbookBeforeClose handler allow closes started by this
' class and cancel any other close.
#Region "Imports句"

Imports System
Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Linq
Imports Zalrovan.Mos.Infrastructure

#End Region

Partial Public Class Excel16Manager
    Inherits AbstractOfficeManager

#Region "定数宣言"

    ''' <summary>
    ''' Excel試験3-5.3における対象シート名を取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ExcelEx3_5_3SheetName As String = "9月公演チケット予約"

    ''' <summary>
    ''' Excel試験4-4.2における対象シート名を取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ExcelEx4_4_2SheetName As String = "会員利用記録"

    ''' <summary>
    ''' Excel試験5-4.2における対象シート名を取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ExcelEx5_4_2SheetName As String = "来客数"

    ''' <summary>
    ''' Excel試験5-4.2における対象シート名を取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ExcelEx5_4_2SheetName_2 As String = "競合店調査②"

#End Region

#Region "Singleton"

    ''' <summary>
    ''' シングルトンインスタンスを保持します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared _instance As Excel16Manager

    ''' <summary>
    ''' インスタンスを取得します。
    ''' </summary>
    Public Shared ReadOnly Property Instance() As Excel16Manager
        Get
            ' The manager is created lazily on first access. Every later caller gets the same
            ' object, so the file table, cached Workbooks collection and closing flags are shared
            ' by all callers.
            If _instance Is Nothing Then
                _instance = New Excel16Manager()
            End If

            Return _instance
        End Get
    End Property

#End Region

#Region "Dispose"
    ''' <summary>
    ''' リソースが既に解放されているかどうかを表す値をセットします。
    ''' </summary>
    ''' <remarks></remarks>
    Private isDisposedValue As Boolean = False

    ''' <summary>
    ''' Only records that disposal has happened. The disposing branch is empty, so the COM objects
    ''' held in the fields are not released here.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.isDisposedValue Then
            If disposing Then
            End If
        End If
        Me.isDisposedValue = True

    End Sub
#End Region

#Region "共通組み込み関数"

    ''' <summary>
    ''' ファイルが見つからない場合エラーコード
    ''' </summary>
    ''' <remarks>(&H800A03EC = -2146827284)</remarks>
    Private Const FILE_NOT_FOUND As Integer = &H800A03EC

    ''' <summary>
    ''' オブジェクトが見つからない場合エラーコード
    ''' </summary>
    ''' <remarks>(&H800706BA = -2147023174)</remarks>
    Private Const RPC_NOT_FOUND As Integer = &H800706BA


    ''' <summary>
    ''' サーバーで処理不能でありオートメーション操作がビジー状態であるため呼び出しが拒否されます。
    ''' </summary>
    ''' <remarks>(&H80010001 = -2147418111)</remarks>
    Private Const RPC_E_CALL_REJECTED As Integer = &H80010001
#End Region

#Region "プライベート フィールド"
    ''' <summary>
    ''' 開かれているファイルを保持します。
    ''' </summary>
    ''' <remarks></remarks>
    Private _files As System.Collections.Hashtable

    ''' <summary>
    ''' Excel ワークブックを保持します。
    ''' </summary>
    Private _workbooks As Excel.Workbooks

    ''' <summary>
    ''' Excel アプリケーションを保持します。
    ''' </summary>
    ''' <remarks></remarks>
    Private _application As Excel.Application

    ''' <summary>
    ''' TRUEの場合Excelを表示、FALSEの場合非表示状態を保持します。
    ''' </summary>
    Private _isApplicationVisible As Boolean


    ''' <summary>
    ''' Excelアプリケーションの終了処理中にTrueになります
    ''' </summary>
    Private _isApplicationQuiting As Boolean = False
    ''' <summary>
    ''' Set only while Close is calling Workbook.Close, so that the WorkbookBeforeClose handler lets
    ''' that close go through instead of cancelling it.
    ''' </summary>
    Private _isClosingWorkbook As Boolean = False

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' Singleton のためコンストラクタを隠ぺいします。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()
    End Sub

#End Region

#Region "プライベート プロパティ"
    ''' <summary>
    ''' ワークブックを取得します。
    ''' </summary>
    Private ReadOnly Property Workbooks() As Excel.Workbooks
        Get
            ' Caches the collection from Application the first time it is read. OpenInner and
            ' ActivateWorkbook then reuse the same Workbooks object.
            If _workbooks Is Nothing Then
                _workbooks = Application.Workbooks
            End If

            Return _workbooks
        End Get
    End Property

    ''' <summary>
    ''' Excel アプリケーションのProgIDを取得します。
    ''' </summary>
    Protected Overrides ReadOnly Property ApplicationProgID As String
        Get
            ' ProgID string for the version-16 Excel COM class, exposed to the base manager.
            Return "Excel.Application.16"
        End Get
    End Property

    ''' <summary>
    ''' アプリケーションの種類を取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ApplicationType As ApplicationType
        Get
            Return Core.ApplicationType.Excel2016
        End Get
    End Property

    ''' <summary>
    ''' トップの座標値を取得または設定します。
    ''' </summary>
    Public Overrides Property Top As Integer
        Get
            ' Returns the last value assigned through this property, not Excel's current position.
            ' Moving the window inside Excel does not update _top.
            Return _top
        End Get
        Set(ByVal value As Integer)
            _top = value

            ' The window is put back to normal state first, so the new coordinate applies to a
            ' normal window rather than a maximized or minimized one.
            If Me.WindowState <> FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Normal
            End If

            Application.Top = value
        End Set
    End Property

    ''' <summary>
    ''' トップの座標値
    ''' </summary>
    ''' <remarks></remarks>
    Private _top As Integer

    ''' <summary>
    ''' レフトの座標値を取得または設定します。
    ''' </summary>
    Public Overrides Property Left As Integer
        Get
            ' Same pattern as Top: the getter returns the cached value, and the setter restores
            ' the window before writing to Excel.
            Return _left
        End Get
        Set(ByVal value As Integer)
            _left = value

            If Me.WindowState <> FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Normal
            End If

            Application.Left = value
        End Set
    End Property

    ''' <summary>
    ''' レフトの座標値
    ''' </summary>
    ''' <remarks></remarks>
    Private _left As Integer

    ''' <summary>
    ''' 幅の座標値を取得または設定します。
    ''' </summary>
    Public Overrides Property Width As Integer
        Get
            Return _width
        End Get
        Set(ByVal value As Integer)
            ' Unlike Top and Left, the Excel side is written from the cached field. The result is
            ' the same because the field was just assigned.
            _width = value

            If Me.WindowState <> FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Normal
            End If

            Application.Width = _width
        End Set
    End Property

    ''' <summary>
    ''' 幅の座標値
    ''' </summary>
    ''' <remarks></remarks>
    Private _width As Integer

    ''' <summary>
    ''' 高さの座標値を取得または設定します。
    ''' </summary>
    Public Overrides Property Height As Integer
        Get
            Return _height
        End Get
        Set(ByVal value As Integer)
            ' Mirrors Width: the value is cached, the window is restored to normal, and then the
            ' cached value is written to Excel.
            _height = value

            If Me.WindowState <> FormWindowState.Normal Then
                Me.WindowState = FormWindowState.Normal
            End If

            Application.Height = _height
        End Set
    End Property

    ''' <summary>
    ''' 高さの座標値
    ''' </summary>
    ''' <remarks></remarks>
    Private _height As Integer

    ''' <summary>
    ''' ウィンドウの状態を取得または設定します。
    ''' </summary>
    Public Overrides Property WindowState As FormWindowState
        Get
            ' Maps Excel's window state to the WinForms enum. Any value other than the three known
            ' states is reported as Normal.
            Select Case Me.Application.WindowState
                Case Excel.XlWindowState.xlNormal
                    Return FormWindowState.Normal
                Case Excel.XlWindowState.xlMaximized
                    Return FormWindowState.Maximized
                Case Excel.XlWindowState.xlMinimized
                    Return FormWindowState.Minimized
                Case Else
                    Return FormWindowState.Normal
            End Select
        End Get
        Set(ByVal value As FormWindowState)
            ' Polls Application.Ready up to 100 times, 100 ms apart (about 10 seconds at most),
            ' pumping Windows messages on each pass. COM errors during polling are ignored. After
            ' the loop the state is set whether or not Excel became ready, and a COM error from
            ' that assignment is only written to the debug output.
            Try

                '最大100回ループ
                For i As Integer = 0 To 100 - 1
                    '自身がReadyプロパティを使用している為
                    Try
                        ' Stops waiting as soon as Excel reports it can accept calls, so a ready
                        ' Excel gets its state change without delay.
                        If Me.Application.Ready Then
                            Exit For
                        End If

                    Catch ex As COMException
                    End Try
                    'ここでビジーが解消される場合もあり
                    System.Windows.Forms.Application.DoEvents()
                    'CPU率低減
                    Thread.Sleep(100)
                Next

                ' Only the three FormWindowState values are mapped. Any other value leaves Excel's
                ' window state unchanged.
                Select Case value
                    Case FormWindowState.Normal
                        Application.WindowState = Excel.XlWindowState.xlNormal
                    Case FormWindowState.Maximized
                        Application.WindowState = Excel.XlWindowState.xlMaximized
                    Case FormWindowState.Minimized
                        Application.WindowState = Excel.XlWindowState.xlMinimized
                End Select
            Catch ex As COMException
                Debug.WriteLine(ex.ToString())
            End Try
        End Set
    End Property

    ''' <summary>
    ''' COM外部からのDDE要求を無視するかどうかを表す値を取得または設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Property IsIgnoreDDERequest() As Boolean
        Get
            ' Wraps Application.IgnoreRemoteRequests. InitializeApplicationSettings sets it to
            ' False so that Excel answers outside requests.
            Return Application.IgnoreRemoteRequests
        End Get
        Set(ByVal value As Boolean)
            Application.IgnoreRemoteRequests = value
        End Set
    End Property
    ''' <summary>
    ''' 数式バーを表示するかどうかを表す値を取得または設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Property IsDisplayedFormulaBar() As Boolean
        Get
            Return Application.DisplayFormulaBar
        End Get
        Set(ByVal value As Boolean)
            Application.DisplayFormulaBar = value
        End Set
    End Property

    ''' <summary>
    ''' Excel アプリケーションに関連付けられているウィンドウハンドルを返します。
    ''' </summary>
    Public Overrides ReadOnly Property HWnd As Integer
        Get
            Try
                ' A disconnected runtime callable wrapper yields -1 instead of an exception.
                ' HasModalWindow treats -1 as "no window".
                Return Application.Hwnd
            Catch ex As InvalidComObjectException
                ' 切断されたRCWへのアクセスで例外が発生した場合は-1を返す
                Return -1
            End Try
        End Get
    End Property

    Public Overrides ReadOnly Property TargetFile As System.IO.FileInfo
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Always reports that verification is possible for Excel.
    ''' </summary>
    Public Overrides ReadOnly Property CanVerify As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region "プライベート メソッド"

    ''' <summary>
    ''' The index goes straight to Excel's Workbooks collection, whose COM indexes start at 1.
    ''' </summary>
    Public Sub ActivateWorkbook(ByVal index As Integer)
        Workbooks(index).Activate()
    End Sub

    ''' <summary>
    ''' Excelアプリケーション設定を初期化します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeApplicationSettings()
        ' Excel起動時から操作可能にする(OLEの制御中かどうか判定)
        Me.IsIgnoreDDERequest = False

        ' 数式バーを表示する
        Me.IsDisplayedFormulaBar = True
    End Sub

    ''' <summary>
    ''' 可視状態を変更します。
    ''' </summary>
    ''' <param name="isVisible">Excelを表示する場合True 
    ''' Excelを非表示にする場合False.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub ChangeVisible(ByVal isVisible As Boolean)
        ' Reads the field rather than the Application property and returns when no Excel instance
        ' is held.
        If _application Is Nothing Then
            Return
        End If

        _application.Visible = isVisible
    End Sub

    ''' <summary>
    ''' ファイルを開きます。
    ''' </summary>
    ''' <param name="filePath">開くファイルのファイルパス.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OpenInner(ByVal filePath As String)
        ' Every Open argument is left at its default except the tenth, Editable, which is passed
        ' as True.
        Try
            Dim workBook As Excel.Workbook = Workbooks.Open(filePath, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         True, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value, _
                                                         Missing.Value)

            If _files Is Nothing Then
                _files = New Hashtable()
            End If

            ' The path string exactly as passed is the key. Close and SaveInner must use the same
            ' string to find the workbook. Opening the same path twice makes Hashtable.Add throw
            ' an ArgumentException, which the Catch below rethrows.
            _files.Add(filePath, workBook)

        Catch ex As Exception
            ' Only the FILE_NOT_FOUND COM code is turned into a FileNotFoundException, with no
            ' message or inner exception. Every other exception is rethrown unchanged.
            If TypeOf ex Is COMException Then
                Select Case CType(ex, COMException).ErrorCode
                    Case FILE_NOT_FOUND
                        Throw New FileNotFoundException()
                End Select
            End If

            Throw
        End Try
    End Sub

    ''' <summary>
    ''' 新規ファイルを開きます。
    ''' </summary>
    Protected Overrides Sub OpenWithOutFileInner()
        Try

            ' Only makes Excel visible; no workbook is created here. The COM error mapping below
            ' matches OpenInner.
            Application.Visible = True

        Catch ex As Exception
            If TypeOf ex Is COMException Then
                Select Case DirectCast(ex, COMException).ErrorCode
                    Case FILE_NOT_FOUND
                        Throw New FileNotFoundException()
                End Select
            End If

            Throw
        End Try
    End Sub

    ''' <summary>
    ''' リソースの開放などを行う場合に使用する。
    ''' </summary>
    Public Overrides Sub CloseAll()

        ' Alerts are turned off before any workbook is closed so that no save prompt appears. COM
        ' errors and errors from a released wrapper are ignored here, so closing still goes ahead.
        Try
            If _application IsNot Nothing Then
                'オーバーライドされているメソッドも合わせて確認クリック済み場合スルー
                If _application.DisplayAlerts = True Then
                    _application.DisplayAlerts = False
                End If
            End If
        Catch ex As COMException
            'ボックスをクリックした状態で閉じると例外は発生するが、プロセスが残らず正常終了する為、スルー
        Catch ex As System.Runtime.InteropServices.InvalidComObjectException
        End Try

        If _files IsNot Nothing Then
            ' The keys are copied first because Close removes each entry from _files. Removing
            ' entries while enumerating the Hashtable itself would invalidate the enumerator.
            Dim fileList As List(Of String) = New List(Of String)()
            For Each file As DictionaryEntry In _files
                fileList.Add(file.Key)
            Next

            For Each file As String In fileList
                Close(file)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Overload
    ''' </summary>
    Public Overrides Sub Close(ByVal filePath As String)
        ' Turns off alerts before closing, as CloseAll does, and ignores a COM error from doing
        ' so.
        Try
            If _application.DisplayAlerts = True Then
                _application.DisplayAlerts = False
            End If

        Catch ex As COMException
        End Try

        If _files Is Nothing Then
            Return
        End If

        ' The Hashtable indexer returns Nothing for an unknown key, so a path that was never
        ' opened here just returns.
        Dim workBook As Excel.Workbook = DirectCast(_files(filePath), Excel.Workbook)

        If workBook Is Nothing Then
            Return
        End If

        Try
            ' Waits 200 ms, then raises _isClosingWorkbook so the BeforeClose handler does not
            ' cancel this close. The Finally clears the flag even when Close throws a COM error,
            ' which is swallowed.
            Thread.Sleep(200)
            _isClosingWorkbook = True
            workBook.Close(Missing.Value, Missing.Value, Missing.Value)
        Catch ex As COMException
        Finally
            _isClosingWorkbook = False
        End Try

        ' The entry is removed even if the COM Close call failed, so the table no longer tracks
        ' that path either way.
        _files.Remove(filePath)
    End Sub

    ''' <summary>
    ''' 保存されていない内容をユーザーに確認を求めずに保存します。
    ''' </summary>
    Protected Overrides Sub SaveInner(ByVal filePath As String)

        ' Uses the same path lookup as Close. A path that is not in the table is silently skipped.
        If _files Is Nothing Then
            Return
        End If

        Dim workBook As Excel.Workbook = DirectCast(_files(filePath), Excel.Workbook)

        If workBook Is Nothing Then
            Return
        End If

        Try
            If _application IsNot Nothing Then
                If _application.DisplayAlerts = True Then
                    _application.DisplayAlerts = False
                End If
            End If
        Catch ex As COMException
        End Try

        Try
            ' Final is not restored after the save, so a workbook that was marked final stays
            ' unmarked.
            If workBook.Final Then
                'ファイルが読み取り専用の場合保存できないため
                workBook.Final = False

            End If
            workBook.Save()
        Catch ex As COMException
            ' A disconnected server or a call that a busy Excel rejected ends the save quietly.
            ' Any other COM error is rethrown.
            If ex.HResult = RPC_NOT_FOUND OrElse ex.HResult = RPC_E_CALL_REJECTED Then Return
            Throw
        Catch ex As Exception
            ' The same two HRESULTs are also accepted from non-COM exceptions. Anything else is
            ' shown in a message box and then rethrown.
            If ex.HResult = RPC_NOT_FOUND Then
                Return
            ElseIf ex.HResult = RPC_E_CALL_REJECTED Then
                Return
            End If

            'デバッグ時に目視のために表示
            System.Windows.Forms.MessageBox.Show(ex.ToString)

            Throw
        End Try
    End Sub

    ''' <summary>
    ''' ファイルに合致するファイルを保存し、保存されたファイル情報を取得する。
    ''' </summary>
    ''' <returns>保存されたファイル情報</returns>
    ''' <remarks>
    ''' 不合致の場合拡張子は".xlsx"固定とする。
    ''' </remarks>
    Protected Overrides Function SaveWithOutFileInner() As List(Of FileInfo)

        ' Each workbook in Excel is saved under its own directory and base name with a .xlsx
        ' extension, and the list collects the files written that way.
        Dim fileInfoList As New List(Of FileInfo)
        Try

            Application.DisplayAlerts = False

            For Each workBook As Excel.Workbook In Application.Workbooks
                If workBook.FileFormat <> Excel.XlFileFormat.xlOpenXMLWorkbook _
                OrElse workBook.FileFormat <> Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled Then
                    '既存のファイルを上書き(最終的なスナップが無い場合SAVE後5秒後程度の再チェック追加)
                    Dim fileFullName As String = workBook.FullName
                    Dim fileName As String = System.IO.Path.GetFileNameWithoutExtension(fileFullName)

                    Dim fileExtension As String = ".xlsx"

                    ' For a workbook whose FullName is dir\Report.xls, fileName is "Report" and
                    ' the target is dir\Report.xlsx. A .xlsm book would likewise be written as
                    ' dir\Book.xlsx.
                    Dim filePath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(fileFullName), _
                                                                    fileName & fileExtension)

                    ' Saves in the macro-free Open XML workbook format with the access mode
                    ' unchanged. Because alerts are off, Excel does not ask before replacing an
                    ' existing file.
                    workBook.SaveAs(filePath, _
                                    Excel.XlFileFormat.xlOpenXMLWorkbook, _
                                    Missing.Value, _
                                    Missing.Value, _
                                    Missing.Value, _
                                    Missing.Value, _
                                    Excel.XlSaveAsAccessMode.xlNoChange, _
                                    Missing.Value, _
                                    Missing.Value, _
                                    Missing.Value, _
                                    Missing.Value, _
                                    Missing.Value)
                    fileInfoList.Add(New System.IO.FileInfo(filePath))
                Else
                    '上書き保存
                    workBook.Save()
                End If
            Next

            ' Alerts are turned back on when every workbook saved, and before a COM error is
            ' rethrown.
            Application.DisplayAlerts = True

            Return fileInfoList
        Catch ex As COMException
            ' On a disconnected or rejected call the method returns the FileInfo entries gathered
            ' so far, which may cover only some of the workbooks.
            If ex.HResult = RPC_NOT_FOUND OrElse ex.HResult = RPC_E_CALL_REJECTED Then
                Return fileInfoList
            End If
            Application.DisplayAlerts = True
            Throw
        Catch ex As Exception
            ' Non-COM exceptions carrying the same HRESULTs also return the partial list. Other
            ' exceptions are shown in a message box and rethrown.
            If ex.HResult = RPC_NOT_FOUND Then
                Return fileInfoList
            ElseIf ex.HResult = RPC_E_CALL_REJECTED Then
                Return fileInfoList
            End If

            'デバッグ時に目視のために表示
            System.Windows.Forms.MessageBox.Show(ex.ToString)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Excelアプリケーションを終了する。
    ''' </summary>
    ''' <remarks>Excelは全てのファイルを順次閉じていくと最後にアクティブだったシートが可視状態のままになり、最後のファイルのExcelが終了しない現象が発生する事がある</remarks>
    Private Sub ForceQuit()
        ' GC.Collect runs first so that unreferenced wrappers can be finalized. The process that
        ' owns Excel's main window is then found with GetWindowThreadProcessId, killed, and waited
        ' on until it exits. A Win32Exception from the kill or the wait is swallowed.
        Dim iProcID As Integer = 0I
        Try
            GC.Collect()

            Dim result As Integer = User32APIUtility.GetWindowThreadProcessId(New IntPtr(HWnd), iProcID)

            Dim proc As Process = Process.GetProcessById(iProcID)
            proc.Kill()

            ' 確実に処理がされるように待機する
            proc.WaitForExit()

        Catch ex As System.ComponentModel.Win32Exception

        End Try
    End Sub
    ''' <summary>
    ''' 呼び出し元が特定操作かどうか返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Trueの場合Tilesコマンドを使用する条件が整っているものとする</remarks>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overrides Function IsNeedReTile() As Boolean
        ' Returns True only when an Excel window is active and its view is something other than
        ' Normal. Any exception, such as a disconnected Excel, gives False.
        Try
            If _application Is Nothing Then
                Return False
            End If

            If _application.ActiveWindow Is Nothing Then
                Return False
            End If

            Dim view As Excel.XlWindowView = _application.ActiveWindow.View

            If view = Excel.XlWindowView.xlNormalView Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs the base refresh and then, only for a non-Normal view, switches the active window to
    ''' Normal and back to its original view. It returns True only when that switch was made.
    ''' </summary>
    Public Overrides Function Refresh() As Boolean
        MyBase.Refresh()

        '必要な場合以外拡大縮小機能をオフにすると操作性が悪くなる為
        If _application Is Nothing Then
            Return False
        End If

        If _application.ActiveWindow Is Nothing Then
            Return False
        End If

        Dim view As Excel.XlWindowView = _application.ActiveWindow.View
        If view = Excel.XlWindowView.xlNormalView Then
            Return False
        End If

        ' Setting the view to Normal and then back to the saved view makes Excel redraw the window
        ' in its original view.
        _application.ActiveWindow.View = Excel.XlWindowView.xlNormalView
        _application.ActiveWindow.View = view
        Return True
    End Function

    ''' <summary>
    ''' Excelアプリケーションを最前面に表示します。
    ''' </summary>
    Public Overrides Sub BringToFront()
        '非表示状態の場合表示
        Application.Visible = True

        ' A minimized window is restored first, because bringing it to the foreground would
        ' otherwise leave it minimized.
        If Application.WindowState = Excel.XlWindowState.xlMinimized Then
            Application.WindowState = Excel.XlWindowState.xlNormal
        End If

        ' Passes Excel's main window handle to SetForegroundWindow. HWnd is -1 if the wrapper has
        ' been disconnected.
        User32APIUtility.SetForegroundWindow(New System.IntPtr(HWnd))
    End Sub

    ''' <summary>
    ''' Excelアプリケーションをアクティブにする
    ''' </summary>
    Public Overrides Sub Activate()
    End Sub

    ''' <summary>
    ''' Excelのオブジェクトの参照カウントをデクリメントします
    ''' </summary>
    Public Shared Sub ComObjectRelease(ByRef comObject As Object)
        ' ReleaseComObject returns the remaining count, so the loop runs until it reaches 0 and
        ' the wrapper is fully released. After that, any other .NET reference to the same wrapper
        ' can no longer be used. The Finally writes Nothing back through ByRef even if a release
        ' throws.
        Try
            ' 参照カウントを 0 まで確実に下げる
            If comObject IsNot Nothing AndAlso Marshal.IsComObject(comObject) Then
                Dim count As Integer

                Do
                    count = Marshal.ReleaseComObject(comObject)
                Loop While 0 < count
            End If
        Finally
            ' 渡されてきた参照にも nullを反映
            comObject = Nothing
        End Try
    End Sub

#End Region

#Region "Excel イベント"

    ''' <summary>
    ''' Closes started by Close (which raises _isClosingWorkbook) or made while quitting are allowed
    ''' through. Any other close, such as one the user starts, is cancelled, optionally reported to
    ''' the user, and passed on to the base class through OnDocumentBeforeCloseCanceled.
    ''' </summary>
    Private Sub _application_WorkbookBeforeClose(ByVal Wb As Excel.Workbook, ByRef Cancel As Boolean)

        'application終了中の場合、確認メッセージボックスをスキップする。
        If Me._isApplicationQuiting OrElse Me._isClosingWorkbook Then
            Return
        End If
        If IsSuppressClosingMessage = False Then
            MessageBox.Show(My.Resources.MessageAbortOfficeExit, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
        End If

        Cancel = True
        OnDocumentBeforeCloseCanceled()
    End Sub

    ''' <summary>
    ''' Finds the executable registered for the extension, extracts its path from that command line,
    ''' and returns True only if the file exists and its file major version is 16.
    ''' </summary>
    Protected Overrides Function IsAssociatedExtension(ByVal extension As String) As Boolean

        Dim associatedExecutableFile As String = FindAssociatedExecutableFile(extension)
        If String.IsNullOrWhiteSpace(associatedExecutableFile) Then
            Return False
        End If

        Dim split As String() = associatedExecutableFile.Split(" "c)
        If split.Length < 1 Then
            Return False
        End If

        Dim index As Integer = 0
        Dim path As String = split(index)
        ' Handles quoted paths that contain spaces. For "C:\Program Files\App\app.exe" /dde, the
        ' first token "C:\Program does not end with a quote, so the next token Files\App\app.exe"
        ' is appended after a single space, and the loop stops on the closing quote. If the tokens
        ' run out first, the result is False.
        Do While path.StartsWith("""") AndAlso Not (path.Length > 1 AndAlso path.EndsWith(""""))
            index = index + 1
            If split.Length < index + 1 Then
                Return False
            End If
            path &= Space(1)
            path &= split(index)

            If path.EndsWith("""") Then
                Exit Do
            End If
        Loop
        ' Removes the enclosing quotes so FileInfo receives a plain path, for example C:\Program
        ' Files\App\app.exe.
        path = path.Trim(""""c)

        Dim fi As New IO.FileInfo(path)
        If fi.Exists = False Then
            Return False
        End If

        Dim fvi As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(fi.FullName)

        ' Only the major part of the file version is compared. A file version of 16.0.x.y matches
        ' and 15.0.x.y does not.
        Return fvi.FileMajorPart = 16
    End Function
    ''' <summary>
    ''' モーダルウィンドウを所持しているか返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function HasModalWindow() As Boolean
        ' A -1 handle means there is no usable window, so the result is False. Otherwise a
        ' disabled Excel main window is reported as having a modal window, and any exception gives
        ' False.
        Try
            If Me.HWnd = -1 Then
                Return False
            End If

            Dim b As Boolean = User32APIUtility.IsWindowEnabled(New IntPtr(Me.HWnd))
            Return (Not b)
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "API"

    ''' <summary>
    ''' 最後に取得していたExcelのステータス
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property LastStatus() As Excel15Status
        Get
            ' Casts the base class snapshot to Excel15Status. If the base holds Nothing, the
            ' result is Nothing.
            Return DirectCast(MyBase.LastStatus, Excel15Status)
        End Get
    End Property

    ''' <summary>
    ''' 現在のExcelのステータスを取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>通常パラメーターのisMarkはfalseを渡して下さい。</remarks>
    Protected Overrides Function NewCurrentStatus(ByVal isMark As Boolean) As AbstractOfficeManager.AbstractStatus
        '実行結果保留中
        Dim excel16Status As New Excel15Status()
        ' For test 5, project 3, an empty snapshot is returned at once, without waiting for Excel
        ' or reading anything from it.
        If IsTargetProject(5, 3) = True Then
            Return excel16Status
        End If

        With Me.Application

            ' Unlike the WindowState setter, this wait has no iteration limit: it polls every 100
            ' ms until Ready is True, and exceptions during polling are only logged before
            ' retrying.
            Do
                Try
                    If .Ready Then
                        Exit Do
                    End If

                Catch ex As Exception
                    '一度OPENして戻し保存した状態のファイルを開いた状態とExcelで連続操作し塗りつぶし、外枠操作しながら罫線操作可能
                    Debug.WriteLine("「ファイルを開いたときにデータが更新される設定」完了待機中")
                End Try
                'CPU率低減
                Thread.Sleep(100)
            Loop

            ' ActiveWorkbook can be Nothing. Each checker below returns False for Nothing, and the
            ' flags are only changed when isMark is True.
            Dim workBook As Excel.Workbook = Me.Application.ActiveWorkbook

            If IsTargetProject(1, 3) = True Then
                If isMark = True Then
                    ' The flags are Shared and combined with OrElse, so once a check has passed
                    ' its flag stays True until NewDefaultStatus resets it. OrElse also stops the
                    ' checker from running again, so its unprotect and reprotect steps are not
                    ' repeated.
                    Excel15Status.ExcelEx1_3_4Result = Excel15Status.ExcelEx1_3_4Result OrElse Me.GetExcelEx1_3_4Result(workBook)
                End If
            End If

            If IsTargetProject(2, 2) = True Then
                If isMark = True Then
                    Excel15Status.ExcelEx2_2_5Result = Excel15Status.ExcelEx2_2_5Result OrElse Me.GetExcelEx2_2_5Result(workBook)
                End If
            End If

            If IsTargetProject(2, 5) = True Then
                If isMark = True Then
                    Excel15Status.ExcelEx2_5_5Result = Excel15Status.ExcelEx2_5_5Result OrElse Me.GetExcelEx2_5_5Result(workBook)
                End If
            End If

            If IsTargetProject(3, 5) = True Then
                If isMark = True Then
                    Excel15Status.ExcelEx3_5_3Result = Excel15Status.ExcelEx3_5_3Result OrElse Me.GetExcelEx3_5_3Result(workBook)
                End If
            End If

            If IsTargetProject(4, 4) = True Then
                If isMark = True Then
                    ' Test 4, project 4 has two independent flags: one for the tracer arrows and
                    ' one for the chart width.
                    Excel15Status.ExcelEx4_4_2Result = Excel15Status.ExcelEx4_4_2Result OrElse Me.GetExcelEx4_4_2Result(workBook)
                    Excel15Status.Excel4_4_3Result = Excel15Status.Excel4_4_3Result OrElse Me.GetExcel4_4_3Result(workBook)
                End If
            End If

            If IsTargetProject(5, 4) = True Then
                If isMark = True Then
                    Excel15Status.ExcelEx5_4_2Result = Excel15Status.ExcelEx5_4_2Result OrElse Me.GetExcelEx5_4_2Result(workBook)
                End If
            End If

            ' With no active workbook the snapshot keeps empty macro and custom-list collections,
            ' and IsSelectedChart and Final stay False.
            If workBook Is Nothing Then
                Return excel16Status
            End If

            'ブックに紐づくその時点でのマクロ名を取得
            If workBook.HasVBProject = True Then
                '参照設定されていない場合やビジー状態、その他原因でVBプロジェクトにアクセス出来ない場合がありうるため
                'モジュールのプロパティを参照可能にしておく必要有
                Dim excelVbprojects As Microsoft.Vbe.Interop.VBProject = workBook.VBProject
                ' Reading VBProject and its components needs Excel's access to the VBA project
                ' model. A COM error here is not caught in this method and reaches the caller.
                Dim excelVbComponents As Microsoft.Vbe.Interop.VBComponents = excelVbprojects.VBComponents
                Dim excelVbComponentsCount As Integer = excelVbComponents.Count
                ' VBComponents and CodeModule lines are indexed from 1, so both loops run from 1
                ' to the count inclusive.
                For vbComponentIndex As Integer = 1 To excelVbComponentsCount

                    Dim excelVbComponent As Microsoft.Vbe.Interop.VBComponent = excelVbComponents.Item(vbComponentIndex)
                    Dim codeModule As Microsoft.Vbe.Interop.CodeModule = excelVbComponent.CodeModule
                    Dim lineCount As Integer = codeModule.CountOfLines

                    For lineIndex As Integer = 1 To lineCount
                        ' Each line is read one at a time, and blank lines are skipped before
                        ' asking which procedure the line belongs to.
                        Dim codeLineText As String = codeModule.Lines(lineIndex, 1)

                        If String.IsNullOrEmpty(codeLineText) Then
                            Continue For
                        End If

                        Dim procKind As Microsoft.Vbe.Interop.vbext_ProcKind = Microsoft.Vbe.Interop.vbext_ProcKind.vbext_pk_Proc
                        ' procKind is passed by reference and receives the kind of the procedure
                        ' found. The ProcCountLines and ProcStartLine calls below then reuse it.
                        ' Lines in the declarations section yield an empty name and are skipped.
                        Dim declarationText As String = codeModule.ProcOfLine(lineIndex, procKind)

                        If String.IsNullOrEmpty(declarationText) Then
                            Continue For
                        End If

                        '同マクロ名、引数が異なるマクロが存在する場合
                        If excel16Status.MacroNamesAndBody.ContainsKey(declarationText) Then
                            Continue For
                        End If

                        excel16Status.WorkBookMacroNames.Add(declarationText)

                        'プロシージャ名からプロシージャが記述されている行数を取得
                        'そこからプロシージャを取得
                        Dim procCountLines As Integer = codeModule.ProcCountLines(declarationText, procKind)
                        Dim procStartLine As Integer = codeModule.ProcStartLine(declarationText, procKind)
                        excel16Status.MacroNamesAndBody.Add(declarationText, codeModule.Lines(procStartLine, procCountLines))


                    Next

                    ' The component and its code module are released after each component, before
                    ' the next one is read.
                    ComObjectRelease(excelVbComponent)
                    ComObjectRelease(codeModule)
                Next

                ComObjectRelease(excelVbprojects)
                ComObjectRelease(excelVbComponents)
            End If

            ' Each custom list comes back as an array that Excel indexes from 1, so items are read
            ' from 1 to its length. The lists are appended in Excel's own order.
            Dim customListCount As Integer = .CustomListCount
            For i As Integer = 1 To customListCount
                Dim l As New List(Of String)
                Dim customLists = Application.GetCustomListContents(i)
                Dim len As Integer = customLists.Length
                For listIndex As Integer = 1 To len
                    l.Add(customLists(listIndex))
                Next
                excel16Status.CustomList.Add(l)
            Next

            ' True whenever the workbook has an active chart, whether a chart sheet or a selected
            ' embedded chart.
            excel16Status.IsSelectedChart = Not (workBook.ActiveChart Is Nothing)
            excel16Status.Final = workBook.Final
        End With

        Return excel16Status
    End Function

    ''' <summary>
    ''' 指定されたExcel状態にします
    ''' </summary>
    ''' <param name="status"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SetStatus(ByVal status As AbstractOfficeManager.AbstractStatus)

        ' DirectCast passes Nothing through unchanged, so a Nothing status returns here before
        ' anything else runs.
        Dim excel15Status As Excel15Status = DirectCast(status, Excel15Status)

        If excel15Status Is Nothing Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' 初期化時のExcel状態を取得します
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function NewDefaultStatus() As AbstractOfficeManager.AbstractStatus

        ' Only the flags that belong to the current test and project are reset. Flags for other
        ' tasks keep their values.
        If IsTargetProject(1, 3) = True Then
            Excel15Status.ExcelEx1_3_4Result = False
        End If

        If IsTargetProject(2, 2) = True Then
            Excel15Status.ExcelEx2_2_5Result = False
        End If

        If IsTargetProject(2, 5) = True Then
            Excel15Status.ExcelEx2_5_5Result = False
        End If

        If IsTargetProject(3, 5) = True Then
            Excel15Status.ExcelEx3_5_3Result = False
        End If

        If IsTargetProject(4, 4) = True Then
            Excel15Status.ExcelEx4_4_2Result = False
            Excel15Status.Excel4_4_3Result = False
        End If

        If IsTargetProject(5, 4) = True Then
            Excel15Status.ExcelEx5_4_2Result = False
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Excelアプリケーションの保存イベント
    ''' </summary>
    Private Sub _application_WorkbookBeforeSave(ByVal Wb As Excel.Workbook, ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean)
        ' Looks up the active workbook by its FullName. SaveInner ignores it unless it was opened
        ' under exactly that path string.
        Me.SaveInner(_application.ActiveWorkbook.FullName)
    End Sub

    Protected Overrides ReadOnly Property ApplicationKeyName As String
        Get
            ' Key name that identifies Excel to the base manager.
            Return "Excel"
        End Get
    End Property

#End Region

#Region "プライベート メソッド"

    ''' <summary>
    ''' Returns True when the current test number and project number match the arguments. For
    ''' example, IsTargetProject(4, 4) matches project 4 of test 4. With no current content, or in
    ''' any mode other than Practice or Real, the result is False.
    ''' </summary>
    Private Function IsTargetProject(testNumber As Integer, projectNumber As Integer) As Boolean

        Dim manager = TestManager.Instance

        If manager.CurrentTestContent Is Nothing Then
            Return False
        End If

        Select Case manager.CurrentTestContent.TestMode
            Case TestMode.Practice
                Dim content As PracticeTestContent = DirectCast(manager.CurrentTestContent, PracticeTestContent)
                ' In Practice mode the numbers come from the current task's project row and its
                ' test row.
                Return content.CurrentTask.ProjectRow.TestRow.Number = testNumber AndAlso _
                        content.CurrentTask.ProjectRow.Number = projectNumber

            Case TestMode.Real

                Dim content As RealTestContent = DirectCast(manager.CurrentTestContent, RealTestContent)
                ' In Real mode the current project row is compared directly, together with its
                ' test row.
                Return content.CurrentProject.TestRow.Number = testNumber AndAlso _
                        content.CurrentProject.Number = projectNumber

        End Select

        Return False
    End Function

    ''' <summary>
    ''' Excel試験1-3.4の結果を取得します。
    ''' </summary>
    ''' <param name="workBook">ワークブック</param>
    ''' <returns>試験結果</returns>
    ''' <remarks></remarks>
    Private Function GetExcelEx1_3_4Result(ByVal workBook As Excel.Workbook) As Boolean
        ' The sheet must have exactly one allow-edit range, and unlocking it with the method's
        ' fixed password must not throw. A missing sheet or a wrong password raises an exception,
        ' which the outer Catch turns into False.
        Dim bCheck As Boolean = False

        Try
            If workBook Is Nothing Then
                Return False
            End If


            Dim workSheet As Excel.Worksheet = workBook.Sheets("料金表")

            If workSheet Is Nothing Then
                Return False
            End If

            If workSheet.Protection.AllowEditRanges.Count <> 1 Then
                Return False
            End If
            Dim ae As Excel.AllowEditRanges = workSheet.Protection.AllowEditRanges


            Dim aer As Excel.AllowEditRange = ae.Item(1)

            ' bCheck records whether this method turned alerts off, so the Finally turns them back
            ' on only in that case.
            If Application.DisplayAlerts Then
                Application.DisplayAlerts = False
                bCheck = True
            End If

            aer.Unprotect("1234")
            Try

            Catch ex As Exception
            End Try

            Return True
        Catch ex As Exception
            Return False
        Finally
            If bCheck = True Then

                Application.DisplayAlerts = True

            End If
        End Try
    End Function

    ''' <summary>
    ''' Excel試験2-2.5の結果を取得します。
    ''' </summary>
    ''' <param name="workBook">ワークブック</param>
    ''' <returns>試験結果</returns>
    ''' <remarks></remarks>
    Private Function GetExcelEx2_2_5Result(ByVal workBook As Excel.Workbook) As Boolean
        ' Unprotect without a password is tried first. If it succeeds, the workbook had no
        ' password, so protection is restored without one and the result is False. If it throws, a
        ' password is required, and the second attempt uses the fixed password.
        Try
            If workBook Is Nothing Then
                Return False
            End If

            Dim setStructureFlg As Boolean = workBook.ProtectStructure
            Dim setWindowsFlg As Boolean = workBook.ProtectWindows

            Try
                'パスワードではなく編集の保護そのものが削除された場合、とりあえず編集保護を開放して編集保護を復旧する
                workBook.Unprotect()
                ' Protection is put back only if structure or window protection was on to begin
                ' with, using the flags read before the unprotect.
                If (setStructureFlg OrElse setWindowsFlg) Then
                    workBook.Protect(Missing.Value, setStructureFlg, setWindowsFlg)
                End If

                Return False
            Catch ex As Exception
            End Try

            ' A wrong password throws here, and the outer Catch returns False. If it succeeds, the
            ' workbook is protected again with the same password and the same structure and window
            ' flags, and the result is True.
            workBook.Unprotect("Seiseki")
            Try
                workBook.Protect("Seiseki", setStructureFlg, setWindowsFlg)
            Catch ex As Exception
            End Try

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Excel試験2-5.5の結果を取得します。
    ''' </summary>
    ''' <param name="workBook">ワークブック</param>
    ''' <returns>試験結果</returns>
    ''' <remarks></remarks>
    Private Function GetExcelEx2_5_5Result(ByVal workBook As Excel.Workbook) As Boolean

        Dim bCheck As Boolean = False

        Try
            If workBook Is Nothing Then
                Return False
            End If

            ' The sheet must start unprotected: if it is already protected the result is False. It
            ' is then protected with default options so that the allow-edit range's password can
            ' be tested.
            Dim workSheet As Excel.Worksheet = workBook.Sheets("価格表")

            If workSheet Is Nothing Then
                Return False
            End If


            'シート保護されている場合
            If workSheet.ProtectContents = True Then
                Return False
            End If

            '一旦、シートを保護する
            workSheet.Protect(Password:=Missing.Value, _
                              DrawingObjects:=Missing.Value, _
                              Contents:=Missing.Value, _
                              Scenarios:=Missing.Value, _
                              UserInterfaceOnly:=Missing.Value, _
                              AllowFormattingCells:=Missing.Value, _
                              AllowFormattingColumns:=Missing.Value, _
                              AllowFormattingRows:=Missing.Value, _
                              AllowInsertingColumns:=Missing.Value, _
                              AllowInsertingRows:=Missing.Value, _
                              AllowInsertingHyperlinks:=Missing.Value, _
                              AllowDeletingColumns:=Missing.Value, _
                              AllowDeletingRows:=Missing.Value, _
                              AllowSorting:=Missing.Value, _
                              AllowFiltering:=Missing.Value, _
                              AllowUsingPivotTables:=Missing.Value)
            Try

                ' The check passes only with exactly one allow-edit range whose password unlocks.
                ' A wrong password throws and leads to False.
                If workSheet.Protection.AllowEditRanges.Count <> 1 Then
                    Return False
                End If

                Dim ae As Excel.AllowEditRanges = workSheet.Protection.AllowEditRanges
                Dim aer As Excel.AllowEditRange = ae.Item(1)


                If Application.DisplayAlerts Then
                    Application.DisplayAlerts = False
                    bCheck = True
                End If

                'パスワードつき：編集可能範囲の変更（色が変わるなど）
                aer.Unprotect("admin")
            Catch ex As Exception
                Return False
            Finally
                ' Runs on every path, including the early False returns, so the sheet is left
                ' unprotected, as it was on entry.
                workSheet.Unprotect()

            End Try

            Return True
        Catch ex As Exception
            Return False
        Finally
            If bCheck = True Then

                Application.DisplayAlerts = True

            End If
        End Try
    End Function

    ''' <summary>
    ''' Excel試験3-5.3の結果を取得します。
    ''' </summary>
    ''' <param name="workBook">ワークブック</param>
    ''' <returns>試験結果</returns>
    ''' <remarks></remarks>
    Private Function GetExcelEx3_5_3Result(ByVal workBook As Excel.Workbook) As Boolean
        Try
            If workBook Is Nothing Then
                Return False
            End If

            ' Only the first sheet whose name matches decides the result. Because the test is the
            ' constant's Contains, the match succeeds when the sheet name occurs within the
            ' constant, which includes an exact match.
            For sheetIndex = 1 To workBook.Worksheets.Count
                Dim workSheet As Excel.Worksheet = DirectCast(workBook.Worksheets(sheetIndex), Excel.Worksheet)

                If ExcelEx3_5_3SheetName.Contains(workSheet.Name) = False Then
                    Continue For
                End If

                ' The matching sheet must carry exactly three shapes before any tracer arrow is
                ' followed.
                If (workSheet.Shapes Is Nothing) OrElse (workSheet.Shapes.Count() <> 3) Then
                    Return False
                End If

                Dim firstLink As Excel.Range = Nothing

                Dim firstLinkedrange As Object = Nothing
                Dim secondLinkedrange As Object = Nothing
                Dim thirdLinkedrange As Object = Nothing

                Try

                    firstLink = workSheet.Range("D4", Missing.Value)
                    ' NavigateArrow(towards precedents, arrow number, link number): arrows 1 and 2
                    ' are followed from D4, and arrow 1 is followed again from the second target.
                    firstLinkedrange = firstLink.NavigateArrow(1, 1, 1)
                    secondLinkedrange = firstLink.NavigateArrow(1, 2, 1)

                    If secondLinkedrange IsNot Nothing Then
                        thirdLinkedrange = secondLinkedrange.NavigateArrow(1, 1, 1)
                    End If


                    If firstLink Is Nothing Then
                        Return False
                    End If

                    If firstLinkedrange Is Nothing Then
                        Return False
                    End If

                    If secondLinkedrange Is Nothing Then
                        Return False
                    End If

                    If thirdLinkedrange Is Nothing Then
                        Return False
                    End If

                    ' The expected chain is D4 arrow 1 to E4 (column 5, row 4), D4 arrow 2 to F4
                    ' (column 6), and F4 arrow 1 to H4 (column 8).
                    If (firstLinkedrange.Column <> 5) OrElse (firstLinkedrange.Row <> 4) Then
                        Return False
                    End If

                    If (secondLinkedrange.Column <> 6) OrElse (secondLinkedrange.Row <> 4) Then
                        Return False
                    End If

                    ' The linked ranges are typed as Object, so Column and Row are bound late. VB
                    ' name lookup is case-insensitive there, which is why .row resolves to Row.
                    If (thirdLinkedrange.Column <> 8) OrElse (thirdLinkedrange.row <> 4) Then
                        Return False
                    End If

                    Return True
                Finally
                    ' The Finally releases every range wrapper that was obtained, including on the
                    ' Return True and Return False paths.
                    If firstLink IsNot Nothing Then
                        ComObjectRelease(firstLink)
                    End If

                    If firstLinkedrange IsNot Nothing Then
                        ComObjectRelease(firstLinkedrange)
                    End If

                    If secondLinkedrange IsNot Nothing Then
                        ComObjectRelease(secondLinkedrange)
                    End If

                    If thirdLinkedrange IsNot Nothing Then
                        ComObjectRelease(thirdLinkedrange)
                    End If
                End Try

            Next

            ' Reached only when no sheet name matched, so a missing sheet counts as a failure.
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Excel試験4-4.2の結果を取得します。
    ''' </summary>
    ''' <param name="workBook">ワークブック</param>
    ''' <returns>試験結果</returns>
    ''' <remarks></remarks>
    Private Function GetExcelEx4_4_2Result(ByVal workBook As Excel.Workbook) As Boolean
        Try
            If workBook Is Nothing Then
                Return False
            End If

            For sheetIndex = 1 To workBook.Worksheets.Count
                Dim workSheet As Excel.Worksheet = DirectCast(workBook.Worksheets(sheetIndex), Excel.Worksheet)

                If ExcelEx4_4_2SheetName.Contains(workSheet.Name) = False Then
                    Continue For
                End If

                ' The matching sheet must carry exactly two shapes before the arrows are followed.
                If (workSheet.Shapes Is Nothing) OrElse (workSheet.Shapes.Count() <> 2) Then
                    Return False
                End If

                Dim firstLink As Excel.Range = Nothing

                Dim firstLinkedrange As Object = Nothing
                Dim secondLinkedrange As Object = Nothing

                Try
                    firstLink = workSheet.Range("D4", Missing.Value)
                    firstLinkedrange = firstLink.NavigateArrow(True, 1, 1)
                    secondLinkedrange = firstLink.NavigateArrow(True, 2, 1)

                    If firstLink Is Nothing Then
                        Return False
                    End If

                    If firstLinkedrange Is Nothing Then
                        Return False
                    End If

                    If secondLinkedrange Is Nothing Then
                        Return False
                    End If

                    ' From D4, precedent arrow 1 must reach G1 (column 7, row 1) and arrow 2 must
                    ' reach C4 (column 3, row 4).
                    If (firstLinkedrange.Column <> 7) OrElse (firstLinkedrange.Row <> 1) Then
                        Return False
                    End If

                    If (secondLinkedrange.Column <> 3) OrElse (secondLinkedrange.Row <> 4) Then
                        Return False
                    End If

                    Return True
                Finally
                    If firstLink IsNot Nothing Then
                        ComObjectRelease(firstLink)
                    End If

                    If firstLinkedrange IsNot Nothing Then
                        ComObjectRelease(firstLinkedrange)
                    End If

                    If secondLinkedrange IsNot Nothing Then
                        ComObjectRelease(secondLinkedrange)
                    End If
                End Try

            Next

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function GetExcel4_4_3Result(workBook As Excel.Workbook) As Boolean
        Try
            If workBook Is Nothing Then
                Return False
            End If

            ' The first chart object on the second worksheet must be exactly 720 points wide. The
            ' comparison is exact, so a width such as 719.5 fails.
            Dim chartObject As Object = New Object()
            Try
                Dim excel15Sheet As Excel.Worksheet = workBook.Worksheets(2)
                chartObject = excel15Sheet.ChartObjects(1)
                If chartObject.Width = 720 Then
                    Return True
                Else
                    Return False
                End If
            Catch ex As Exception
                Return False
            Finally
                ' If ChartObjects throws, chartObject is still the plain Object it started as.
                ' ComObjectRelease then only sets the variable to Nothing, because it is not a COM
                ' object.
                If chartObject IsNot Nothing Then
                    ComObjectRelease(chartObject)
                End If
            End Try

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Excel試験5-4.2の結果を取得します。
    ''' </summary>
    ''' <param name="workBook">ワークブック</param>
    ''' <returns>試験結果</returns>
    ''' <remarks></remarks>
    Private Function GetExcelEx5_4_2Result(ByVal workBook As Excel.Workbook) As Boolean
        Try
            If workBook Is Nothing Then
                Return False
            End If

            Dim workSheet As Excel.Worksheet = Nothing
            Dim workSheet_2 As Excel.Worksheet = Nothing
            Dim selectRange As Excel.Range = Nothing

            Try

                For sheetIndex = 1 To workBook.Worksheets.Count
                    Dim tempWorkSheet As Excel.Worksheet = DirectCast(workBook.Worksheets(sheetIndex), Excel.Worksheet)

                    ' The loop does not stop at a match, so if several sheets match a name, the
                    ' last one wins. If either sheet is missing, the following member access
                    ' throws and the outer Catch returns False.
                    If ExcelEx5_4_2SheetName.Contains(tempWorkSheet.Name) Then
                        workSheet = tempWorkSheet
                        Continue For
                    End If

                    If ExcelEx5_4_2SheetName_2.Contains(tempWorkSheet.Name) Then
                        workSheet_2 = tempWorkSheet
                        Continue For
                    End If
                Next

                'ワークシートの図形の数を確かめる。
                If (workSheet.Shapes Is Nothing) OrElse (workSheet.Shapes.Count() <> 3) Then
                    ' The first sheet must carry exactly three shapes before the selection on the
                    ' second sheet is checked.
                    Return False
                End If

                'シートをアクティブ
                workSheet_2.Activate()

                ''選択範囲が期待している範囲である（セルD4からD6の範囲である）事を確かめる
                selectRange = workBook.Application.Selection

                ' Selection is read before any NavigateArrow call, because following arrows
                ' changes the selection. If the selection is not a Range, such as a selected
                ' shape, the assignment above throws and the result is False.
                If selectRange IsNot Nothing AndAlso selectRange.Row = 4 AndAlso selectRange.Rows.Count = 3 AndAlso selectRange.Column = 4 Then

                Else
                    Return False
                End If

                '選択範囲の列数は1
                If selectRange.Columns.Count = 1 Then
                Else
                    ' Together with the row test, this means the selection must be a single column
                    ' starting at D4 that spans three rows.
                    Return False
                End If


                Dim firstLink As Excel.Range = Nothing

                Dim firstLinkedrange As Excel.Range = Nothing

                Dim secoundLinkedrange As Excel.Range = Nothing
                Dim secoundLinkedrange_2 As Excel.Range = Nothing

                Try


                    ' Walks the arrows from C4 on the first sheet. Precedent arrow 1 must reach
                    ' B4, and from B4 arrow 1 must reach D4.
                    firstLink = workSheet.Range("C4", Missing.Value)
                    firstLinkedrange = firstLink.NavigateArrow(1, 1, Missing.Value)
                    If Not (firstLinkedrange.Column = 2 AndAlso firstLinkedrange.Row = 4) Then
                        Return False
                    End If

                    secoundLinkedrange_2 = firstLinkedrange.NavigateArrow(True, 1, 1)
                    If Not (secoundLinkedrange_2.Column = 4 AndAlso secoundLinkedrange_2.Row = 4) Then
                        Return False
                    End If


                    ' Arrow 2 from C4 must reach A4 (column 1, row 4).
                    secoundLinkedrange = firstLink.NavigateArrow(1, 2, Missing.Value)


                    If Not (secoundLinkedrange.Column = 1 AndAlso secoundLinkedrange.Row = 4) Then
                        Return False
                    End If

                    Return True
                Finally
                    ' Each range wrapper is released here on every exit path, before the worksheet
                    ' and selection wrappers are released by the outer Finally.
                    If firstLink IsNot Nothing Then
                        ComObjectRelease(firstLink)
                    End If

                    If firstLinkedrange IsNot Nothing Then
                        ComObjectRelease(firstLinkedrange)
                    End If

                    If secoundLinkedrange IsNot Nothing Then
                        ComObjectRelease(secoundLinkedrange)
                    End If

                    If secoundLinkedrange_2 IsNot Nothing Then
                        ComObjectRelease(secoundLinkedrange_2)
                    End If
                End Try

            Finally
                ' Releases both worksheet wrappers and the selection wrapper even when a check
                ' returned early or threw.
                If workSheet IsNot Nothing Then
                    ComObjectRelease(workSheet)
                End If

                If workSheet_2 IsNot Nothing Then
                    ComObjectRelease(workSheet_2)
                End If

                If selectRange IsNot Nothing Then
                    ComObjectRelease(selectRange)
                End If
            End Try
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "スナップ情報"
    ''' <summary>
    ''' Holds one snapshot of Excel's state. Macro names, macro bodies, custom lists, chart
    ''' selection and Final belong to each instance. The task result flags are Shared, so every
    ''' snapshot sees the same values: NewCurrentStatus ORs into them, and NewDefaultStatus resets
    ''' them.
    ''' </summary>
    Public Class Excel15Status
        Inherits AbstractOfficeManager.AbstractStatus

        Private _macroNames As List(Of String)

        Private _macroNamesAndBody As Dictionary(Of String, String)

        Private _customList As List(Of List(Of String))

        ''' <summary>
        ''' Excelスナップ情報を取得します
        ''' </summary>
        Public Sub New()
            ' All three collections exist from construction, so NewCurrentStatus can add to them
            ' without null checks. Only code in the same assembly can replace them, through the
            ' Friend setters.
            _customList = New List(Of List(Of String))
            _macroNamesAndBody = New Dictionary(Of String, String)
            _macroNames = New List(Of String)
        End Sub

        ''' <summary>
        ''' Procedure names in the order they were first found. This list stays in step with the
        ''' keys of MacroNamesAndBody.
        ''' </summary>
        Public Property WorkBookMacroNames() As List(Of String)
            Get
                Return _macroNames
            End Get

            Friend Set(ByVal value As List(Of String))
                _macroNames = value
            End Set
        End Property

        ''' <summary>
        ''' Maps each procedure name to the source text read from its code module.
        ''' </summary>
        Public Property MacroNamesAndBody() As Dictionary(Of String, String)
            Get
                Return _macroNamesAndBody
            End Get

            Friend Set(ByVal value As Dictionary(Of String, String))
                _macroNamesAndBody = value
            End Set
        End Property

        ''' <summary>
        ''' One inner list per Excel custom list, holding that list's items in order.
        ''' </summary>
        Public Property CustomList() As List(Of List(Of String))
            Get
                Return _customList
            End Get

            Friend Set(ByVal value As List(Of List(Of String)))
                _customList = value
            End Set
        End Property
        ''' <summary>
        ''' グラフを選択しているかどうか
        ''' </summary>
        ''' <remarks></remarks>
        Public Property IsSelectedChart As Boolean

        ''' <summary>
        ''' ファイルの状態を表す値を取得または設定します。.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Final As Boolean

        ''' <summary>
        ''' Excel試験1-3.4の問題に解答できるか
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ExcelEx1_3_4Result As Boolean

        ''' <summary>
        ''' Excel試験2-2.5の問題に解答できるか
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ExcelEx2_2_5Result As Boolean

        ''' <summary>
        ''' Excel試験2-5.5の問題に解答できるか
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ExcelEx2_5_5Result As Boolean

        ''' <summary>
        ''' Excel試験3-5.3の問題に解答できるか
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ExcelEx3_5_3Result As Boolean

        ''' <summary>
        ''' Excel試験4-4.2の問題に解答できるか
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ExcelEx4_4_2Result As Boolean

        ''' <summary>
        ''' Set when the first chart on the second worksheet is exactly 720 points wide. It is
        ''' updated together with ExcelEx4_4_2Result for test 4, project 4.
        ''' </summary>
        Public Shared Property Excel4_4_3Result As Boolean

        ''' <summary>
        ''' Excel試験5-4.2の問題に解答できるか
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Property ExcelEx5_4_2Result As Boolean

    End Class
#End Region

End Class
