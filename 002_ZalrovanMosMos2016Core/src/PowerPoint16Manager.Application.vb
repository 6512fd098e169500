Partial Public Class PowerPoint16Manager

	''' <summary>
	''' Presentationsインスタンス (cached by Presentations, released by QuitInner)
	''' </summary>
	Private _presentations As Microsoft.Office.Interop.PowerPoint.Presentations

	''' <summary>
	''' PowerPoint.Applicationのインスタンス
	''' </summary>
	''' <remarks>
	''' Reading it starts PowerPoint (CreateObject of ApplicationProgID) whenever the field is Nothing,
	''' also after QuitInner has cleared it. A PowerPoint that is already visible was started by the user,
	''' and QuitInner then leaves it running.
	''' </remarks>
	Public ReadOnly Property Application() As Microsoft.Office.Interop.PowerPoint.Application
		Get
			If (_application Is Nothing) Then
				_application = CType(CreateObject(ApplicationProgID), Microsoft.Office.Interop.PowerPoint.Application)
				_isApplicationVisible = (_application.Visible = Microsoft.Office.Core.MsoTriState.msoTrue)
				AddHandler _application.PresentationBeforeClose, AddressOf _application_DocumentBeforeClose
				AddHandler _application.SlideShowBegin, AddressOf _application_SlideShowBegin
				AddHandler _application.SlideShowEnd, AddressOf _application_SlideShowEnd
			End If
			Return _application
		End Get
	End Property

	''' <summary>
	''' アプリケーションのQuitを呼び出しプロセスを終了します
	''' </summary>
	''' <param name="withoutSave">True to close the presentations without saving them.</param>
	''' <remarks>
	''' _isApplicationQuiting keeps the before-close handler quiet while PowerPoint closes the
	''' presentations. PowerPoint's Quit has no save option, so the presentations are saved first unless
	''' withoutSave.
	''' </remarks>
	Protected Overrides Sub QuitInner(Optional withoutSave As Boolean = False)
		_isApplicationQuiting = True
		If (_files IsNot Nothing) Then
			For Each de As DictionaryEntry In _files
				ComObjectRelease(de.Value)
			Next
			_files = Nothing
		End If
		ComObjectRelease(_presentations)
		_presentations = Nothing

		Try
			If (_application IsNot Nothing) AndAlso (Not _isApplicationVisible) Then
				_application.DisplayAlerts = Microsoft.Office.Interop.PowerPoint.PpAlertLevel.ppAlertsNone
				LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod(), "終了処理を開始", TraceEventType.Information)
				If Not withoutSave Then
					For Each presentation As Microsoft.Office.Interop.PowerPoint.Presentation In _application.Presentations
						presentation.Save()
					Next
				End If
				_application.Quit()
				' One check after Quit; a PowerPoint process still present is ended by force.
				If OfficeManagerFactory.IsAlreadyRunOfficeApplication() Then
					System.Threading.Thread.Sleep(200)
					ForceQuit()
				End If
			End If
		Catch ex As Exception
			If ex.HResult = RPC_NOT_FOUND Then
				ForceKill()
			Else
				LogUtility.WriteException(ex, TraceEventType.Warning, "QuitInner")
			End If
		Finally
			ComObjectRelease(_application)
			_application = Nothing
			_isApplicationQuiting = False
		End Try
		GC.Collect()
	End Sub

End Class
