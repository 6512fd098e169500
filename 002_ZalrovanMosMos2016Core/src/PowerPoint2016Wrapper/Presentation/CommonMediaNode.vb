' Wraps the common settings of a media timing node. Volume and mute are read from the element on
' each call. The timing node and target element are wrapped lazily and cached.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class CommonMediaNode
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.CommonMediaNode)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.CommonMediaNode)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Volume As Int32
            Get
                ' Int32 is a value type, so a missing volume reads as 0, which cannot be told
                ' apart from an explicit volume of 0.
                If Source.Volume Is Nothing Then
                    Return Nothing
                End If
                Return Source.Volume.Value
            End Get
        End Property

        Public ReadOnly Property Mute As Boolean
            Get
                ' A missing mute flag likewise reads as False.
                If Source.Mute Is Nothing Then
                    Return Nothing
                End If
                Return Source.Mute.Value
            End Get
        End Property

        Private _commonTimeNode As CommonTimeNode
        Public ReadOnly Property CommonTimeNode As CommonTimeNode
            Get
                ' Presence is rechecked on every read; the wrapper is built on the first read that
                ' finds a timing node and reused after that, and the target element below works
                ' the same way.
                If Source.CommonTimeNode Is Nothing Then
                    Return Nothing
                End If
                If _commonTimeNode Is Nothing Then
                    _commonTimeNode = New CommonTimeNode(Document, Source.CommonTimeNode)
                End If
                Return _commonTimeNode
            End Get
        End Property

        Private _targetElement As TargetElement
        Public ReadOnly Property TargetElement As TargetElement
            Get
                If Source.TargetElement Is Nothing Then
                    Return Nothing
                End If
                If _targetElement Is Nothing Then
                    _targetElement = New TargetElement(Document, Source.TargetElement)
                End If
                Return _targetElement
            End Get
        End Property

    End Class
End Namespace
