' Wraps one extension entry of a comment and exposes the Office 2013 threading information it may
' hold, wrapped lazily and cached.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class CommentExtension
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.CommentExtension)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.CommentExtension)
            MyBase.New(document, source)
        End Sub

        Private _threadingInfo As P15.ThreadingInfo
        Public ReadOnly Property ThreadingInfo As P15.ThreadingInfo
            Get
                ' Presence is tested by counting threading-info children on each read, then the
                ' first one is wrapped; a missing child returns Nothing without touching the
                ' cache.
                If Source.Elements(Of DocumentFormat.OpenXml.Office2013.PowerPoint.ThreadingInfo).Count = 0 Then
                    Return Nothing
                End If
                If _threadingInfo Is Nothing Then
                    _threadingInfo = New P15.ThreadingInfo(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Office2013.PowerPoint.ThreadingInfo))
                End If
                Return _threadingInfo
            End Get
        End Property
    End Class
End Namespace
