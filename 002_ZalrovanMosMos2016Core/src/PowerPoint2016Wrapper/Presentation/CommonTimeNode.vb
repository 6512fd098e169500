' Copies the attributes of an animation timing node into read-only fields during construction and
' exposes its child lists as wrappers. The attributes and the child time-node list are read once
' in the constructor. The start conditions and the animate list are built on first access and then
' cached. A missing attribute leaves its field at the type's default value, so the properties
' cannot tell an absent attribute from one explicitly set to that default.
Imports System.Linq

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class CommonTimeNode
        Inherits Wrapper(Of P.CommonTimeNode)

        ''' <summary>
        ''' Stays Nothing when the node has no child time-node list.
        ''' </summary>
        Private ReadOnly _childTimeNodeList As ChildTimeNodeList

        ''' <summary>
        ''' Holds the raw duration text exactly as stored in the attribute; it is Nothing when
        ''' absent and is never parsed here.
        ''' </summary>
        Private ReadOnly _duration As String

        ''' <summary>
        ''' Left at the enum's default value when the node type attribute is absent.
        ''' </summary>
        Private ReadOnly _nodeType As P.TimeNodeValues


        ''' <summary>
        ''' Like the node type, the fill, preset class and restart fields keep the enum default when
        ''' their attribute is missing.
        ''' </summary>
        Private ReadOnly _fill As P.TimeNodeFillValues


        ''' <summary>
        ''' Reads 0 when the preset id is absent, so an absent id and an explicit 0 look the same.
        ''' </summary>
        Private ReadOnly _presetId As Integer = 0

        Private ReadOnly _presetClass As P.TimeNodePresetClassValues

        ''' <summary>
        ''' The preset subtype follows the same rule: 0 when absent.
        ''' </summary>
        Private ReadOnly _presetSubtype As Integer = 0

        Private ReadOnly _restart As P.TimeNodeRestartValues

        ''' <summary>
        ''' Acceleration and deceleration keep the stored integer unchanged, or 0 when the attribute
        ''' is absent.
        ''' </summary>
        Private ReadOnly _acceleration As Integer = 0

        Private ReadOnly _deceleration As Integer = 0

        ''' <summary>
        ''' False when the display attribute is absent.
        ''' </summary>
        Private ReadOnly _display As Boolean

        ''' <summary>
        ''' Declared as IEnumerable, but holds the List built by AnimateList.
        ''' </summary>
        Private _animateList As IEnumerable(Of Animate)

        ''' <summary>
        ''' Built on the first read of StartConditionList; stays Nothing while the node has no start
        ''' conditions.
        ''' </summary>
        Private _startConditionList As StartConditionList


        Public Sub New(document As PresentationDocument, source As P.CommonTimeNode)
            MyBase.New(document, source)

            ' The child list is wrapped eagerly, unlike the start conditions, which wait for first
            ' access.
            If (source.ChildTimeNodeList IsNot Nothing) Then
                _childTimeNodeList = New ChildTimeNodeList(document, source.ChildTimeNodeList)
            End If

            ' Each optional attribute below is copied only when present, because reading .Value
            ' through a missing attribute reference would throw.
            If (source.Duration IsNot Nothing) Then
                _duration = source.Duration.Value
            End If

            If (source.NodeType IsNot Nothing) Then
                _nodeType = source.NodeType.Value
            End If

            If (source.Fill IsNot Nothing) Then
                _fill = source.Fill.Value
            End If

            If (source.PresetId IsNot Nothing) Then
                _presetId = source.PresetId.Value
            End If

            If (source.PresetClass IsNot Nothing) Then
                _presetClass = source.PresetClass.Value
            End If

            If (source.PresetSubtype IsNot Nothing) Then
                _presetSubtype = source.PresetSubtype.Value
            End If

            If (source.Restart IsNot Nothing) Then
                _restart = source.Restart.Value
            End If

            If (source.Acceleration IsNot Nothing) Then
                _acceleration = source.Acceleration.Value
            End If

            If (source.Deceleration IsNot Nothing) Then
                _deceleration = source.Deceleration.Value
            End If

            If (source.Display IsNot Nothing) Then
                _display = source.Display.Value
            End If
        End Sub

        Public ReadOnly Property ChildTimeNodeList As ChildTimeNodeList
            Get
                Return _childTimeNodeList
            End Get
        End Property

        Public ReadOnly Property Duration As String
            Get
                Return _duration
            End Get
        End Property

        Public ReadOnly Property NodeType As P.TimeNodeValues
            Get
                Return _nodeType
            End Get
        End Property

        Public ReadOnly Property Fill As P.TimeNodeFillValues
            Get
                Return _fill
            End Get
        End Property

        Public ReadOnly Property PresetId As Integer
            Get
                Return _presetId
            End Get
        End Property

        Public ReadOnly Property PresetClass As P.TimeNodePresetClassValues
            Get
                Return _presetClass
            End Get
        End Property

        Public ReadOnly Property PresetSubtype As Integer
            Get
                Return _presetSubtype
            End Get
        End Property

        Public ReadOnly Property Restart As P.TimeNodeRestartValues
            Get
                Return _restart
            End Get
        End Property

        Public ReadOnly Property Acceleration As Integer
            Get
                Return _acceleration
            End Get
        End Property

        Public ReadOnly Property Deceleration As Integer
            Get
                Return _deceleration
            End Get
        End Property

        Public ReadOnly Property Display As Boolean
            Get
                Return _display
            End Get
        End Property

        Public ReadOnly Property StartConditionList As StartConditionList
            Get
                ' Checked on every read, so a missing start-condition list gives Nothing without
                ' caching anything.
                If Source.StartConditionList Is Nothing Then
                    Return Nothing
                End If

                ' The wrapper is created once, and the same instance is returned on every later
                ' read.
                If _startConditionList Is Nothing Then
                    _startConditionList = New StartConditionList(Document, Source.StartConditionList)
                End If

                Return _startConditionList
            End Get
        End Property

        ''' <summary>
        ''' Collects only P.Animate elements that are direct children of this node's child time-node list. ToList runs
        ''' once, so the result is cached even when it is empty. A node with no such children gives
        ''' an empty list, never Nothing.
        ''' </summary>
        Public ReadOnly Property AnimateList As IEnumerable(Of Animate)
            Get
                If _animateList IsNot Nothing Then
                    Return _animateList
                End If

                If _animateList Is Nothing Then
                    ' Each matching element becomes a new Animate that shares this node's
                    ' document.
                    _animateList =
                        (From anim In If(Source.ChildTimeNodeList Is Nothing, Enumerable.Empty(Of P.Animate)(), Source.ChildTimeNodeList.Elements(Of P.Animate)())
                         Select (New Animate(Document, anim))).ToList()
                End If

                Return _animateList
            End Get
        End Property
    End Class
End Namespace
