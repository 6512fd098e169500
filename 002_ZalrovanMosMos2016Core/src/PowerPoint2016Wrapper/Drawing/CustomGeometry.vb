' Wraps a custom geometry element, giving lazy, cached access to its path list and its rectangle
' child.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class CustomGeometry
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.CustomGeometry)
        ''' <summary>
        ''' Both caches fill on the first successful access and are reused afterwards. They are
        ''' never cleared.
        ''' </summary>
        Private _pathList As PathList
        Private _rectangle As Rectangle
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.CustomGeometry)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property PathList As PathList
            Get
                ' Absence is checked on every call, so a missing path list returns Nothing and
                ' nothing is cached.
                If Source.PathList Is Nothing Then
                    Return Nothing
                End If
                If _pathList Is Nothing Then
                    _pathList = New PathList(Document, Source.PathList)
                End If
                Return _pathList
            End Get
        End Property
        Public ReadOnly Property Rectangle As Rectangle
            Get
                If Source.Rectangle Is Nothing Then
                    Return Nothing
                End If
                If _rectangle Is Nothing Then
                    _rectangle = New Rectangle(Document, Source.Rectangle)
                End If
                Return _rectangle
            End Get
        End Property
    End Class
End Namespace
