' Wraps a DrawingML bevel element and reads its height and preset live from the element,
' substituting defaults when either attribute is absent.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
Public Class Bevel
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Bevel)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Bevel)
        MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Height As Long
        Get
            ' Returning Nothing as a Long yields 0, so a bevel without a height attribute reports
            ' a height of 0.
            If Source.Height Is Nothing Then
                Return Nothing
            End If
            Return Source.Height.Value
        End Get
    End Property

    Public ReadOnly Property Preset As DocumentFormat.OpenXml.Drawing.BevelPresetValues
        Get
            ' An absent preset means the default circle bevel applies.
            If Source.Preset Is Nothing Then
                Return DocumentFormat.OpenXml.Drawing.BevelPresetValues.Circle
            End If
            Return Source.Preset.Value
        End Get
    End Property
End Class
End Namespace
