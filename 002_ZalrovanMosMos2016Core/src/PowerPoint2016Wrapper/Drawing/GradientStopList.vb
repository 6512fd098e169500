' Takes a snapshot of a gradient stop list, adding a GradientStop wrapper for each stop child at
' construction.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class GradientStopList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.GradientStopList, GradientStop)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GradientStopList)
            MyBase.New(document, source)

            ' Stops are added in document order, and other child types are skipped; the list is
            ' not refreshed if the element changes later.
            For Each x In source.Elements(Of DocumentFormat.OpenXml.Drawing.GradientStop)()
                Me.Add(New GradientStop(document, x))
            Next x
        End Sub
    End Class
End Namespace
