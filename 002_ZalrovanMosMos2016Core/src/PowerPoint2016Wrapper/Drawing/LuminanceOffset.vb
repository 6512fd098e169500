Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a luminance that is offset from the input luminance.The offset is specified as a percentage between -100% and 100%. The offset is relative to the input color's luminance between the minimum and maximum values.
  ''' </summary>
  Public Class LuminanceOffset : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LuminanceOffset)
    ''' <summary>
    ''' Copied once in the constructor, so this wrapper does not follow later edits to the source
    ''' element.
    ''' </summary>
    Private ReadOnly _value As Integer

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LuminanceOffset)
      MyBase.New(document, source)
      ' A missing value leaves 0. Values are in thousandths of a percent, e.g. -25000 means -25%.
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
