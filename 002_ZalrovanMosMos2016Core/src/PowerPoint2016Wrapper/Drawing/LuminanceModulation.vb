Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a luminance value that is modulated by the specified perceptual luminance value.The operation is equivalent to multiplying an HSL luminance value by percentage and determining the result.
  ''' </summary>
  Public Class LuminanceModulation : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LuminanceModulation)
    ''' <summary>
    ''' Copied once in the constructor, so later edits to the source element are not seen.
    ''' </summary>
    Private ReadOnly _value As Integer

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LuminanceModulation)
      MyBase.New(document, source)
      ' A missing value leaves 0. Values are in thousandths of a percent, e.g. 75000 means 75%.
      If source.Val IsNot Nothing Then
        _value = source.Val.Value
      End If
    End Sub

    ''' <summary>
    ''' Percentage
    ''' </summary>
    Public ReadOnly Property Value As Integer
      Get
        Return _value
      End Get
    End Property

  End Class
End Namespace
