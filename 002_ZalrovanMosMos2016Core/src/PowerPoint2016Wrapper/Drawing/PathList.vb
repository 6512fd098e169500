Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing


Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a multi-segmented shape.The shape is defined by a list of points and connecting segments, some of which may not be straight.
  ''' With the element, one has to start a new path and move to a starting point (which defines start of shape) and order the line to draw at certain points along the way so that it is visually connected with the points before it.  It's similar to how 'Move' and 'Lineto' works in various drawing programs; that is, the full vector graphic shape is defined in a repetitive set of components of 'move to', 'lineto', 'curveto', and 'close path'.
  ''' </summary>
  Public Class PathList
    Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.PathList, Path)

    ''' <summary>
    ''' Wraps every direct path child once, in document order; a list with no paths stays empty.
    ''' Later edits to the source list are not picked up.
    ''' </summary>
    Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.PathList)
      MyBase.New(document, source)

      For Each p As DocumentFormat.OpenXml.Drawing.Path In source.Elements(Of DocumentFormat.OpenXml.Drawing.Path)()
        Add(New Path(document, p))
      Next
    End Sub

  End Class
End Namespace
