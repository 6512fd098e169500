' Wraps a video-from-file element and copies its link attribute once, at construction.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class VideoFromFile
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.VideoFromFile)

        Private ReadOnly _link As String

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.VideoFromFile)
            MyBase.New(document, source)

            ' An absent link leaves _link as Nothing. The string is the attribute as stored;
            ' resolving it is left to callers.
            If source.Link IsNot Nothing Then
                _link = source.Link.Value
            End If
        End Sub

        Public ReadOnly Property Link As String
            Get
                Return _link
            End Get
        End Property
    End Class

End Namespace
