' Wraps a set behavior element and exposes its common behavior child through a wrapper created on
' first access.
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class SetBehavior
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.SetBehavior)

        Private _commonBehavior As CommonBehavior

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.SetBehavior)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property CommonBehavior As CommonBehavior
            Get
                ' Nothing when the child is missing; this check runs before the cache on every
                ' call, so a wrapper is reused only while the child still exists.
                If Source.CommonBehavior Is Nothing Then
                    Return Nothing
                End If

                If _commonBehavior Is Nothing Then
                    _commonBehavior = New CommonBehavior(Me.Document, Source.CommonBehavior)
                End If

                Return _commonBehavior
            End Get
        End Property

    End Class
End Namespace
