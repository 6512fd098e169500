Partial Public Class Excel16Manager

#Region "プロパティ"
    ''' <summary>
    ''' Excel.Applicationのインスタンスを取得します。
    ''' </summary>
    ''' <remarks>
    ''' Reading it starts Excel (CreateObject of ApplicationProgID) whenever the field is Nothing, also
    ''' after QuitInner has cleared it, and applies the start-up settings. An Excel that is already
    ''' visible was started by the user, and QuitInner then leaves it running.
    ''' </remarks>
    Public ReadOnly Property Application() As Microsoft.Office.Interop.Excel.Application
        Get
            If _application Is Nothing Then
                _application = CType(CreateObject(ApplicationProgID), Microsoft.Office.Interop.Excel.Application)
                _isApplicationVisible = _application.Visible
                AddHandler _application.WorkbookBeforeClose, AddressOf _application_WorkbookBeforeClose
                AddHandler _application.WorkbookBeforeSave, AddressOf _application_WorkbookBeforeSave
                InitializeApplicationSettings()
            End If

            Return _application
        End Get
    End Property
#End Region

#Region "終了処理"
    ''' <summary>
    ''' Excelアプリケーションを終了します。
    ''' </summary>
    ''' <param name="withoutSave">True to close the workbooks without saving them.</param>
    ''' <remarks>
    ''' _isApplicationQuiting keeps the before-close handler from cancelling while Excel closes the
    ''' workbooks. Excel's Quit has no save option, so the workbooks are saved first unless withoutSave.
    ''' </remarks>
    Protected Overrides Sub QuitInner(Optional ByVal withoutSave As Boolean = False)
        _isApplicationQuiting = True

        If _files IsNot Nothing Then
            For Each de As DictionaryEntry In _files
                ComObjectRelease(de.Value)
            Next
            _files = Nothing
        End If

        ComObjectRelease(_workbooks)
        _workbooks = Nothing

        Try
            If _application IsNot Nothing AndAlso Not _isApplicationVisible Then
                _application.DisplayAlerts = False
                LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod(), "終了処理を開始", TraceEventType.Information)
                If Not withoutSave Then
                    For Each workBook As Microsoft.Office.Interop.Excel.Workbook In _application.Workbooks
                        workBook.Save()
                    Next
                End If
                _application.Quit()

                ' One check after Quit; an Excel process still present is ended by force.
                If OfficeManagerFactory.IsAlreadyRunOfficeApplication() Then
                    System.Threading.Thread.Sleep(200)
                    ForceQuit()
                End If
            End If
        Catch ex As Exception
            If ex.HResult <> RPC_NOT_FOUND Then
                LogUtility.WriteException(ex, TraceEventType.Warning, "QuitInner")
            End If
        Finally
            ComObjectRelease(_application)
            _application = Nothing
            _isApplicationQuiting = False
        End Try

        GC.Collect()
    End Sub
#End Region

End Class
