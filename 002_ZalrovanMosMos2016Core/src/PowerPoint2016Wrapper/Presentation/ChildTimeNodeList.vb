' Wraps the child list of an animation timing node. The object is itself a list of parallel time
' node wrappers, filled in the constructor from the parallel children. It also offers the first
' child of several other timing kinds (set, sequence, effect, motion and video, plus the
' next-condition list) through lazily built wrappers. Each of those getters checks the element on
' every read and returns Nothing when that child kind is missing, caching the wrapper built on the
' first read that finds one.
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ChildTimeNodeList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Presentation.ChildTimeNodeList, ParallelTimeNode)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.ChildTimeNodeList)
            MyBase.New(document, source)
            ' Children are added in document order, and children of other kinds are not added to
            ' the list but reached only through the typed properties below.
            For Each anim As DocumentFormat.OpenXml.Presentation.ParallelTimeNode In source.Elements(Of DocumentFormat.OpenXml.Presentation.ParallelTimeNode)
                Me.Add(New ParallelTimeNode(document, anim))
            Next
        End Sub

        Private _setBehavior As SetBehavior
        Public ReadOnly Property SetBehavior As SetBehavior
            Get
                ' Counting the matching children on each read means a child removed after
                ' construction makes this return Nothing, even if a wrapper was cached earlier.
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.SetBehavior).Count = 0 Then
                    Return Nothing
                End If
                If _setBehavior Is Nothing Then
                    ' Only the first set behaviour is wrapped, so with several set children the
                    ' rest are not exposed here.
                    _setBehavior = New SetBehavior(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.SetBehavior).FirstOrDefault)
                End If
                Return _setBehavior
            End Get
        End Property

        Private _sequenceTimeNode As SequenceTimeNode
        Public ReadOnly Property SequenceTimeNode As SequenceTimeNode
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.SequenceTimeNode).Count = 0 Then
                    Return Nothing
                End If
                If _sequenceTimeNode Is Nothing Then
                    _sequenceTimeNode = New SequenceTimeNode(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.SequenceTimeNode).FirstOrDefault)
                End If
                Return _sequenceTimeNode
            End Get
        End Property

        Private _animateEffect As AnimateEffect
        Public ReadOnly Property AnimateEffect As AnimateEffect
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.AnimateEffect).Count = 0 Then
                    Return Nothing
                End If
                If _animateEffect Is Nothing Then
                    _animateEffect = New AnimateEffect(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.AnimateEffect).FirstOrDefault)
                End If
                Return _animateEffect
            End Get
        End Property

        Private _animateMotion As AnimateMotion
        Public ReadOnly Property AnimateMotion As AnimateMotion
            Get
                ' Uses a first-child lookup instead of counting, which gives the same presence
                ' test but stops at the first match.
                If Source.GetFirstChild(Of DocumentFormat.OpenXml.Presentation.AnimateMotion)() Is Nothing Then
                    Return Nothing
                End If
                If _animateMotion Is Nothing Then
                    _animateMotion = New AnimateMotion(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Presentation.AnimateMotion)())
                End If
                Return _animateMotion
            End Get
        End Property

        Private _video As Video
        Public ReadOnly Property Video As Video
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.Video).Count = 0 Then
                    Return Nothing
                End If

                If _video Is Nothing Then
                    _video = New Video(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.Video).FirstOrDefault)
                End If
                Return _video
            End Get
        End Property

        Private _parallelTimeNodeList As IEnumerable(Of ParallelTimeNode)
        Public ReadOnly Property ParallelTimeNodeList As IEnumerable(Of ParallelTimeNode)
            Get
                ' These wrappers are new objects created on the first read, separate from the list
                ' items added in the constructor, so each parallel child ends up with two distinct
                ' wrapper instances.
                If _parallelTimeNodeList IsNot Nothing Then
                    Return _parallelTimeNodeList
                End If

                If _parallelTimeNodeList Is Nothing Then
                    ' The list is built once; parallel children added to or removed from the
                    ' element afterwards are not reflected.
                    _parallelTimeNodeList = Source.Elements(Of DocumentFormat.OpenXml.Presentation.ParallelTimeNode).ToList.ConvertAll(Function(anim As DocumentFormat.OpenXml.Presentation.ParallelTimeNode) New ParallelTimeNode(Document, anim))
                End If
                Return _parallelTimeNodeList
            End Get
        End Property

        Private _nextConditionList As NextConditionList
        Public ReadOnly Property NextConditionList As NextConditionList
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.NextConditionList).Count = 0 Then
                    Return Nothing
                End If
                If _nextConditionList Is Nothing Then
                    _nextConditionList = New NextConditionList(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.NextConditionList)().FirstOrDefault)
                End If
                Return _nextConditionList
            End Get
        End Property
    End Class
End Namespace
