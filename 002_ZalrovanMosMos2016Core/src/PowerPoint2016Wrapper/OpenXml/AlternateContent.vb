' Wraps markup-compatibility alternate content, where a choice holds content for readers that
' understand it and a fallback holds content for the rest. The outer wrapper builds its choice and
' fallback wrappers eagerly in its constructor. Each of those in turn eagerly wraps a presentation
' transition found among its children. The choice also exposes a content part, which is wrapped
' lazily on first read and cached. Every lookup takes the first matching direct child, and a
' missing child leaves the property as Nothing.
Namespace PowerPoint2016Wrapper.OpenXml

    Public Class AlternateContent
        Inherits Wrapper(Of DocumentFormat.OpenXml.AlternateContent)

        Private ReadOnly _alternateContentChoice As AlternateContentChoice
        Private ReadOnly _alternateContentFallback As AlternateContentFallback

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.AlternateContent)
            MyBase.New(document, source)

            ' Only the first choice is wrapped, even though the markup may hold several. Either
            ' side reads as Nothing when its child is absent.
            If source.Elements(Of DocumentFormat.OpenXml.AlternateContentChoice)().Count <> 0 Then
                _alternateContentChoice = New AlternateContentChoice(document, source.Elements(Of DocumentFormat.OpenXml.AlternateContentChoice).FirstOrDefault)
            End If

            If source.Elements(Of DocumentFormat.OpenXml.AlternateContentFallback)().Count <> 0 Then
                _alternateContentFallback = New AlternateContentFallback(document, source.Elements(Of DocumentFormat.OpenXml.AlternateContentFallback).FirstOrDefault)
            End If
        End Sub

        Public ReadOnly Property Choice As AlternateContentChoice
            Get
                Return _alternateContentChoice
            End Get
        End Property

        Public ReadOnly Property Fallback As AlternateContentFallback
            Get
                Return _alternateContentFallback
            End Get
        End Property
    End Class

    Public Class AlternateContentChoice
        Inherits Wrapper(Of DocumentFormat.OpenXml.AlternateContentChoice)

        ''' <summary>
        ''' _transition is fixed at construction, while _contentPart is filled lazily, which is why
        ''' only the latter is not ReadOnly.
        ''' </summary>
        Private ReadOnly _transition As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Transition
        Private _contentPart As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ContentPart

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.AlternateContentChoice)
            MyBase.New(document, source)

            ' Elements looks only at direct children, so a transition nested deeper is not found.
            If source.Elements(Of DocumentFormat.OpenXml.Presentation.Transition)().Count <> 0 Then
                _transition = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Transition(document, source.Elements(Of DocumentFormat.OpenXml.Presentation.Transition).FirstOrDefault)
            End If
        End Sub

        Public ReadOnly Property Transition As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Transition
            Get
                Return _transition
            End Get
        End Property

        Public ReadOnly Property ContentPart As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ContentPart
            Get
                ' No content part child gives Nothing without caching. After the first hit, the
                ' same wrapper is reused.
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.ContentPart)().Count = 0 Then
                    Return Nothing
                End If

                If _contentPart Is Nothing Then
                    _contentPart = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.ContentPart(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.ContentPart).FirstOrDefault)
                End If

                Return _contentPart
            End Get
        End Property
    End Class

    Public Class AlternateContentFallback
        Inherits Wrapper(Of DocumentFormat.OpenXml.AlternateContentFallback)

        Private ReadOnly _transition As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Transition

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.AlternateContentFallback)
            MyBase.New(document, source)

            ' Same rule as the choice: the first direct transition child, or Nothing.
            If source.Elements(Of DocumentFormat.OpenXml.Presentation.Transition)().Count <> 0 Then
                _transition = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Transition(document, source.Elements(Of DocumentFormat.OpenXml.Presentation.Transition).FirstOrDefault)
            End If
        End Sub

        Public ReadOnly Property Transition As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Transition
            Get
                Return _transition
            End Get
        End Property
    End Class

End Namespace
