' Wraps a chart series values element and eagerly wraps its number reference, passing the same
' slide down so the child wrapper gets the slide too.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.Charts
Public Class Values
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Values)

    Private ReadOnly _slide As Slide
    Private ReadOnly _numberReference As NumberReference

    Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.Values)
        MyBase.New(document, source)
        _slide = slide
        ' When the element has no number reference, the field stays Nothing, so NumberReference
        ' returns Nothing.
        If source.NumberReference IsNot Nothing Then
            _numberReference = New NumberReference(document, slide, source.NumberReference)
        End If
    End Sub

    Public ReadOnly Property NumberReference As NumberReference
        Get
            Return _numberReference
        End Get
    End Property
End Class
End Namespace
