' Wraps a sequence time node, reading its common time node, next-condition list and the concurrent
' and next-action attributes once in the constructor. The properties only return those snapshots,
' so later changes to the underlying element are not seen.
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class SequenceTimeNode
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.SequenceTimeNode)

        Private ReadOnly _commonTimeNode As CommonTimeNode
        ''' <summary>
        ''' Default kept when the concurrent attribute is absent.
        ''' </summary>
        Private ReadOnly _concurrent As Boolean = False
        ''' <summary>
        ''' Stays None when the element has no next-action attribute.
        ''' </summary>
        Private ReadOnly _nextAction As NextActionValues = NextActionValues.None
        Private ReadOnly _nextConditionList As NextConditionList

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.SequenceTimeNode)
            MyBase.New(document, source)

            ' Child wrappers are built only for children that exist; otherwise the matching
            ' properties return Nothing.
            If source.CommonTimeNode IsNot Nothing Then
                _commonTimeNode = New CommonTimeNode(document, source.CommonTimeNode)
            End If

            If source.NextConditionList IsNot Nothing Then
                _nextConditionList = New NextConditionList(document, source.NextConditionList)
            End If

            ' The attribute value is copied into the field, e.g. concurrent="1" gives True for the
            ' lifetime of this wrapper.
            If source.Concurrent IsNot Nothing Then
                _concurrent = source.Concurrent.Value
            End If

            If source.NextAction IsNot Nothing Then
                _nextAction = source.NextAction.Value
            End If
        End Sub

        Public ReadOnly Property CommonTimeNode As CommonTimeNode
            Get
                Return _commonTimeNode
            End Get
        End Property

        Public ReadOnly Property Concurrent As Boolean
            Get
                Return _concurrent
            End Get
        End Property

        Public ReadOnly Property NextAction As NextActionValues
            Get
                Return _nextAction
            End Get
        End Property

        Public ReadOnly Property NextConditionList As NextConditionList
            Get
                Return _nextConditionList
            End Get
        End Property
    End Class
End Namespace
