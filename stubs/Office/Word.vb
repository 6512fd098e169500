' Stand-in for Microsoft Word 2016's interop types (Microsoft.Office.Interop.Word): the members
' Word16Manager calls. It opens no window and lays out nothing: it keeps the documents it was given and
' every view and option setting made through it, starting from Word's defaults.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdAlertLevel
        wdAlertsAll = -1
        wdAlertsNone = 0
    End Enum

    Public Enum WdWindowState
        wdWindowStateNormal = 0
        wdWindowStateMaximize = 1
        wdWindowStateMinimize = 2
    End Enum

    Public Enum WdViewType
        wdNormalView = 1
        wdOutlineView = 2
        wdPrintView = 3
    End Enum

    Public Enum WdSeekView
        wdSeekMainDocument = 0
    End Enum

    Public Enum WdSaveFormat
        wdFormatXMLDocumentMacroEnabled = 13
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
    End Enum

    Public Enum WdColorIndex
        wdByAuthor = -1
    End Enum

    Public Enum WdRevisionsMarkup
        wdRevisionsMarkupAll = 2
    End Enum

    Public Enum WdRevisionsView
        wdRevisionsViewFinal = 0
    End Enum

    Public Delegate Sub ApplicationEvents4_DocumentBeforeCloseEventHandler(Doc As Document, ByRef Cancel As Boolean)
    Public Delegate Sub ApplicationEvents4_DocumentOpenEventHandler(Doc As Document)

    ''' <summary>
    ''' Word itself, as New Word.Application makes it. It starts hidden, like Word started for automation.
    ''' </summary>
    Public Class Application
        ''' <summary>Word's "no document is open" error (4248).</summary>
        Friend Const NoDocumentOpen As Integer = &H800A1098

        Public Event DocumentBeforeClose As ApplicationEvents4_DocumentBeforeCloseEventHandler
        Public Event DocumentOpen As ApplicationEvents4_DocumentOpenEventHandler

        Public Sub New()
            Documents = New Documents(Me)
        End Sub

        Public ReadOnly Property Documents As Documents

        Public Property Top As Integer
        Public Property Left As Integer
        Public Property Width As Integer
        Public Property Height As Integer
        Public Property WindowState As WdWindowState = WdWindowState.wdWindowStateNormal
        Public Property Visible As Boolean
        Public Property Caption As String = "Word"
        Public Property DisplayAlerts As WdAlertLevel = WdAlertLevel.wdAlertsAll
        Public ReadOnly Property Options As New Options()

        ''' <summary>
        ''' The loaded templates. The stand-in loads none (it has no Normal template), so it lists none.
        ''' </summary>
        Public ReadOnly Property Templates As New Templates()

        ''' <summary>
        ''' The active document: the last one opened and still open. Raises Word's error when none is.
        ''' </summary>
        Public ReadOnly Property ActiveDocument As Document
            Get
                Return OpenDocument()
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveDocument.ActiveWindow
            End Get
        End Property

        ''' <summary>
        ''' Brings the window forward; a minimized window is restored.
        ''' </summary>
        Public Sub Activate()
            If WindowState = WdWindowState.wdWindowStateMinimize Then
                WindowState = WdWindowState.wdWindowStateNormal
            End If
        End Sub

        ''' <summary>
        ''' Moves the insertion point back to an earlier edit. The stand-in takes no edits, so the
        ''' insertion point stays; like Word it needs an open document.
        ''' </summary>
        Public Sub GoBack()
            OpenDocument()
        End Sub

        ''' <summary>
        ''' The active document; Word's error when no document is open.
        ''' </summary>
        Private Function OpenDocument() As Document
            Dim active = Documents.Active
            If active Is Nothing Then
                Throw New System.Runtime.InteropServices.COMException("This command is not available because no document is open.", NoDocumentOpen)
            End If
            Return active
        End Function

        ''' <summary>
        ''' Closes every document (each raises DocumentBeforeClose); Word stays when a handler cancels.
        ''' </summary>
        Public Sub Quit(Optional ByRef SaveChanges As Object = Nothing, Optional ByRef OriginalFormat As Object = Nothing, Optional ByRef RouteDocument As Object = Nothing)
            For Each document As Document In Documents.Cast(Of Document)().ToList()
                document.Close(SaveChanges)
            Next
            If Documents.Active Is Nothing Then
                Visible = False
            End If
        End Sub

        Friend Function OnDocumentBeforeClose(document As Document) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent DocumentBeforeClose(document, cancel)
            Return cancel
        End Function

        Friend Sub OnDocumentOpen(document As Document)
            RaiseEvent DocumentOpen(document)
        End Sub
    End Class

    ''' <summary>
    ''' The open documents.
    ''' </summary>
    Public Class Documents
        Implements IEnumerable

        Private ReadOnly _application As Application
        Private ReadOnly _items As New List(Of Document)

        Friend Sub New(application As Application)
            _application = application
        End Sub

        ''' <summary>
        ''' Opens a document file: it is recorded, raises DocumentOpen and is returned. The other
        ''' arguments change nothing here, as the stand-in never writes the opened file itself.
        ''' </summary>
        Public Function Open(ByRef FileName As Object, Optional ByRef ConfirmConversions As Object = Nothing, Optional ByRef [ReadOnly] As Object = Nothing, Optional ByRef AddToRecentFiles As Object = Nothing, Optional ByRef PasswordDocument As Object = Nothing, Optional ByRef PasswordTemplate As Object = Nothing, Optional ByRef Revert As Object = Nothing, Optional ByRef WritePasswordDocument As Object = Nothing, Optional ByRef WritePasswordTemplate As Object = Nothing, Optional ByRef Format As Object = Nothing, Optional ByRef Encoding As Object = Nothing, Optional ByRef Visible As Object = Nothing, Optional ByRef OpenAndRepair As Object = Nothing, Optional ByRef DocumentDirection As Object = Nothing, Optional ByRef NoEncodingDialog As Object = Nothing, Optional ByRef XMLTransform As Object = Nothing) As Document
            Dim file = CStr(FileName)
            If Not System.IO.File.Exists(file) Then
                Throw New System.IO.FileNotFoundException("Word could not find the file.", file)
            End If
            Dim document As New Document(_application, System.IO.Path.GetFullPath(file))
            _items.Add(document)
            _application.OnDocumentOpen(document)
            Return document
        End Function

        ''' <summary>The last document opened and still open.</summary>
        Friend ReadOnly Property Active As Document
            Get
                Return _items.LastOrDefault()
            End Get
        End Property

        Friend Sub Remove(document As Document)
            _items.Remove(document)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' One open document file with its window.
    ''' </summary>
    Public Class Document
        Private ReadOnly _application As Application
        Private _fullName As String

        Friend Sub New(application As Application, fullName As String)
            _application = application
            _fullName = fullName
            ActiveWindow = New Window(Me)
        End Sub

        Public ReadOnly Property FullName As String
            Get
                Return _fullName
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
        Public Property Final As Boolean
        Public ReadOnly Property Subdocuments As New Subdocuments()

        Public ReadOnly Property HasVBProject As Boolean
            Get
                Return Core.DocumentFile.HasPart(_fullName, "word/vbaProject.bin")
            End Get
        End Property

        ''' <summary>
        ''' Refused, as by Word while access to the VBA project object model is not trusted.
        ''' </summary>
        Public ReadOnly Property VBProject As Microsoft.Vbe.Interop.VBProject
            Get
                Throw Core.DocumentFile.VBProjectNotTrusted()
            End Get
        End Property

        ''' <summary>
        ''' Saves in place. The file already holds the learner's edits (they reach it from outside), so
        ''' it is left as it is on disk.
        ''' </summary>
        Public Sub Save()
        End Sub

        ''' <summary>
        ''' Writes the document under a new name, which it then carries. The bytes are copied as they
        ''' are: the stand-in converts no format.
        ''' </summary>
        Public Sub SaveAs2(Optional ByRef FileName As Object = Nothing, Optional ByRef FileFormat As Object = Nothing)
            _fullName = Core.DocumentFile.CopyAs(_fullName, CStr(FileName))
        End Sub

        ''' <summary>
        ''' Closes the document unless a DocumentBeforeClose handler cancels. A save first, which
        ''' SaveChanges may ask for, would leave the file as it is (see Save).
        ''' </summary>
        Public Sub Close(Optional ByRef SaveChanges As Object = Nothing, Optional ByRef OriginalFormat As Object = Nothing, Optional ByRef RouteDocument As Object = Nothing)
            If _application.OnDocumentBeforeClose(Me) Then
                Return
            End If
            _application.Documents.Remove(Me)
        End Sub
    End Class

    ''' <summary>
    ''' A document's window; its caption is the file name. It starts with one pane.
    ''' </summary>
    Public Class Window
        Private ReadOnly _document As Document

        Friend Sub New(document As Document)
            _document = document
            Panes = New Panes()
        End Sub

        Public ReadOnly Property Caption As String
            Get
                Return System.IO.Path.GetFileName(_document.FullName)
            End Get
        End Property

        Public ReadOnly Property Panes As Panes
        Public Property DisplayRulers As Boolean = True

        Public ReadOnly Property ActivePane As Pane
            Get
                Return Panes(1)
            End Get
        End Property

        ''' <summary>The view of the active pane.</summary>
        Public ReadOnly Property View As View
            Get
                Return ActivePane.View
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The panes of a window (1-based).
    ''' </summary>
    Public Class Panes
        Private ReadOnly _items As New List(Of Pane)

        Friend Sub New()
            _items.Add(New Pane())
        End Sub

        Default Public ReadOnly Property Item(Index As Integer) As Pane
            Get
                Return _items(Index - 1)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A pane of a window. A window here is never split (View.SplitSpecial stays 0), so its one pane is
    ''' never closed and Close does nothing.
    ''' </summary>
    Public Class Pane
        Friend Sub New()
        End Sub

        Public ReadOnly Property View As New View()

        Public Sub Close()
        End Sub
    End Class

    ''' <summary>
    ''' How a pane shows its document, Word's defaults until set. SplitSpecial (WdSpecialPane in Word)
    ''' and RevisionsBalloonSide (WdRevisionsBalloonMargin) are held as their numbers.
    ''' </summary>
    Public Class View
        Public Property SplitSpecial As Integer
        Public Property Type As WdViewType = WdViewType.wdPrintView
        Public Property SeekView As WdSeekView = WdSeekView.wdSeekMainDocument
        Public Property ReadingLayout As Boolean
        Public ReadOnly Property Zoom As New Zoom()
        Public Property RevisionsBalloonSide As Integer
        Public Property RevisionsBalloonShowConnectingLines As Boolean = True
        Public Property ShowComments As Boolean = True
        Public ReadOnly Property RevisionsFilter As New RevisionsFilter()
    End Class

    Public Class Zoom
        Public Property Percentage As Integer = 100
    End Class

    Public Class RevisionsFilter
        Public Property Markup As WdRevisionsMarkup = WdRevisionsMarkup.wdRevisionsMarkupAll
        Public Property View As WdRevisionsView = WdRevisionsView.wdRevisionsViewFinal
    End Class

    Public Class Subdocuments
        Public Property Expanded As Boolean
    End Class

    ''' <summary>
    ''' Word's options. The revision marks (WdMoveFromTextMark, WdMoveToTextMark, WdRevisedPropertiesMark
    ''' in Word) are held as their numbers.
    ''' </summary>
    Public Class Options
        Public Property MoveFromTextMark As Integer
        Public Property MoveToTextMark As Integer
        Public Property RevisedPropertiesMark As Integer
        Public Property RevisedPropertiesColor As WdColorIndex = WdColorIndex.wdByAuthor
    End Class

    ''' <summary>
    ''' The loaded templates: none (see Application.Templates).
    ''' </summary>
    Public Class Templates
        Implements IEnumerable

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Empty(Of Template)().GetEnumerator()
        End Function
    End Class

    Public Interface Template
        ReadOnly Property Name As String
        Sub Save()
    End Interface

End Namespace
