' Snapshots the attributes of one diagram connection element, which names a source and a
' destination by ID, into read-only fields when it is constructed. Each optional attribute is
' copied only when it is present. Absent string attributes read as Nothing, absent positions read
' as 0, and an absent type keeps its default. The properties return the copied values, so later
' changes to the underlying element are not seen through this wrapper.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class Connection
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.Connection)

    Private ReadOnly _destinationId As String
    ''' <summary>
    ''' Position fields are UInteger and stay 0 when the attribute is absent, so a missing position
    ''' reads the same as position 0.
    ''' </summary>
    Private ReadOnly _destinationPosition As UInteger
    Private ReadOnly _localName As String
    Private ReadOnly _modelId As String
    Private ReadOnly _parentTransitionId As String
    Private ReadOnly _siblingTransitionId As String
    Private ReadOnly _sourceId As String
    Private ReadOnly _sourcePosition As UInteger
    ''' <summary>
    ''' When the type attribute is absent, the type reads as ParentOf, the schema default.
    ''' </summary>
    Private ReadOnly _type As DocumentFormat.OpenXml.Drawing.Diagrams.ConnectionValues = DocumentFormat.OpenXml.Drawing.Diagrams.ConnectionValues.ParentOf

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.Connection)
        MyBase.New(document, source)
        If source.DestinationId IsNot Nothing Then
            _destinationId = source.DestinationId.Value
        End If
        If source.DestinationPosition IsNot Nothing Then
            _destinationPosition = source.DestinationPosition.Value
        End If
        ' LocalName is the XML element's own name from the Open XML SDK, not an attribute, so it
        ' needs no presence check.
        _localName = source.LocalName
        If source.ModelId IsNot Nothing Then
            _modelId = source.ModelId.Value
        End If
        If source.ParentTransitionId IsNot Nothing Then
            _parentTransitionId = source.ParentTransitionId.Value
        End If
        If source.SiblingTransitionId IsNot Nothing Then
            _siblingTransitionId = source.SiblingTransitionId.Value
        End If
        If source.SourceId IsNot Nothing Then
            _sourceId = source.SourceId.Value
        End If
        If source.SourcePosition IsNot Nothing Then
            _sourcePosition = source.SourcePosition.Value
        End If
        ' Only a present type attribute overrides the default; each step writes its own field, so
        ' the order of these copies does not matter.
        If source.Type IsNot Nothing Then
            _type = source.Type.Value
        End If
    End Sub

    Public ReadOnly Property DestinationId As String
        Get
            Return _destinationId
        End Get
    End Property

    Public ReadOnly Property DestinationPosition As UInteger
        Get
            Return _destinationPosition
        End Get
    End Property

    Public ReadOnly Property LocalName As String
        Get
            Return _localName
        End Get
    End Property

    ''' <summary>
    ''' Unlike Point.ModelId, this returns Nothing rather than an empty string when the attribute is
    ''' absent.
    ''' </summary>
    Public ReadOnly Property ModelId As String
        Get
            Return _modelId
        End Get
    End Property

    Public ReadOnly Property ParentTransitionId As String
        Get
            Return _parentTransitionId
        End Get
    End Property

    Public ReadOnly Property SiblingTransitionId As String
        Get
            Return _siblingTransitionId
        End Get
    End Property

    Public ReadOnly Property SourceId As String
        Get
            Return _sourceId
        End Get
    End Property

    Public ReadOnly Property SourcePosition As UInteger
        Get
            Return _sourcePosition
        End Get
    End Property

    Public ReadOnly Property Type As DocumentFormat.OpenXml.Drawing.Diagrams.ConnectionValues
        Get
            Return _type
        End Get
    End Property
End Class
End Namespace
