' Stand-in for the browser engine behind Mono's WinForms WebBrowser (what Mono.WebBrowser.IWebBrowser asks of
' one; reached through the proxy in WebBrowser.vb). A page file or about:blank is parsed by HtmlAgilityPack
' into a DOM and the load events are raised, so WinForms' Document and DocumentCompleted work. Nothing is
' drawn, no script runs and nothing is fetched from the network; members the core never reaches return
' defaults; calls that would do nothing and return nothing (the events never raised, focus, resizing,
' ExecuteScript) are left out, and the proxy answers them by doing nothing. So is Render, which WinForms
' calls only to show a DocumentStream, which the core never sets.
Namespace Mono.WebKit

    ''' <summary>
    ''' The engine of one WinForms WebBrowser control. Its public members carry the names and signatures of
    ''' IWebBrowser's, which the proxy calls by name.
    ''' </summary>
    Public Class Engine
        Implements INavigation

        ''' <summary>
        ''' The control's thread: loads are posted to it, so Navigate returns before the page is loaded, as in
        ''' a real browser.
        ''' </summary>
        Private _context As System.Threading.SynchronizationContext
        Private _document As Mono.WebKit.Document
        Private _url As String = "about:blank"
        Private _isShutDown As Boolean

#Region "Engine"

        ''' <summary>
        ''' Called by the control once its window exists (on its thread).
        ''' </summary>
        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            _context = System.Threading.SynchronizationContext.Current
            _Initialized = True
            Return True
        End Function

        Public Sub Shutdown()
            _isShutDown = True
        End Sub

        Public ReadOnly Property Initialized As Boolean

        Public ReadOnly Property Document As IDocument
            Get
                Return _document
            End Get
        End Property

        Public ReadOnly Property Window As IWindow
            Get
                Return _document?.Window
            End Get
        End Property

        Public ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property

#End Region

#Region "Navigation"

        Public Sub Go(url As String) Implements INavigation.Go
            _url = url
            BeginLoad(url)
        End Sub

        Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub

        Public Sub Reload() Implements INavigation.Reload
            BeginLoad(_url)
        End Sub

        Public Sub Reload(reloadOption As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub

        Public Sub Home() Implements INavigation.Home
            Go("about:blank")
        End Sub

#End Region

#Region "Loading"

        Private Sub BeginLoad(url As String)
            If _context Is Nothing Then
                LoadPage(url)
            Else
                _context.Post(Sub(state) LoadPage(url), Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Loads the page at url (a file; anything else is an empty page) and raises
        ''' LoadStarted, LoadCommited, ProgressChanged, the window's Load, the document's LoadStopped and
        ''' LoadFinished (which WinForms turns into Navigating, Navigated and DocumentCompleted).
        ''' </summary>
        Private Sub LoadPage(url As String)
            If _isShutDown Then Return
            Dim location As New Uri(url)
            Dim address As String = location.AbsoluteUri
            Dim started As New LoadStartedEventArgs(address, String.Empty)
            RaiseEvent LoadStarted(Me, started)
            If started.Cancel Then Return

            Dim charset As String = "utf-8"
            Dim html As String = String.Empty
            If location.IsFile AndAlso IO.File.Exists(location.LocalPath) Then
                Using reader As New IO.StreamReader(location.LocalPath, System.Text.Encoding.UTF8, True)
                    html = reader.ReadToEnd()
                    charset = reader.CurrentEncoding.WebName
                End Using
            End If
            If _document IsNot Nothing Then DirectCast(_document.Window, Mono.WebKit.Window).RaiseUnload()
            _document = Mono.WebKit.Document.Parse(html, address, charset)

            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(address))
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(1, 1))
            DirectCast(_document.Window, Mono.WebKit.Window).RaiseLoad()
            _document.RaiseLoadStopped()
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(address))
        End Sub

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event ProgressChanged As ProgressChangedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

#End Region

#Region "Not reached by the core (nothing drawn, no input, no script, no history)"

        Public Property Offline As Boolean

        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function

        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function

        Public Sub Go(index As Integer) Implements INavigation.Go
        End Sub

        Public Sub Go(index As Integer, relative As Boolean) Implements INavigation.Go
        End Sub

        Public Sub [Stop]() Implements INavigation.Stop
        End Sub

        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount

#End Region

    End Class

End Namespace
