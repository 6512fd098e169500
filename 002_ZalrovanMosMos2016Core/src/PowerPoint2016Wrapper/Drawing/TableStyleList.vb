' Holds the table style list as a list of entry wrappers, filled once in the constructor in
' document order.
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    Public Class TableStyleList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.TableStyleList, TableStyleEntry)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TableStyleList)
            MyBase.New(document, source)

            ' Add comes from the inherited List. Entries added to the source after construction
            ' are not reflected.
            For Each style In source.Elements(Of DocumentFormat.OpenXml.Drawing.TableStyleEntry)()
                Add(New TableStyleEntry(document, style))
            Next
        End Sub
    End Class

End Namespace
