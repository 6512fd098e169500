' Wraps a tint color modifier and copies its value once, at construction.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class Tint
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Tint)

        ReadOnly _value As Integer

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Tint)
            MyBase.New(document, source)

            ' An absent Val leaves _value at 0. Because the value is copied here, later changes to
            ' the source are not seen.
            If source.Val IsNot Nothing Then
                _value = source.Val.Value
            End If
        End Sub

        Public ReadOnly Property Value As Integer
            Get
                Return _value
            End Get
        End Property
    End Class

End Namespace
