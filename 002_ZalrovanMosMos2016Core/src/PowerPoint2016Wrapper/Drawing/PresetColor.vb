' Wraps a DrawingML preset color element. The constructor copies its value and its first alpha
' child into read-only fields, so later edits to the source element are not reflected in this
' wrapper.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class PresetColor
        Inherits Wrapper(Of OpenXmlDrawing.PresetColor)

        Private ReadOnly _alpha As Alpha

        Private ReadOnly _value As OpenXmlDrawing.PresetColorValues

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.PresetColor)
            MyBase.New(document, source)

            ' Stays at the type's default when the val attribute is absent, so a missing value and
            ' a value equal to that default read the same.
            _value = Nothing
            If source.Val IsNot Nothing Then
                _value = source.Val.Value
            End If

            ' Only the first alpha child is wrapped, and Alpha returns Nothing when there is none.
            If Source.Elements(Of OpenXmlDrawing.Alpha).Count <> 0 Then
                _alpha = New Alpha(document, Source.Elements(Of OpenXmlDrawing.Alpha).FirstOrDefault())
            End If
        End Sub

#Region "Properties"
        Public ReadOnly Property Alpha As Alpha
            Get
                Return _alpha
            End Get
        End Property

        Public ReadOnly Property Value As OpenXmlDrawing.PresetColorValues
            Get
                Return _value
            End Get
        End Property
#End Region

    End Class
End Namespace
