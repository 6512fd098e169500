' Stand-in for Microsoft Excel 2016's interop types (Microsoft.Office.Interop.Excel): the members
' Excel16Manager calls. It opens no window and computes nothing: it keeps the workbooks it was given, their
' sheet names as the files list them, and every setting made through it. What only Excel's engine knows
' (drawing objects, charts, allow-edit ranges, cell ranges and their tracer arrows, the cell selection) it
' does not answer.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    Public Enum XlWindowView
        xlNormalView = 1
    End Enum

    Public Enum XlFileFormat
        xlCSV = 6
        xlOpenXMLWorkbook = 51
        xlOpenXMLWorkbookMacroEnabled = 52
        xlOpenXMLTemplateMacroEnabled = 53
        xlExcel8 = 56
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange = 1
    End Enum

    Public Delegate Sub AppEvents_WorkbookBeforeCloseEventHandler(Wb As Workbook, ByRef Cancel As Boolean)
    Public Delegate Sub AppEvents_WorkbookBeforeSaveEventHandler(Wb As Workbook, SaveAsUI As Boolean, ByRef Cancel As Boolean)

    ''' <summary>
    ''' Excel itself, as CreateObject("Excel.Application.16") makes it. It starts hidden, like Excel
    ''' started for automation.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("Excel.Application.16")>
    Public Class Application

        ''' <summary>Excel's general automation error (0x800A03EC).</summary>
        Friend Const ExcelError As Integer = &H800A03EC

        Public Event WorkbookBeforeClose As AppEvents_WorkbookBeforeCloseEventHandler
        Public Event WorkbookBeforeSave As AppEvents_WorkbookBeforeSaveEventHandler

        Private _isRaisingBeforeSave As Boolean

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks

        Public Property Top As Double
        Public Property Left As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property WindowState As XlWindowState = XlWindowState.xlNormal
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public Property IgnoreRemoteRequests As Boolean
        Public Property DisplayFormulaBar As Boolean = True

        ''' <summary>
        ''' True: the stand-in never holds a cell in edit mode or a dialog open.
        ''' </summary>
        Public ReadOnly Property Ready As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' The main window's handle: 0, as the stand-in has no window.
        ''' </summary>
        Public ReadOnly Property Hwnd As Integer
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' The active workbook, or Nothing when none is open (as in Excel).
        ''' </summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.Window)
            End Get
        End Property

        ''' <summary>
        ''' The selected cells, which the stand-in does not track (it has no user interface).
        ''' </summary>
        Public ReadOnly Property Selection As Object
            Get
                Throw New NotSupportedException("The Excel stand-in keeps no cell selection.")
            End Get
        End Property

        ''' <summary>
        ''' Excel's built-in custom lists: day and month names, short and long, in the current culture.
        ''' </summary>
        Public ReadOnly Property CustomListCount As Integer
            Get
                Return CustomLists().Count
            End Get
        End Property

        ''' <summary>
        ''' The items of a custom list (ListNum is 1-based) as a 1-based array, as Excel returns it.
        ''' </summary>
        Public Function GetCustomListContents(ListNum As Integer) As Object
            Dim items = CustomLists()(ListNum - 1)
            Dim contents = Array.CreateInstance(GetType(Object), New Integer() {items.Length}, New Integer() {1})
            For i = 0 To items.Length - 1
                contents.SetValue(items(i), i + 1)
            Next
            Return contents
        End Function

        Private Shared Function CustomLists() As List(Of String())
            Dim format = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
            ' Month name arrays carry a 13th, empty entry for 13-month calendars.
            Return New List(Of String()) From {
                format.AbbreviatedDayNames,
                format.DayNames,
                format.AbbreviatedMonthNames.Where(Function(n) n <> "").ToArray(),
                format.MonthNames.Where(Function(n) n <> "").ToArray()
            }
        End Function

        ''' <summary>
        ''' Closes every workbook (each raises WorkbookBeforeClose); Excel stays when a handler cancels.
        ''' </summary>
        Public Sub Quit()
            For Each workbook As Workbook In Workbooks.Cast(Of Workbook)().ToList()
                workbook.Close()
            Next
            If Workbooks.Active Is Nothing Then
                Visible = False
            End If
        End Sub

        Friend Function OnWorkbookBeforeClose(workbook As Workbook) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent WorkbookBeforeClose(workbook, cancel)
            Return cancel
        End Function

        ''' <summary>
        ''' Raises WorkbookBeforeSave and returns whether a handler cancelled the save. A save made by a
        ''' handler while it runs does not raise it again.
        ''' </summary>
        Friend Function OnWorkbookBeforeSave(workbook As Workbook) As Boolean
            If _isRaisingBeforeSave Then
                Return False
            End If
            Dim cancel As Boolean = False
            _isRaisingBeforeSave = True
            Try
                RaiseEvent WorkbookBeforeSave(workbook, False, cancel)
            Finally
                _isRaisingBeforeSave = False
            End Try
            Return cancel
        End Function
    End Class

    ''' <summary>
    ''' The open workbooks (1-based).
    ''' </summary>
    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly _application As Application
        Private ReadOnly _items As New List(Of Workbook)

        Friend Sub New(application As Application)
            _application = application
        End Sub

        ''' <summary>
        ''' Opens a workbook file: it is recorded, becomes the active workbook and is returned. The other
        ''' arguments change nothing here, as the stand-in never writes the opened file itself.
        ''' </summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Format As Object = Nothing, Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing, Optional IgnoreReadOnlyRecommended As Object = Nothing, Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing, Optional Editable As Object = Nothing, Optional Notify As Object = Nothing, Optional Converter As Object = Nothing, Optional AddToMru As Object = Nothing, Optional Local As Object = Nothing, Optional CorruptLoad As Object = Nothing) As Workbook
            If Not System.IO.File.Exists(Filename) Then
                Throw New System.IO.FileNotFoundException("Excel could not find the file.", Filename)
            End If
            Dim workbook As New Workbook(_application, System.IO.Path.GetFullPath(Filename))
            _items.Add(workbook)
            Active = workbook
            Return workbook
        End Function

        Default Public ReadOnly Property Item(index As Integer) As Workbook
            Get
                Return _items(index - 1)
            End Get
        End Property

        Friend Property Active As Workbook

        Friend Sub Remove(workbook As Workbook)
            _items.Remove(workbook)
            If Active Is workbook Then
                Active = _items.LastOrDefault()
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' One open workbook file with the sheets its file lists. Protection and Final start off and keep
    ''' whatever is set.
    ''' </summary>
    Public Class Workbook
        Private ReadOnly _application As Application
        Private _fullName As String
        Private _fileFormat As XlFileFormat
        Private ReadOnly _sheets As Sheets
        Private _password As String = String.Empty

        Friend Sub New(application As Application, fullName As String)
            _application = application
            _fullName = fullName
            _fileFormat = FormatOf(fullName)
            _sheets = New Sheets(Core.DocumentFile.SheetNames(fullName).Select(Function(name) New Worksheet(Me, name)))
        End Sub

        Private Shared Function FormatOf(file As String) As XlFileFormat
            Select Case System.IO.Path.GetExtension(file).ToLowerInvariant()
                Case ".xlsm"
                    Return XlFileFormat.xlOpenXMLWorkbookMacroEnabled
                Case ".xltm"
                    Return XlFileFormat.xlOpenXMLTemplateMacroEnabled
                Case ".xls"
                    Return XlFileFormat.xlExcel8
                Case ".csv"
                    Return XlFileFormat.xlCSV
                Case Else
                    Return XlFileFormat.xlOpenXMLWorkbook
            End Select
        End Function

        Public ReadOnly Property Application As Application
            Get
                Return _application
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return _fullName
            End Get
        End Property

        Public ReadOnly Property FileFormat As XlFileFormat
            Get
                Return _fileFormat
            End Get
        End Property

        Public Property Final As Boolean
        Public ReadOnly Property ProtectStructure As Boolean
        Public ReadOnly Property ProtectWindows As Boolean
        Friend ReadOnly Property Window As New Window()

        ''' <summary>
        ''' The chart the user has selected: none, as the stand-in has no user interface.
        ''' </summary>
        Public ReadOnly Property ActiveChart As Object
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        Public ReadOnly Property HasVBProject As Boolean
            Get
                Return Core.DocumentFile.HasPart(_fullName, "xl/vbaProject.bin")
            End Get
        End Property

        ''' <summary>
        ''' Refused, as by Excel while access to the VBA project object model is not trusted.
        ''' </summary>
        Public ReadOnly Property VBProject As Microsoft.Vbe.Interop.VBProject
            Get
                Throw Core.DocumentFile.VBProjectNotTrusted()
            End Get
        End Property

        Public Sub Activate()
            _application.Workbooks.Active = Me
        End Sub

        ''' <summary>
        ''' Saves in place: raises WorkbookBeforeSave and, whether a handler cancels or not, leaves the
        ''' file as it is on disk, as it already holds the learner's edits (they reach it from outside).
        ''' </summary>
        Public Sub Save()
            _application.OnWorkbookBeforeSave(Me)
        End Sub

        ''' <summary>
        ''' Writes the workbook under a new name and format, which it then carries, unless a
        ''' WorkbookBeforeSave handler cancels. The bytes are copied as they are: the stand-in converts
        ''' no format.
        ''' </summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing, Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing, Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing, Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing, Optional Local As Object = Nothing)
            If _application.OnWorkbookBeforeSave(Me) Then
                Return
            End If
            _fullName = Core.DocumentFile.CopyAs(_fullName, CStr(Filename))
            If TypeOf FileFormat Is XlFileFormat OrElse TypeOf FileFormat Is Integer Then
                _fileFormat = CType(FileFormat, XlFileFormat)
            End If
        End Sub

        ''' <summary>
        ''' Closes the workbook unless a WorkbookBeforeClose handler cancels; SaveChanges True saves it
        ''' first.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            If _application.OnWorkbookBeforeClose(Me) Then
                Return
            End If
            If TypeOf SaveChanges Is Boolean AndAlso CBool(SaveChanges) Then
                Save()
            End If
            _application.Workbooks.Remove(Me)
        End Sub

        ''' <summary>
        ''' Protects the structure (by default) and the windows, with an optional password.
        ''' </summary>
        Public Sub Protect(Optional Password As Object = Nothing, Optional [Structure] As Object = Nothing, Optional Windows As Object = Nothing)
            _password = PasswordText(Password)
            _ProtectStructure = If(TypeOf [Structure] Is Boolean, CBool([Structure]), True)
            _ProtectWindows = If(TypeOf Windows Is Boolean, CBool(Windows), False)
        End Sub

        ''' <summary>
        ''' Removes the protection; a wrong password is refused as Excel refuses it.
        ''' </summary>
        Public Sub Unprotect(Optional Password As Object = Nothing)
            CheckPassword(_password, Password)
            _password = String.Empty
            _ProtectStructure = False
            _ProtectWindows = False
        End Sub

        Friend Shared Function PasswordText(password As Object) As String
            Return If(TypeOf password Is String, CStr(password), String.Empty)
        End Function

        Friend Shared Sub CheckPassword(expected As String, given As Object)
            If expected <> PasswordText(given) Then
                Throw New System.Runtime.InteropServices.COMException("The password you supplied is not correct.", Application.ExcelError)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A workbook's window.
    ''' </summary>
    Public Class Window
        Public Property View As XlWindowView = XlWindowView.xlNormalView
    End Class

    ''' <summary>
    ''' The sheets of a workbook, found by 1-based index or by name.
    ''' </summary>
    Public Class Sheets
        Private ReadOnly _items As List(Of Worksheet)

        Friend Sub New(items As IEnumerable(Of Worksheet))
            _items = items.ToList()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Dim found As Worksheet
                If TypeOf Index Is String Then
                    found = _items.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    Dim position = CInt(Index)
                    found = If(position >= 1 AndAlso position <= _items.Count, _items(position - 1), Nothing)
                End If
                If found Is Nothing Then
                    Throw New System.Runtime.InteropServices.COMException("Invalid index.", &H8002000B)
                End If
                Return found
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One worksheet. Its protection starts off and keeps whatever is set.
    ''' </summary>
    Public Class Worksheet
        Private ReadOnly _workbook As Workbook
        Private _password As String = String.Empty

        Friend Sub New(workbook As Workbook, name As String)
            _workbook = workbook
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property ProtectContents As Boolean

        ''' <summary>
        ''' The drawing objects, which the stand-in does not read.
        ''' </summary>
        Public ReadOnly Property Shapes As Shapes
            Get
                Throw New NotSupportedException("The Excel stand-in does not read drawing objects.")
            End Get
        End Property

        ''' <summary>
        ''' The embedded charts, which the stand-in does not read.
        ''' </summary>
        Public Function ChartObjects(Optional Index As Object = Nothing) As Object
            Throw New NotSupportedException("The Excel stand-in does not read charts.")
        End Function

        ''' <summary>
        ''' The sheet's protection options (allow-edit ranges), which the stand-in does not read.
        ''' </summary>
        Public ReadOnly Property Protection As Protection
            Get
                Throw New NotSupportedException("The Excel stand-in does not read allow-edit ranges.")
            End Get
        End Property

        ''' <summary>
        ''' A range of cells, which the stand-in does not address: it holds no cells.
        ''' </summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Throw New NotSupportedException("The Excel stand-in does not address cells.")
            End Get
        End Property

        Public Sub Activate()
            _workbook.Activate()
        End Sub

        ''' <summary>
        ''' Protects the sheet's contents (unless Contents is False), with an optional password.
        ''' </summary>
        Public Sub Protect(Optional Password As Object = Nothing, Optional DrawingObjects As Object = Nothing, Optional Contents As Object = Nothing, Optional Scenarios As Object = Nothing, Optional UserInterfaceOnly As Object = Nothing, Optional AllowFormattingCells As Object = Nothing, Optional AllowFormattingColumns As Object = Nothing, Optional AllowFormattingRows As Object = Nothing, Optional AllowInsertingColumns As Object = Nothing, Optional AllowInsertingRows As Object = Nothing, Optional AllowInsertingHyperlinks As Object = Nothing, Optional AllowDeletingColumns As Object = Nothing, Optional AllowDeletingRows As Object = Nothing, Optional AllowSorting As Object = Nothing, Optional AllowFiltering As Object = Nothing, Optional AllowUsingPivotTables As Object = Nothing)
            _password = Workbook.PasswordText(Password)
            _ProtectContents = If(TypeOf Contents Is Boolean, CBool(Contents), True)
        End Sub

        Public Sub Unprotect(Optional Password As Object = Nothing)
            Workbook.CheckPassword(_password, Password)
            _password = String.Empty
            _ProtectContents = False
        End Sub
    End Class

    ''' <summary>
    ''' A rectangular block of cells.
    ''' </summary>
    Public Interface Range
        ReadOnly Property Row As Integer
        ReadOnly Property Column As Integer
        ReadOnly Property Count As Integer
        ReadOnly Property Rows As Range
        ReadOnly Property Columns As Range
        Function NavigateArrow(Optional TowardPrecedent As Object = Nothing, Optional ArrowNumber As Object = Nothing, Optional LinkNumber As Object = Nothing) As Object
    End Interface

    ''' <summary>
    ''' A sheet's drawing objects.
    ''' </summary>
    Public Interface Shapes
        ReadOnly Property Count As Integer
    End Interface

    ''' <summary>
    ''' A sheet's protection options.
    ''' </summary>
    Public Interface Protection
        ReadOnly Property AllowEditRanges As AllowEditRanges
    End Interface

    ''' <summary>
    ''' The ranges a protected sheet lets be edited (1-based).
    ''' </summary>
    Public Interface AllowEditRanges
        ReadOnly Property Count As Integer
        Function Item(Index As Object) As AllowEditRange
    End Interface

    Public Interface AllowEditRange
        Sub Unprotect(Optional Password As Object = Nothing)
    End Interface

End Namespace
