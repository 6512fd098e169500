Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' The line spacing between font lines.It can be specified multiple ways, as percentage spacing, in points, or exact spacing that doesn't scale with font size.
  ''' </summary>
  Public Class LineSpacing : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LineSpacing)
    ''' <summary>
    ''' Built on first read of SpacingPercent and reused, so repeated reads return the same wrapper
    ''' instance.
    ''' </summary>
    Private _spacingPercent As SpacingPercent

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LineSpacing)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' The line spacing for the associated text.The amount is specified in percent, where 25000 = 25% and 100000 = 100%. Line spacing can be modified dynamically by the generating application.
    ''' </summary>
    Public ReadOnly Property SpacingPercent As SpacingPercent
      Get
        ' When the spacing is given in points rather than as a percentage, there is no percent
        ' child and this reads Nothing.
        If Source.SpacingPercent Is Nothing Then
          Return Nothing
        End If
        If _spacingPercent Is Nothing Then
          _spacingPercent = New SpacingPercent(Document, Source.SpacingPercent)
        End If

        Return _spacingPercent
      End Get
    End Property


  End Class
End Namespace
