' Stand-in for Microsoft PowerPoint 2016's interop types (Microsoft.Office.Interop.PowerPoint): the members
' PowerPoint16Manager calls. It opens no window and renders nothing: it keeps the presentations it was
' given and every setting made through it; the files themselves are changed from outside.
Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpAlertLevel
        ppAlertsNone = 1
        ppAlertsAll = 2
    End Enum

    Public Enum PpWindowState
        ppWindowNormal = 1
        ppWindowMinimized = 2
        ppWindowMaximized = 3
    End Enum

    Public Enum PpSaveAsFileType
        ppSaveAsDefault = 11
        ppSaveAsOpenXMLPresentationMacroEnabled = 25
    End Enum

    Public Enum PpPrintRangeType
        ppPrintAll = 1
        ppPrintSlideRange = 4
    End Enum

    Public Enum PpPrintColorType
        ppPrintColor = 1
        ppPrintBlackAndWhite = 2
        ppPrintPureBlackAndWhite = 3
    End Enum

    Public Enum PpPrintOutputType
        ppPrintOutputSlides = 1
        ppPrintOutputTwoSlideHandouts = 2
        ppPrintOutputThreeSlideHandouts = 3
        ppPrintOutputSixSlideHandouts = 4
        ppPrintOutputNotesPages = 5
        ppPrintOutputOutline = 6
        ppPrintOutputBuildSlides = 7
        ppPrintOutputFourSlideHandouts = 8
        ppPrintOutputNineSlideHandouts = 9
        ppPrintOutputOneSlideHandouts = 10
    End Enum

    Public Enum PpPrintHandoutOrder
        ppPrintHandoutVerticalFirst = 1
        ppPrintHandoutHorizontalFirst = 2
    End Enum

    Public Enum PpParagraphAlignment
        ppAlignmentMixed = -2
        ppAlignLeft = 1
        ppAlignCenter = 2
        ppAlignRight = 3
        ppAlignJustify = 4
        ppAlignDistribute = 5
        ppAlignThaiDistribute = 6
        ppAlignJustifyLow = 7
    End Enum

    Public Delegate Sub EApplication_PresentationBeforeCloseEventHandler(Pres As Presentation, ByRef Cancel As Boolean)
    Public Delegate Sub EApplication_SlideShowBeginEventHandler(Wn As SlideShowWindow)
    Public Delegate Sub EApplication_SlideShowEndEventHandler(Pres As Presentation)

    ''' <summary>
    ''' PowerPoint's application interface.
    ''' </summary>
    Public Interface _Application
        ReadOnly Property Presentations As Presentations
        Property Top As Single
        Property Left As Single
        Property Width As Single
        Property Height As Single
        Property WindowState As PpWindowState
        Property Visible As Core.MsoTriState
        Sub Activate()
        ReadOnly Property SlideShowWindows As SlideShowWindows
        ReadOnly Property ActivePresentation As Presentation
        Property DisplayGridLines As Core.MsoTriState
        Property DisplayAlerts As PpAlertLevel
        Property Caption As String
        ReadOnly Property ActiveWindow As DocumentWindow
        Sub Quit()
    End Interface

    ''' <summary>
    ''' PowerPoint itself, as CreateObject("PowerPoint.Application.16") makes it. It starts hidden, like
    ''' PowerPoint started for automation.
    ''' </summary>
    <System.Runtime.InteropServices.ProgId("PowerPoint.Application.16")>
    Public Class Application
        Implements _Application

        ''' <summary>PowerPoint's "Invalid request" error, raised when no presentation is open.</summary>
        Friend Const InvalidRequest As Integer = &H80048240

        Public Event PresentationBeforeClose As EApplication_PresentationBeforeCloseEventHandler
        ''' <summary>Raised by a slide show; the stand-in runs none (see SlideShowWindows).</summary>
        Public Event SlideShowBegin As EApplication_SlideShowBeginEventHandler
        Public Event SlideShowEnd As EApplication_SlideShowEndEventHandler

        Private ReadOnly _slideShowWindows As New SlideShowWindows()

        Public Sub New()
            Presentations = New Presentations(Me)
        End Sub

        Public ReadOnly Property Presentations As Presentations Implements _Application.Presentations

        Public Property Top As Single Implements _Application.Top
        Public Property Left As Single Implements _Application.Left
        Public Property Width As Single Implements _Application.Width
        Public Property Height As Single Implements _Application.Height
        Public Property WindowState As PpWindowState = PpWindowState.ppWindowNormal Implements _Application.WindowState
        Public Property Visible As Core.MsoTriState = Core.MsoTriState.msoFalse Implements _Application.Visible
        Public Property DisplayGridLines As Core.MsoTriState = Core.MsoTriState.msoFalse Implements _Application.DisplayGridLines
        Public Property DisplayAlerts As PpAlertLevel = PpAlertLevel.ppAlertsAll Implements _Application.DisplayAlerts
        Public Property Caption As String = "PowerPoint" Implements _Application.Caption

        ''' <summary>
        ''' Brings the window forward; a minimized window is restored.
        ''' </summary>
        Public Sub Activate() Implements _Application.Activate
            If WindowState = PpWindowState.ppWindowMinimized Then
                WindowState = PpWindowState.ppWindowNormal
            End If
        End Sub

        ''' <summary>
        ''' The running slide shows. Nothing in the stand-in starts one, so it holds none.
        ''' </summary>
        Public ReadOnly Property SlideShowWindows As SlideShowWindows Implements _Application.SlideShowWindows
            Get
                Return _slideShowWindows
            End Get
        End Property

        ''' <summary>
        ''' The presentation in the active window: the last one opened with a window and still open.
        ''' </summary>
        Public ReadOnly Property ActivePresentation As Presentation Implements _Application.ActivePresentation
            Get
                Dim active = Presentations.Active
                If active Is Nothing Then
                    Throw New System.Runtime.InteropServices.COMException("Application.ActivePresentation : Invalid request.  There is no active presentation.", InvalidRequest)
                End If
                Return active
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As DocumentWindow Implements _Application.ActiveWindow
            Get
                Return New DocumentWindow(ActivePresentation)
            End Get
        End Property

        ''' <summary>
        ''' Closes every presentation (each raises PresentationBeforeClose); the application stays when
        ''' a handler cancels a close, as PowerPoint does.
        ''' </summary>
        Public Sub Quit() Implements _Application.Quit
            For Each presentation As Presentation In Presentations.Cast(Of Presentation)().ToList()
                presentation.Close()
            Next
            If Not Presentations.Cast(Of Presentation)().Any() Then
                Visible = Core.MsoTriState.msoFalse
            End If
        End Sub

        ''' <summary>
        ''' Raises PresentationBeforeClose and returns whether a handler cancelled the close.
        ''' </summary>
        Friend Function OnPresentationBeforeClose(presentation As Presentation) As Boolean
            Dim cancel As Boolean = False
            RaiseEvent PresentationBeforeClose(presentation, cancel)
            Return cancel
        End Function
    End Class

    ''' <summary>
    ''' The open presentations.
    ''' </summary>
    Public Class Presentations
        Implements IEnumerable

        Private ReadOnly _application As Application
        Private ReadOnly _items As New List(Of Presentation)

        Friend Sub New(application As Application)
            _application = application
        End Sub

        ''' <summary>
        ''' Opens a presentation file: it is recorded and returned. ReadOnly and Untitled change nothing
        ''' here, as the stand-in never writes the opened file itself; WithWindow decides whether it can
        ''' become the active presentation.
        ''' </summary>
        Public Function Open(FileName As String, Optional [ReadOnly] As Core.MsoTriState = Core.MsoTriState.msoFalse, Optional Untitled As Core.MsoTriState = Core.MsoTriState.msoFalse, Optional WithWindow As Core.MsoTriState = Core.MsoTriState.msoTrue) As Presentation
            If Not System.IO.File.Exists(FileName) Then
                Throw New System.IO.FileNotFoundException("PowerPoint could not open the file.", FileName)
            End If
            Dim presentation As New Presentation(_application, System.IO.Path.GetFullPath(FileName), WithWindow <> Core.MsoTriState.msoFalse)
            _items.Add(presentation)
            Return presentation
        End Function

        Friend ReadOnly Property Active As Presentation
            Get
                Return _items.LastOrDefault(Function(p) p.HasWindow)
            End Get
        End Property

        Friend Sub Remove(presentation As Presentation)
            _items.Remove(presentation)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' One open presentation file. Its view and print settings start as PowerPoint's defaults and keep
    ''' whatever is set.
    ''' </summary>
    Public Class Presentation
        Private ReadOnly _application As Application
        Private _fullName As String
        Friend ReadOnly HasWindow As Boolean

        Friend Sub New(application As Application, fullName As String, hasWindow As Boolean)
            _application = application
            _fullName = fullName
            Me.HasWindow = hasWindow
        End Sub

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

        Public Property Saved As Core.MsoTriState = Core.MsoTriState.msoTrue
        Public Property DisplayComments As Core.MsoTriState = Core.MsoTriState.msoTrue
        ''' <summary>Grid spacing in points (PowerPoint's default is 1/12 inch).</summary>
        Public Property GridDistance As Single = 6.0F
        Public Property Final As Boolean
        Public ReadOnly Property PrintOptions As New PrintOptions()

        ''' <summary>
        ''' True when the file holds a VBA project part.
        ''' </summary>
        Public ReadOnly Property HasVBProject As Boolean
            Get
                Return Core.DocumentFile.HasPart(_fullName, "ppt/vbaProject.bin")
            End Get
        End Property

        ''' <summary>
        ''' Refused, as by PowerPoint while access to the VBA project object model is not trusted.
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
        ''' Writes the presentation under a new name, which it then carries. The bytes are copied as they
        ''' are: the stand-in converts no format.
        ''' </summary>
        Public Sub SaveAs(FileName As String, Optional FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsDefault, Optional EmbedTrueTypeFonts As Core.MsoTriState = Core.MsoTriState.msoTriStateMixed)
            _fullName = Core.DocumentFile.CopyAs(_fullName, FileName)
        End Sub

        ''' <summary>
        ''' Closes the presentation unless a PresentationBeforeClose handler cancels.
        ''' </summary>
        Public Sub Close()
            If _application.OnPresentationBeforeClose(Me) Then
                Return
            End If
            _application.Presentations.Remove(Me)
        End Sub
    End Class

    ''' <summary>
    ''' The window of a presentation; its caption is the file name.
    ''' </summary>
    Public Class DocumentWindow
        Private ReadOnly _presentation As Presentation

        Friend Sub New(presentation As Presentation)
            _presentation = presentation
        End Sub

        Public ReadOnly Property Caption As String
            Get
                Return System.IO.Path.GetFileName(_presentation.FullName)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A presentation's print settings, PowerPoint's defaults until set.
    ''' </summary>
    Public Class PrintOptions
        ''' <summary>The machine's default printer until set.</summary>
        Public Property ActivePrinter As String = New System.Drawing.Printing.PrinterSettings().PrinterName
        Public Property Collate As Core.MsoTriState = Core.MsoTriState.msoTrue
        Public Property FitToPage As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public Property FrameSlides As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public Property HandoutOrder As PpPrintHandoutOrder = PpPrintHandoutOrder.ppPrintHandoutVerticalFirst
        Public Property HighQuality As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public Property NumberOfCopies As Integer = 1
        Public Property OutputType As PpPrintOutputType = PpPrintOutputType.ppPrintOutputSlides
        Public Property PrintColorType As PpPrintColorType = PpPrintColorType.ppPrintColor
        Public Property PrintComments As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public Property PrintFontsAsGraphics As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public Property PrintHiddenSlides As Core.MsoTriState = Core.MsoTriState.msoFalse
        Public Property PrintInBackground As Core.MsoTriState = Core.MsoTriState.msoTrue
        ''' <summary>0 until a section is chosen.</summary>
        Public Property SectionIndex As Integer
        Public Property SlideShowName As String = String.Empty
        Public Property RangeType As PpPrintRangeType = PpPrintRangeType.ppPrintAll
        Public ReadOnly Property Ranges As New PrintRanges()
    End Class

    ''' <summary>
    ''' The slide ranges to print.
    ''' </summary>
    Public Class PrintRanges
        Implements IEnumerable

        Private ReadOnly _items As New List(Of PrintRange)

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Function Add(Start As Integer, [End] As Integer) As PrintRange
            Dim range As New PrintRange(Start, [End])
            _items.Add(range)
            Return range
        End Function

        Public Sub ClearAll()
            _items.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class PrintRange
        Friend Sub New(start As Integer, [end] As Integer)
            Me.Start = start
            Me.End = [end]
        End Sub

        Public ReadOnly Property Start As Integer
        Public ReadOnly Property [End] As Integer
    End Class

    ''' <summary>
    ''' A running slide show's window.
    ''' </summary>
    Public Interface SlideShowWindow
        Sub Activate()
    End Interface

    ''' <summary>
    ''' The running slide shows (1-based): none, as nothing in the stand-in starts one.
    ''' </summary>
    Public Class SlideShowWindows
        Public ReadOnly Property Count As Integer
            Get
                Return 0
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As SlideShowWindow
            Get
                Throw New ArgumentOutOfRangeException(NameOf(index))
            End Get
        End Property
    End Class

End Namespace
