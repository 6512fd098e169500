' Drives a PowerPoint 2016 instance through COM automation for the base manager. It opens
' presentations into a path-keyed Hashtable, saves or closes them by that key, mirrors window
' position, size and state onto the application, and captures or restores display, print and macro
' settings. Callers reach the single object through Instance, so the file table, the cached window
' handle and the geometry fields are shared by all of them. OpenInner must run before Close,
' SaveInner or HasModalWindow can find a presentation or a handle, because it fills the table and
' refreshes the handle. Many members answer the RPC_NOT_FOUND code with ForceKill, which ends
' every POWERPNT process.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Diagnostics
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging

''' <summary>
''' PowerPoint2016 の操作を担うクラス
''' </summary>
''' <remarks></remarks>
Partial Public Class PowerPoint16Manager
	Inherits AbstractOfficeManager

	''' <summary>
	''' The private constructor leaves the shared Instance property as the only way to obtain a
	''' manager.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' インスタンスプロパティ
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared ReadOnly Property Instance() As PowerPoint16Manager
		Get
			' The first read creates the object and every later read returns that same object, so
			' all fields below are shared by every caller.
			If (_instance Is Nothing) Then
				_instance = New PowerPoint16Manager
			End If
			Return _instance
		End Get
	End Property
	Private Shared _instance As PowerPoint16Manager

	Private isDisposedValue As Boolean = False
	''' <summary>
	''' Maps each path given to OpenInner to the Presentation it opened; it is created on the first
	''' open, so Close, CloseAll and SaveInner treat Nothing as no files open.
	''' </summary>
	Private _files As Hashtable
	Private _application As PowerPoint.Application
	Private _isApplicationVisible As Boolean
	''' <summary>
	''' Read only by the before-close handler, which returns without prompting while this is True.
	''' </summary>
	Private _isApplicationQuiting As Boolean = False

	''' <summary>
	''' IDisposableパターン
	''' </summary>
	''' <param name="disposing"></param>
	''' <remarks></remarks>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If (Not Me.isDisposedValue) Then
			If (disposing) Then
			End If
		End If
		Me.isDisposedValue = True
	End Sub

	''' <summary>
	''' Presentationsインスタンス
	''' </summary>
	''' <remarks></remarks>
	Private Overloads ReadOnly Property Presentations() As PowerPoint.Presentations
		Get
			' The collection is fetched once and kept in _presentations, so later calls reuse that
			' COM object.
			If _presentations Is Nothing Then
				_presentations = CType(Application, PowerPoint._Application).Presentations
			End If
			Return _presentations
		End Get
	End Property

	''' <summary>
	''' 操作対象となるアプリケーションプロセスを特定するためのID
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Protected Overrides ReadOnly Property ApplicationProgID() As String
		Get
			Return "PowerPoint.Application.16"
		End Get
	End Property

	''' <summary>
	''' アプリケーション種別
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property ApplicationType As ApplicationType
		Get
			Return Core.ApplicationType.PowerPoint2016
		End Get
	End Property

	''' <summary>
	''' アプリケーション上部位置
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides Property Top() As Integer
		Get
			Return _top
		End Get
		Set(value As Integer)
			Try
				' The field is written before the COM call, so the getter reports the requested
				' value even when PowerPoint rejects it; the getter never reads PowerPoint back.
				Me._top = value
				CType(Application, PowerPoint._Application).Top = value
			Catch coe As Exception
				' Only RPC_NOT_FOUND leads to ForceKill; any other failure is swallowed and the
				' setter returns normally, as in Left, Width, Height and WindowState.
				Select Case coe.HResult
					Case RPC_NOT_FOUND
						ForceKill()
				End Select
			End Try
		End Set
	End Property
	Private _top As Integer

	''' <summary>
	''' アプリケーション左部位置
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides Property Left() As Integer
		Get
			Return _left
		End Get
		Set(value As Integer)
			Try
				Me._left = value
				CType(Application, PowerPoint._Application).Left = value
			Catch coe As Exception
				Select Case coe.HResult
					Case RPC_NOT_FOUND
						ForceKill()
				End Select
			End Try
		End Set
	End Property
	Private _left As Integer

	''' <summary>
	''' アプリケーション幅
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides Property Width() As Integer
		Get
			Return _width
		End Get
		Set(value As Integer)
			Try
				Me._width = value
				CType(Application, PowerPoint._Application).Width = _width
			Catch coe As Exception
				Select Case coe.HResult
					Case RPC_NOT_FOUND
						ForceKill()
				End Select
			End Try
		End Set
	End Property
	Private _width As Integer

	''' <summary>
	''' アプリケーション高さ
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides Property Height() As Integer
		Get
			Return _height
		End Get
		Set(value As Integer)
			Try
				Me._height = value
				CType(Application, PowerPoint._Application).Height = _height
			Catch coe As Exception
				Select Case coe.HResult
					Case RPC_NOT_FOUND
						ForceKill()
				End Select
			End Try
		End Set
	End Property
	Private _height As Integer

	''' <summary>
	''' ウィンドウ状態
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides Property WindowState() As FormWindowState
		Get
			Return _windowsState
		End Get
		Set(value As FormWindowState)
			Try
				Me._windowsState = value
				' Each of the three FormWindowState members maps to the matching PpWindowState
				' value.
				Select Case value
					Case FormWindowState.Normal
						CType(Application, PowerPoint._Application).WindowState = PowerPoint.PpWindowState.ppWindowNormal
					Case FormWindowState.Maximized
						CType(Application, PowerPoint._Application).WindowState = PowerPoint.PpWindowState.ppWindowMaximized
					Case FormWindowState.Minimized
						CType(Application, PowerPoint._Application).WindowState = PowerPoint.PpWindowState.ppWindowMinimized
				End Select
			Catch e As Exception
				Select Case e.HResult
					Case RPC_NOT_FOUND
						ForceKill()
				End Select
			End Try
		End Set
	End Property
	Private _windowsState As FormWindowState

	''' <summary>
	''' ウィンドウハンドル
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property HWnd As Integer
		Get
			Return _hwnd
		End Get
	End Property
	''' <summary>
	''' -1 means no handle is known; the value changes only when OpenInner stores the result of
	''' GetHWnd, which may itself be 0 or -1.
	''' </summary>
	Private _hwnd As Integer = -1

	''' <summary>
	''' 対象ファイル
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property TargetFile() As IO.FileInfo
		Get
			Return Nothing
		End Get
	End Property

	''' <summary>
	''' データ検証に対応しているか
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property CanVerify() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' アプリケーションの可視状態を変更する
	''' </summary>
	''' <param name="isVisible">可視状態</param>
	''' <remarks></remarks>
	Protected Overrides Sub ChangeVisible(isVisible As Boolean)
		' With no live application there is nothing to show or hide.
		If _application Is Nothing Then
			Return
		End If
		' Visibility is expressed through window state, so ChangeVisible(False) only minimizes the
		' application and leaves it running.
		If isVisible Then
			Me.WindowState = FormWindowState.Normal
		Else
			Me.WindowState = FormWindowState.Minimized
		End If
	End Sub

	''' <summary>
	''' 1ファイル分のアプリケーション起動処理
	''' </summary>
	''' <param name="filePath">起動ファイル</param>
	''' <remarks></remarks>
	Protected Overrides Sub OpenInner(filePath As String)
		Try
			' Open's arguments are ReadOnly, Untitled and WithWindow, so the file opens editable,
			' keeps its own name and gets a window.
			Dim presentation = Presentations.Open(filePath, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue)
			Dim application2 As PowerPoint.Application = presentation.Application
			application2.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
			Dim processId As Integer
			' These calls use Me.HWnd before _hwnd is refreshed below, so on the first open they
			' get -1 and on later opens the handle found after the previous open.
			Dim threadId As Integer = User32APIUtility.GetWindowThreadProcessId(New IntPtr(Me.HWnd), processId)
			Dim proc As Process = Process.GetProcessById(processId)
			User32APIUtility.SetForegroundWindow(New IntPtr(Me.HWnd))
			If (_files Is Nothing) Then
				_files = New Hashtable
			End If
			' Hashtable.Add throws ArgumentException for a path already in the table; by then the
			' second Open has already run, and that exception reaches the final Throw in the
			' handler.
			_files.Add(filePath, presentation)
			' The handle is refreshed after every successful open; see GetHWnd.
			_hwnd = GetHWnd()
		Catch ex As Exception
			' COMException is tested first, so a COMException carrying RPC_NOT_FOUND is rethrown,
			' and the ForceKill branch sees only other exception types with that HResult. A COM
			' file-not-found error becomes a plain FileNotFoundException without the original
			' message.
			If (TypeOf (ex) Is COMException) Then
				Dim cex As COMException = CType(ex, COMException)
				Select Case cex.ErrorCode
					Case FILE_NOT_FOUND
						Throw New FileNotFoundException()
				End Select
				Throw
			ElseIf (ex.HResult = RPC_NOT_FOUND) Then
				ForceKill()
			Else
				Throw
			End If
		End Try
	End Sub

	''' <summary>
	''' アプリケーション1ファイル時での新規起動処理
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub OpenWithOutFileInner()
		Try
			' Only makes the application window visible; no presentation is created or added to
			' _files.
			CType(Application, PowerPoint._Application).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
		Catch ex As Exception
			If (TypeOf (ex) Is COMException) Then
				Dim cex As COMException = CType(ex, COMException)
				Select Case cex.ErrorCode
					Case FILE_NOT_FOUND
						Throw New FileNotFoundException()
				End Select
				Throw
			ElseIf (ex.HResult = RPC_NOT_FOUND) Then
				ForceKill()
			Else
				Throw
			End If
		End Try
	End Sub

	''' <summary>
	''' すべてのファイルを閉じる
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub CloseAll()
		' Alerts are set to none first, so closing the presentations shows no alert dialogs.
		If (_application IsNot Nothing) AndAlso (_application.DisplayAlerts <> PowerPoint.PpAlertLevel.ppAlertsNone) Then
			_application.DisplayAlerts = PowerPoint.PpAlertLevel.ppAlertsNone
		End If
		If Not (_files Is Nothing) Then
			' Keys are copied to a list first because Close removes entries from _files, which
			' would break an enumerator still walking the Hashtable.
			Dim keyList As New List(Of String)
			For Each de As DictionaryEntry In _files
				keyList.Add(CStr(de.Key))
			Next
			For Each key As String In keyList
				Close(key)
			Next
		End If
	End Sub

	''' <summary>
	''' ファイルを閉じる
	''' </summary>
	''' <param name="fileName">閉じるファイル名</param>
	''' <remarks></remarks>
	Public Overrides Sub Close(fileName As String)
		If (_application IsNot Nothing) AndAlso (_application.DisplayAlerts <> PowerPoint.PpAlertLevel.ppAlertsNone) Then
			_application.DisplayAlerts = PowerPoint.PpAlertLevel.ppAlertsNone
		End If
		If (_files Is Nothing) Then
			Return
		End If
		' Hashtable.Item returns Nothing for an unknown key, so a name that was never opened is
		' ignored.
		Dim presentation As PowerPoint.Presentation = CType(_files.Item(fileName), PowerPoint.Presentation)
		If (presentation Is Nothing) Then
			Return
		End If
		presentation.Close()
		' The entry is removed only after Close succeeds; if Close throws, the path stays in the
		' table.
		_files.Remove(fileName)
	End Sub

	''' <summary>
	''' 上書き保存
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub SaveInner(fileName As String)
		' A name that is not in the table returns without saving anything.
		If (_files Is Nothing) Then
			Return
		End If
		Dim presentation As PowerPoint.Presentation = CType(_files.Item(fileName), PowerPoint.Presentation)
		If (presentation Is Nothing) Then
			Return
		End If
		Try
			' When a window handle is known, an Escape character is sent to the main window before
			' any save call is made.
			If (HWnd <> -1) Then
				Dim processId As Integer
				Dim threadId As Integer = User32APIUtility.GetWindowThreadProcessId(New IntPtr(Me.HWnd), processId)
				Dim proc As Process = Process.GetProcessById(processId)
				User32APIUtility.SendMessage(New IntPtr(Me.HWnd), User32APIUtility.WindowsMessageCodes.WM_CHAR, New IntPtr(User32APIUtility.VirtualKeyCodes.VK_ESCAPE), New IntPtr(0))
			End If
			' A presentation with a VBA project is saved as a macro-enabled .pptm beside the
			' original: C:\work\deck.pptx becomes C:\work\deck.pptm. The _files key keeps the old
			' path.
			If presentation.HasVBProject Then
				Dim directoryName As String = Path.GetDirectoryName(presentation.FullName)
				Dim fileLabel As String = Path.GetFileNameWithoutExtension(presentation.FullName)
				Dim extension As String = ".pptm"
				Dim savePath As String = Path.Combine(directoryName, String.Concat(fileLabel, extension))
				' Only the listed HResult from SaveAs is ignored here. Any other exception goes on
				' to the outer handler.
				Try
					presentation.SaveAs(savePath, PowerPoint.PpSaveAsFileType.ppSaveAsOpenXMLPresentationMacroEnabled)
				Catch ex As Exception
					If ex.HResult = CAN_NOT_OVERWRITE_SAVE_OR_ACTIVE_PRESENTATION_NOT_FOUND Then
						Exit Try
					End If
					Throw
				End Try
			Else
				' As with SaveAs, only that HResult from Save stops here.
				Try
					presentation.Save()
				Catch ex As Exception
					If ex.HResult = CAN_NOT_OVERWRITE_SAVE_OR_ACTIVE_PRESENTATION_NOT_FOUND Then
						Exit Try
					End If
					Throw
				End Try
			End If
		Catch e As Exception
			' Errors from the Escape step, from reading HasVBProject and FullName, or from saving
			' reach here. The listed codes end the save silently. Anything else is shown to the user and
			' rethrown.
			If e.HResult = RPC_NOT_FOUND Then
				' After ForceKill the method returns normally, so the caller sees no exception.
				ForceKill()
			ElseIf e.HResult = PRESENTATION_NOT_FOUND Then
				Return
			ElseIf e.HResult = RPC_E_CALL_REJECTED Then
				Return
			ElseIf e.HResult = CAN_NOT_SAVE_BY_DIALOG Then
				Return
			Else
				MessageBox.Show(e.ToString)
				Throw
			End If
		End Try
	End Sub

	''' <summary>
	''' ファイル指定でない上書き保存(SaveAsで保存先を指定する)
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function SaveWithOutFileInner() As List(Of FileInfo)
		' This method always throws; saving works only through a named file.
		Throw New Exception("SaveWithOutFileInner:本メソッドはPowerPoint15では未対応です。")
	End Function

	''' <summary>
	''' 強制終了処理
	''' </summary>
	''' <param name="hasWait">終了まで待機する場合、true</param>
	''' <remarks></remarks>
	Private Sub ForceQuit(Optional hasWait As Boolean = True)
		' Only Win32Exception is caught; it ends the loop, so processes later in the array are
		' left as they are.
		Try
			LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Force Quit Start", TraceEventType.Information)
			GC.Collect()
			' Every process named POWERPNT is affected, including instances this manager did not
			' start.
			Dim processes As Process() = Process.GetProcessesByName("POWERPNT")
			For Each proc As Process In processes
				' With hasWait, each process is asked to close and given up to 15000 ms before
				' Kill; without it each process is killed at once.
				If hasWait Then
					proc.CloseMainWindow()
					proc.WaitForExit(15000)
					If Not proc.HasExited Then
						LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), $"PowerPoint 2016 終了処理:プロセスが存在しているため、process.Killを開始 ProcId:{proc.Id}", TraceEventType.Information)
						proc.Kill()
					End If
				Else
					LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), $"PowerPoint 2016 ForceKill:プロセスが存在しているため、process.Killを開始 ProcId:{proc.Id}", TraceEventType.Information)
					proc.Kill()
				End If
			Next
			LogUtility.WriteEntry(MethodBase.GetCurrentMethod(), "Force Quit End", TraceEventType.Information)
		Catch e As Win32Exception
		End Try
	End Sub

	''' <summary>
	''' 強制終了処理
	''' </summary>
	''' <remarks></remarks>
	Friend Sub ForceKill()
		' Kills without the 15-second grace period that ForceQuit gives by default.
		ForceQuit(False)
	End Sub

	<DebuggerStepThrough>
	Public Overrides Function IsNeedReTile() As Boolean
		Return True
	End Function

	''' <summary>
	''' Refresh処理
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function Refresh() As Boolean
		' The base result is discarded, so this always reports True.
		MyBase.Refresh()
		Return True
	End Function

	''' <summary>
	''' 最前面化する
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub BringToFront()
		CType(Me.Application, PowerPoint._Application).Visible = Microsoft.Office.Core.MsoTriState.msoTrue
		Zalrovan.Mos.Mos2016.Core.User32APIUtility.SetForegroundWindow(CType(HWnd, IntPtr))
	End Sub

	Public Overrides Sub Activate()
		Try
			CType(Application, PowerPoint._Application).Activate()
		Catch coe As Exception
			Select Case coe.HResult
				Case RPC_NOT_FOUND
					ForceKill()
			End Select
		End Try
	End Sub

	Public Sub ActivateSlideShow()
		' SlideShowWindows is 1-based; only the first running show is activated, and nothing
		' happens when no show is running.
		If (0 < CType(Application, PowerPoint._Application).SlideShowWindows.Count) Then
			CType(Application, PowerPoint._Application).SlideShowWindows(1).Activate()
		End If
	End Sub

	''' <summary>
	''' ReleaseComObject returns the wrapper's remaining reference count, so looping until it
	''' reaches 0 drops every reference held through this wrapper. ByRef lets Finally clear the
	''' caller's variable even when a release throws; a non-COM object is only set to Nothing.
	''' </summary>
	Public Shared Sub ComObjectRelease(ByRef comObject As Object)
		Try
			If (comObject Is Nothing) Then
				Return
			End If
			If (Marshal.IsComObject(comObject)) Then
				Dim refs As Integer
				Do
					refs = Marshal.ReleaseComObject(comObject)
				Loop While (refs > 0)
			End If
		Finally
			comObject = Nothing
		End Try
	End Sub

	''' <summary>
	''' ウィンドウハンドルを取得する
	''' </summary>
	''' <returns></returns>
	''' <remarks>hwndにプロパティがないため</remarks>
	Private Function GetHWnd() As Integer
		Try
			' The caption is set to a fresh GUID so FindWindow can match a unique title (the
			' caption plus " - PowerPoint"), then the old caption is restored. FindWindow gives 0
			' when nothing matches, so the result can be 0 as well as -1 from the catch.
			Dim back = Application.Caption
			Dim caption = Application.ActiveWindow.Caption
			Dim uniq = Guid.NewGuid.ToString
			Application.Caption = uniq
			Dim windowHandle As IntPtr = User32APIUtility.FindWindow(Nothing, uniq & " - PowerPoint")
			Application.Caption = back
			Return windowHandle.ToInt32
		Catch e As Exception
			Return -1
		End Try
	End Function

	''' <summary>
	''' ドキュメントを閉じるオペレーションを取り消された場合の処理
	''' </summary>
	''' <param name="Pres"></param>
	''' <param name="Cancel"></param>
	''' <remarks></remarks>
	Private Sub _application_DocumentBeforeClose(ByVal Pres As PowerPoint.Presentation, ByRef Cancel As Boolean)
		' While quitting, the close goes ahead with no message.
		If (_isApplicationQuiting) Then
			Return
		End If
		If (Not Me.IsSuppressClosingMessage) Then
			'UserCancel
			MessageBox.Show(My.Resources.MessageAbortOfficeExit, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
			' After the message, the presentation is marked as having unsaved changes, an Esc
			' keystroke goes to the foreground window, and DoEvents lets queued messages run
			' before the base class is told.
			Pres.Saved = Microsoft.Office.Core.MsoTriState.msoFalse
			SendKeys.SendWait("{Esc}")
			System.Windows.Forms.Application.DoEvents()
		End If
		' The base notification runs whether or not the message was suppressed.
		Me.OnDocumentBeforeCloseCanceled()
	End Sub

	''' <summary>
	''' スライドショー開始
	''' <param name="Wn"></param>
	''' </summary>
	Private Sub _application_SlideShowBegin(ByVal Wn As PowerPoint.SlideShowWindow)
		' Both slide-show events pass Nothing as EventArgs; the window or presentation from
		' PowerPoint is not handed on.
		RaiseEvent SlideShowBegin(Me, Nothing)
	End Sub

	''' <summary>
	''' スライドショー終了
	''' <param name="Pres"></param>
	''' </summary>
	Private Sub _application_SlideShowEnd(ByVal Pres As PowerPoint.Presentation)
		RaiseEvent SlideShowEnd(Me, Nothing)
	End Sub

	''' <summary>
	''' 拡張子が関連付けされたアプリケーションかどうかをチェックする
	''' </summary>
	''' <param name="extension">拡張子</param>
	''' <returns>関連づけされていればtrue</returns>
	Protected Overrides Function IsAssociatedExtension(ByVal extension As String) As Boolean
		' The association holds a command line, and its first path is rebuilt from space-split
		' tokens.
		Dim associatedExecutableFile As String = AbstractOfficeManager.FindAssociatedExecutableFile(extension)
		If (String.IsNullOrWhiteSpace(associatedExecutableFile)) Then
			Return False
		End If
		Dim split() As String = associatedExecutableFile.Split(" "c)
		If (split.Length < 1) Then
			Return False
		End If
		Dim index As Integer = 0
		Dim exePath = split(index)
		Do
			' Example: "C:\My Apps\app.exe" "%1" splits into "C:\My, Apps\app.exe" and "%1". The
			' first token opens a quote without closing it, so the next token is joined with a
			' space, giving "C:\My Apps\app.exe", which ends in a quote and stops the loop. An
			' unquoted path is cut at its first space.
			If (exePath.StartsWith("""") AndAlso Not (exePath.Length > 1 AndAlso exePath.EndsWith(""""))) Then
				index = index + 1
				If (split.Length < (index + 1)) Then
					' A quote that is still open when the tokens run out gives False.
					Return False
				End If
				exePath = exePath & Space(1)
				exePath = exePath & split(index)
			Else
				Exit Do
			End If
			If (exePath.EndsWith("""")) Then
				Exit Do
			End If
		Loop
		exePath = exePath.Trim(""""c)

		Dim executableFile As New FileInfo(exePath)
		If (Not executableFile.Exists) Then
			Return False
		End If

		' Only FileMajorPart is compared, so any minor or build number passes.
		Dim fileVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(executableFile.FullName)
		'16=2016
		Return (fileVersionInfo.FileMajorPart = 16)
	End Function

	''' <summary>
	''' 操作不可能なモーダル状態か
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function HasModalWindow() As Boolean
		' With no handle, no modal state is reported.
		If (Me.HWnd = -1) Then
			Return False
		End If
		Dim pid As Integer
		User32APIUtility.GetWindowThreadProcessId(New IntPtr(Me.HWnd), pid)
		' A handle that maps to no process, such as 0 from a failed lookup, counts as not modal.
		If (pid = 0) Then
			Return False
		End If
		'Modeless配下のmodalダイアログを認識できないのでIsWindowEnableだけでは判定できない
		Dim isEnabled As Boolean = User32APIUtility.IsWindowEnabled(New IntPtr(Me.HWnd))
		' A disabled main window counts as modal straight away.
		If Not isEnabled Then
			Return True
		End If
		Return HasNonModalWindow()
	End Function

	''' <summary>
	''' ウィンドウクラス名とタイトルでモーダル判定を行う
	''' </summary>
	''' <returns></returns>
	Protected Overloads Function HasNonModalWindow() As Boolean
		' Static locals are built on the first call and reused on every later call.
		Static WindowClasslist As List(Of String) = New List(Of String) From {
			"bosa_sdm_msword",
			"NUIDialog"
		}
		Static WindowText As List(Of String) = New List(Of String) From {
			"新しい行頭文字の定義"
		}
		' Each class name is checked together with the whole title list by the two-argument
		' overload; the first match returns True.
		For Each var In WindowClasslist
			If HasNonModalWindow(var, WindowText) Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' 現在の状態を返す
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function NewCurrentStatus(isMark As Boolean) As AbstractStatus
		' The constructor already reads display, print, grid and Final settings with its own
		' fallbacks; four of them are read again below once an active presentation is known to
		' exist.
		Dim currentStatus As New PowerPoint16Status(Me)
		Dim pptApplication = Me.Application
		Dim presentation As PowerPoint.Presentation = Nothing
		Try
			presentation = pptApplication.ActivePresentation
		Catch ex As Exception
			' With this code, Exit Try leaves presentation as Nothing, and the status filled by
			' the constructor is returned.
			If ex.HResult = CAN_NOT_OVERWRITE_SAVE_OR_ACTIVE_PRESENTATION_NOT_FOUND Then
				Exit Try
			End If
			' Other failures also return the constructor-filled status; only the RPC code triggers
			' ForceKill, and every other code is logged as a warning.
			If ex.HResult = RPC_NOT_FOUND Then
				ForceKill()
			Else
				LogUtility.WriteException(ex, TraceEventType.Warning, $"NewCurrentStatus: GetActivePresentation Exception {ex.HResult}")
			End If
		End Try
		If (presentation Is Nothing) Then
			Return currentStatus
		End If
		currentStatus.DisplayComments = presentation.DisplayComments
		currentStatus.DisplayGridLines = pptApplication.DisplayGridLines
		currentStatus.GridDistance = presentation.GridDistance
		currentStatus.Final = presentation.Final
		'マクロが存在する場合は、現在状態のマクロコードの一覧を記録する
		If (presentation.HasVBProject) Then
			Dim project As Microsoft.Vbe.Interop.VBProject = presentation.VBProject
			Dim components As Microsoft.Vbe.Interop.VBComponents = project.VBComponents
			Dim count As Integer = components.Count
			For i = 1 To count
				Dim component As Microsoft.Vbe.Interop.VBComponent = components.Item(i)
				Dim [module] As Microsoft.Vbe.Interop.CodeModule = component.CodeModule
				Dim lines As Integer = [module].CountOfLines
				For lne = 1 To lines
					Dim procKind As Microsoft.Vbe.Interop.vbext_ProcKind
					Dim macroName As String = [module].ProcOfLine(lne, procKind)
					If (currentStatus.MacroNames.Contains(macroName)) Then
						Continue For
					End If
					currentStatus.MacroNames.Add(macroName)
				Next
				' ComObjectRelease takes ByRef Object, so each local is set to Nothing once its
				' wrapper is released.
				ComObjectRelease(component)
				ComObjectRelease([module])
			Next
			ComObjectRelease(project)
			ComObjectRelease(components)
		End If
		Return currentStatus
	End Function

	''' <summary>
	''' 現在の状態をステータスにセットする
	''' </summary>
	''' <param name="status"></param>
	''' <remarks></remarks>
	Protected Overrides Sub SetStatus(status As AbstractStatus)
		Dim myStatus As PowerPoint16Status = CType(status, PowerPoint16Status)
		' Final is switched off before any other write and restored from the status at the end, so
		' every write in between runs with Final set to False.
		CType(Application, PowerPoint._Application).ActivePresentation.Final = False
		CType(Application, PowerPoint._Application).ActivePresentation.DisplayComments = myStatus.DisplayComments
		CType(Application, PowerPoint._Application).DisplayGridLines = myStatus.DisplayGridLines
		CType(Application, PowerPoint._Application).ActivePresentation.GridDistance = myStatus.GridDistance
		' A status without a print snapshot, such as the default status, applies only the display
		' settings.
		If (Not myStatus.PrintOptions Is Nothing) Then
			' An empty printer name leaves the current printer unchanged.
			If (Not String.IsNullOrEmpty(myStatus.PrintOptions.ActivePrinter)) Then
				CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.ActivePrinter() = myStatus.PrintOptions.ActivePrinter
			End If
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.Collate() = myStatus.PrintOptions.Collate
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.FitToPage() = myStatus.PrintOptions.FitToPage
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.FrameSlides() = myStatus.PrintOptions.FrameSlides
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.HandoutOrder() = myStatus.PrintOptions.HandoutOrder
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.HighQuality() = myStatus.PrintOptions.HighQuality
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.NumberOfCopies() = myStatus.PrintOptions.NumberOfCopies
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.OutputType() = myStatus.PrintOptions.OutputType
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.PrintColorType() = myStatus.PrintOptions.PrintColorType
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.PrintComments() = myStatus.PrintOptions.PrintComments
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.PrintFontsAsGraphics() = myStatus.PrintOptions.PrintFontsAsGraphics
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.PrintHiddenSlides() = myStatus.PrintOptions.PrintHiddenSlides
			CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.PrintInBackground() = myStatus.PrintOptions.PrintInBackground
			Try
				' A sectionIndex of 0 is treated as unset; a COMException while writing it is
				' ignored, and the remaining settings are still applied.
				If (myStatus.PrintOptions.sectionIndex <> 0) Then
					CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.sectionIndex() = myStatus.PrintOptions.sectionIndex
				End If
			Catch cex As System.Runtime.InteropServices.COMException
			End Try
			If (Not String.IsNullOrEmpty(myStatus.PrintOptions.SlideShowName)) Then
				CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.SlideShowName() = myStatus.PrintOptions.SlideShowName
			End If
			' Ranges the presentation already holds are cleared before the saved ones are
			' added.
			If (myStatus.PrintOptions.PrintRanges.Count <> 0) Then
				' RangeType is set only when saved ranges exist; with none, the presentation keeps
				' its current range type and ranges.
				CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.RangeType = PowerPoint.PpPrintRangeType.ppPrintSlideRange
				CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.Ranges.ClearAll()
				For Each var In myStatus.PrintOptions.PrintRanges
					CType(Application, PowerPoint._Application).ActivePresentation.PrintOptions.Ranges.Add(
					 var.Start,
					 var.End
					 )
				Next
			End If
		End If
		CType(Application, PowerPoint._Application).ActivePresentation.Final = myStatus.Final
	End Sub

	''' <summary>
	''' デフォルトのステータスを返す
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function NewDefaultStatus() As AbstractStatus
		' The default status carries only DisplayComments = msoTrue; PrintOptions stays Nothing,
		' MacroNames stays empty and the other properties keep their type defaults.
		Return New PowerPoint16Status(100, MsoTriState.msoTrue)
	End Function

	Public ReadOnly Property LastStatus() As PowerPoint16Status
		Get
			' CType throws InvalidCastException if the base holds a status of any other type.
			Return CType(MyBase.LastStatus, PowerPoint16Status)
		End Get
	End Property

	''' <summary>
	''' メディアクリップからメディアファイルへの変換
	''' </summary>
	''' <param name="clazz">呼び出し元</param>
	''' <param name="mediaDataPart">変換するメディアデータ</param>
	''' <returns>メディアデータファイルへのパス</returns>
	Public Overloads Function ConvertToMediaFile(ByVal clazz As Type, ByVal mediaDataPart As MediaDataPart) As FileInfo
		' Without a package part there is no data to copy.
		If (mediaDataPart.PackagePart Is Nothing) Then
			Return Nothing
		End If
		Using part As Stream = mediaDataPart.PackagePart.GetStream
			Dim mediaFilePath As String = String.Empty

			If FileUtility.IsMp4File(part) Then
				' The file name comes from the caller type: a type Foo writes WorkPath\Foo.mp4 or
				' Foo.wmv. FileMode.Create overwrites any earlier file from the same caller, and
				' any data not recognized as MP4 gets the .wmv extension.
				mediaFilePath = Path.Combine(FileUtility.WorkPath.FullName, String.Format("{0}.mp4", clazz.Name))
			Else
				mediaFilePath = Path.Combine(FileUtility.WorkPath.FullName, String.Format("{0}.wmv", clazz.Name))
			End If

			' VB array bounds are upper bounds, so this buffer holds 1025 bytes; Read returns 0 at
			' the end of the stream, which ends the copy.
			Dim buf As Byte() = New Byte(1024) {}
			Using fStream As FileStream = New FileStream(mediaFilePath, FileMode.Create)
				While True
					Dim l As Integer = part.Read(buf, 0, buf.Length)
					If (l <= 0) Then
						Exit While
					End If
					fStream.Write(buf, 0, l)
				End While
			End Using

			' The FileStream is already closed here, so the returned file is complete on disk.
			Return New FileInfo(mediaFilePath)
		End Using
	End Function

	Protected Overrides ReadOnly Property ApplicationKeyName As String
		Get
			Return "PowerPoint"
		End Get
	End Property

#Region "event"
	Public Delegate Sub SlideShowBeginEventHandler(sender As Object, e As EventArgs)
	Public Delegate Sub SlideShowEndEventHandler(sender As Object, e As EventArgs)
	Public Event SlideShowBegin As SlideShowBeginEventHandler
	Public Event SlideShowEnd As SlideShowEndEventHandler
#End Region

#Region "Status"
	Public Class PowerPoint16Status
		Inherits AbstractOfficeManager.AbstractStatus
		Public Sub New(ByVal zoomPercentage As Integer, Optional ByVal displayComments As MsoTriState = MsoTriState.msoTrue)
			Me.DisplayComments = displayComments
		End Sub

		''' <summary>
		''' Each getter reads the live application. With no application the fallbacks are msoFalse,
		''' Nothing, 0 and False; after a COM failure they are the same, except that DisplayComments
		''' falls back to msoTrue.
		''' </summary>
		Public Sub New(ByVal manager As PowerPoint16Manager)
			_manager = manager
			Me.DisplayComments = GetDisplayComments()
			Me.PrintOptions() = GetPrintOptions()
			Me.DisplayGridLines = GetDisplayGridLines()
			Me.GridDistance = GetGridDistance()
			Me.Final = GetFinal()
		End Sub

		Private ReadOnly _manager As PowerPoint16Manager

		Public Property PrintOptions() As PrintOptions
			Get
				Return _printOptions
			End Get
			Friend Set(value As PrintOptions)
				_printOptions = value
			End Set
		End Property
		Private _printOptions As PrintOptions

		Private Function GetDisplayComments() As PowerPoint16Manager.MsoTriState
			Dim application = (Me._manager.Application)
			If (application Is Nothing) Then
				Return PowerPoint16Manager.MsoTriState.msoFalse
			End If
			Try
				' CType converts by numeric value, so the local MsoTriState numbers must match the
				' Office ones for this copy to be right.
				Return CType(application.ActivePresentation.DisplayComments, MsoTriState)
			Catch ex As Exception
				Return MsoTriState.msoTrue
			End Try
		End Function

		Private Function GetPrintOptions() As PrintOptions
			Dim application = (Me._manager.Application)
			If (application Is Nothing) Then
				Return Nothing
			End If
			Try
				Return New PrintOptions(application.ActivePresentation.PrintOptions)
			Catch ex As Exception
				Return Nothing
			End Try
		End Function

		Private Function GetGridDistance() As Single
			Dim application = (Me._manager.Application)
			If (application Is Nothing) Then
				Return 0
			End If
			Try
				Return application.ActivePresentation.GridDistance
			Catch ex As Exception
				Return 0
			End Try
		End Function

		Private Function GetDisplayGridLines() As PowerPoint16Manager.MsoTriState
			Dim application = (Me._manager.Application)
			If (application Is Nothing) Then
				Return PowerPoint16Manager.MsoTriState.msoFalse
			End If
			Try
				Return CType(application.DisplayGridLines, MsoTriState)
			Catch ex As Exception
				Return MsoTriState.msoFalse
			End Try
		End Function

		Private Function GetFinal() As Boolean
			Dim application = (Me._manager.Application)
			If (application Is Nothing) Then
				Return False
			End If
			Try
				Return application.ActivePresentation.Final
			Catch ex As Exception
				Return False
			End Try
		End Function

		Public Property MacroNames() As List(Of String)
			Get
				Return _macroNames
			End Get
			Friend Set(value As List(Of String))
				_macroNames = value
			End Set
		End Property
		''' <summary>
		''' Starts as an empty list, so NewCurrentStatus can add names without creating one.
		''' </summary>
		Private _macroNames As List(Of String) = New List(Of String)

		Public Property DisplayComments As MsoTriState
		Public Property DisplayGridLines As MsoTriState
		Public Property GridDistance As Single
		Public Property Final As Boolean
	End Class

	Public Class PrintOptions
		''' <summary>
		''' Every print setting is copied once into ReadOnly fields, so later changes in PowerPoint
		''' don't reach this snapshot; Office enum values are converted to the local enums by
		''' number.
		''' </summary>
		Public Sub New(ByVal source As PowerPoint.PrintOptions)
			Me.ActivePrinter = source.ActivePrinter
			Me.Collate = source.Collate
			Me.FitToPage = source.FitToPage
			Me.FrameSlides = source.FrameSlides
			Me.HandoutOrder = source.HandoutOrder
			Me.HighQuality = source.HighQuality
			Me.NumberOfCopies = source.NumberOfCopies
			Me.OutputType = source.OutputType
			Me.PrintColorType = source.PrintColorType
			Me.PrintComments = source.PrintComments
			Me.PrintFontsAsGraphics = source.PrintFontsAsGraphics
			Me.PrintHiddenSlides = source.PrintHiddenSlides
			Me.PrintInBackground = source.PrintInBackground
			Me.sectionIndex = source.SectionIndex
			Me.SlideShowName = source.SlideShowName
			Me.RangeType = source.RangeType
			Me.PrintRanges = New PrintRanges(source.Ranges)
		End Sub
		Public ReadOnly ActivePrinter As String
		Public ReadOnly Collate As MsoTriState
		Public ReadOnly FitToPage As MsoTriState
		Public ReadOnly FrameSlides As MsoTriState
		Public ReadOnly HandoutOrder As Integer
		Public ReadOnly HighQuality As MsoTriState
		Public ReadOnly NumberOfCopies As Integer
		Public ReadOnly OutputType As PpPrintOutputType
		Public ReadOnly PrintColorType As PpPrintColorType
		Public ReadOnly PrintComments As MsoTriState
		Public ReadOnly PrintFontsAsGraphics As MsoTriState
		Public ReadOnly PrintHiddenSlides As MsoTriState
		Public ReadOnly PrintInBackground As MsoTriState
		Public ReadOnly sectionIndex As Integer
		Public ReadOnly SlideShowName As String
		Public ReadOnly RangeType As PpPrintRangeType
		Public ReadOnly PrintRanges As PrintRanges
	End Class

	Public Class PrintRanges
		Inherits List(Of PrintRange)
		Public Sub New(ByVal source As PowerPoint.PrintRanges)
			' Ranges are copied in the order the collection yields them, and SetStatus adds them
			' back in that order.
			For Each var As PowerPoint.PrintRange In source
				Me.Add(New PrintRange(var))
			Next
		End Sub
	End Class

	Public Class PrintRange
		Public Sub New(ByVal source As PowerPoint.PrintRange)
			Me.Start = source.Start
			Me.End = source.End
		End Sub
		Public ReadOnly Start As Integer
		Public ReadOnly [End] As Integer
	End Class

	'MsoTriState
	Public Enum MsoTriState
		''' <summary>
		''' These numbers must match Office's MsoTriState, because values cross between the two
		''' enums by number in GetDisplayComments, PrintOptions and SetStatus.
		''' </summary>
		msoTriStateMixed = -2
		msoTriStateToggle = -3
		msoTrue = -1
		msoFalse = 0
		msoCTrue = 1
	End Enum

	'PpPrintColorType
	Public Enum PpPrintColorType
		''' <summary>
		''' Values are converted by number to and from the Office print color setting, so they must
		''' match it.
		''' </summary>
		ppPrintColor = 1
		ppPrintBlackAndWhite = 2
		ppPrintPureBlackAndWhite = 3
	End Enum

	'PpPrintOutputType
	Public Enum PpPrintOutputType
		''' <summary>
		''' Values are converted by number to and from the Office output type setting, so they must
		''' match it.
		''' </summary>
		ppPrintOutputOneSlideHandouts = 10
		ppPrintOutputBuildSlides = 7
		ppPrintOutputFourSlideHandouts = 8
		ppPrintOutputNineSlideHandouts = 9
		ppPrintOutputNotesPages = 5
		ppPrintOutputOutline = 6
		ppPrintOutputSixSlideHandouts = 4
		ppPrintOutputSlides = 1
		ppPrintOutputThreeSlideHandouts = 3
		ppPrintOutputTwoSlideHandouts = 2
	End Enum

	'PpPrintRangeType
	Public Enum PpPrintRangeType
		''' <summary>
		''' SetStatus writes ppPrintSlideRange by this number before adding saved ranges.
		''' </summary>
		ppPrintAll = 1
		ppPrintSlideRange = 4
	End Enum
#End Region

#Region " エラーコード定数 "
	''' <summary>
	''' Each value is compared with an exception's HResult or ErrorCode in the catch blocks, to
	''' decide whether a failure is converted, ignored or answered with ForceKill.
	''' </summary>
	Private Const FILE_NOT_FOUND As Integer = &H800A03EC
	Private Const PRESENTATION_NOT_FOUND As Integer = &H80048010
	Private Const RPC_NOT_FOUND As Integer = &H800706BA
	Private Const RPC_E_CALL_REJECTED As Integer = &H80010001
	Private Const CAN_NOT_SAVE_BY_DIALOG As Integer = &H800A11FD
	Private Const CAN_NOT_OVERWRITE_SAVE_OR_ACTIVE_PRESENTATION_NOT_FOUND As Integer = &H80048240
#End Region

End Class
