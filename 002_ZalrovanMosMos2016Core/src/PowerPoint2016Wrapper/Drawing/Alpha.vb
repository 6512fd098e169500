' Wraps a DrawingML alpha element and reads its value live from the element on each access.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
Public Class Alpha
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Alpha)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Alpha)
        MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Value As Integer
        Get
            ' Returning Nothing as an Integer yields 0, so an absent value reads as 0.
            If Source.Val Is Nothing Then
                Return Nothing
            End If
            Return Source.Val.Value
        End Get
    End Property
End Class
End Namespace
