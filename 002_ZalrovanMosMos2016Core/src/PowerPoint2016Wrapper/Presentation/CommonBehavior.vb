' Wraps the common settings of an animation behaviour, exposing its timing node and its target
' element as lazily built, cached wrappers.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class CommonBehavior
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.CommonBehavior)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.CommonBehavior)
            MyBase.New(document, source)
        End Sub

        Private _commonTimeNode As CommonTimeNode
        Public ReadOnly Property CommonTimeNode As CommonTimeNode
            Get
                ' The element is checked on every read, so a missing timing node yields Nothing;
                ' the wrapper is created only on the first read that finds one and reused
                ' afterwards.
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
                ' The target element follows the same rule, independent of whether the timing node
                ' is present.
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
