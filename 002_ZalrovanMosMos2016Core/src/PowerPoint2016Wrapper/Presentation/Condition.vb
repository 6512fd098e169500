' Wraps a timing condition, copying its delay, trigger event and optional target time node in the
' constructor and returning them through read-only properties.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class Condition
        Inherits Wrapper(Of P.Condition)

        Private ReadOnly _delay As String
        Private ReadOnly _event As P.TriggerEventValues
        Private ReadOnly _timeNode As TimeNode

        Public Sub New(document As PresentationDocument, source As P.Condition)
            MyBase.New(document, source)

            ' The time node wrapper is created only when the condition points at one; otherwise
            ' TimeNode returns Nothing.
            If source.TimeNode IsNot Nothing Then
                _timeNode = New TimeNode(document, source.TimeNode)
            End If

            ' Delay keeps the attribute's text unparsed and is Nothing when absent, while Event
            ' falls back to the enum default.
            If source.Delay IsNot Nothing Then
                _delay = source.Delay.Value
            End If

            If source.Event IsNot Nothing Then
                _event = source.Event.Value
            End If
        End Sub

        Public ReadOnly Property Delay As String
            Get
                Return _delay
            End Get
        End Property

        Public ReadOnly Property [Event] As P.TriggerEventValues
            Get
                Return _event
            End Get
        End Property

        Public ReadOnly Property TimeNode As TimeNode
            Get
                Return _timeNode
            End Get
        End Property
    End Class
End Namespace
