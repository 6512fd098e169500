Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' Wraps a tile rectangle. Each edge reads zero when its attribute is absent, so a missing edge
    ''' and an explicit zero look the same.
    ''' </summary>
    Public Class TileRectangle
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TileRectangle)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TileRectangle)
            ' Hands the document and the Open XML element to the base wrapper, whose Source
            ' property the edge getters below read.
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Source.Left is a nullable attribute wrapper, so it is checked for Nothing before its
        ''' Value is read.
        ''' </summary>
        Public ReadOnly Property Left As Integer
            Get
                If Source.Left Is Nothing Then
                    Return 0
                End If

                Return Source.Left.Value
            End Get
        End Property

        ''' <summary>
        ''' Like Left, the stored value is returned unchanged, negative values included.
        ''' </summary>
        Public ReadOnly Property Top As Integer
            Get
                If Source.Top Is Nothing Then
                    Return 0
                End If

                Return Source.Top.Value
            End Get
        End Property

        Public ReadOnly Property Bottom As Integer
            Get
                If Source.Bottom Is Nothing Then
                    Return 0
                End If

                Return Source.Bottom.Value
            End Get
        End Property

        ''' <summary>
        ''' Each edge is read independently, so nothing here keeps Left and Right, or Top and
        ''' Bottom, in any range relative to each other.
        ''' </summary>
        Public ReadOnly Property Right As Integer
            Get
                If Source.Right Is Nothing Then
                    Return 0
                End If

                Return Source.Right.Value
            End Get
        End Property
    End Class

End Namespace
