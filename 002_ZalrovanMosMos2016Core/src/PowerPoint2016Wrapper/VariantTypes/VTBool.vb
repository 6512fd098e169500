Imports VT = DocumentFormat.OpenXml.VariantTypes

Namespace PowerPoint2016Wrapper.VariantTypes

  Public Class VTBool
    Inherits Wrapper(Of VT.VTBool)

    Public Sub New(ByVal document As PresentationDocument, ByVal source As VT.VTBool)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Value As Boolean
      Get
        ' Case-insensitive match on "true", or "1". "false" or any other text yields False.
        Return "true".Equals(Source.Text.ToLower()) OrElse "1".Equals(Source.Text)
      End Get
    End Property
  End Class

End Namespace
