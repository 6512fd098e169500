' Wraps a chart's 3-D view element and exposes its X rotation, Y rotation and right-angle-axes
' children as wrappers that are built on first request.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Charts
Public Class View3D
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.View3D)

    ''' <summary>
    ''' These caches stay Nothing until the matching property is read; they are not ReadOnly because
    ''' the getters fill them.
    ''' </summary>
    Private _rotateX As RotateX
    Private _rotateY As RotateY
    Private _rightAngleAxes As RightAngleAxes

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.View3D)
        MyBase.New(document, source)
    End Sub

    Public ReadOnly Property RotateX As RotateX
        Get
            ' Absence is checked on every read, so a missing child yields Nothing without filling
            ' the cache.
            If Source.RotateX Is Nothing Then
                Return Nothing
            End If
            ' Once built, the same wrapper is returned on later reads, so it keeps wrapping the
            ' child element it first saw.
            If _rotateX Is Nothing Then
                _rotateX = New RotateX(Document, Source.RotateX)
            End If
            Return _rotateX
        End Get
    End Property

    Public ReadOnly Property RotateY As RotateY
        Get
            If Source.RotateY Is Nothing Then
                Return Nothing
            End If
            If _rotateY Is Nothing Then
                _rotateY = New RotateY(Document, Source.RotateY)
            End If
            Return _rotateY
        End Get
    End Property

    Public ReadOnly Property RightAngleAxes As RightAngleAxes
        Get
            If Source.RightAngleAxes Is Nothing Then
                Return Nothing
            End If
            If _rightAngleAxes Is Nothing Then
                _rightAngleAxes = New RightAngleAxes(Document, Source.RightAngleAxes)
            End If
            Return _rightAngleAxes
        End Get
    End Property
End Class
End Namespace
