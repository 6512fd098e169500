' Builds list wrappers for a presentation's handout master and slide masters. The handout list
' holds at most one item, taken from the presentation part's handout master part. The slide master
' list wraps every slide master part, then sorts them with a comparer that ranks each master by
' where its id sits in the document's slide master id list, so the final order follows that list
' rather than the order in which parts are enumerated.
Imports System.Collections.Generic
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class HandoutMasters
        Inherits VirtualListWrapper(Of HandoutMaster)

        Public Sub New(document As PresentationDocument)
            MyBase.New(document)
            Initialize(document)
        End Sub

        Private Sub Initialize(document As PresentationDocument)
            Dim handoutMasterPart As HandoutMasterPart = document.Document.PresentationPart.HandoutMasterPart
            ' A presentation without a handout master leaves the list empty.
            If handoutMasterPart Is Nothing Then Return
            Add(New HandoutMaster(document, CType(handoutMasterPart.RootElement, DocumentFormat.OpenXml.Presentation.HandoutMaster)))
        End Sub
    End Class

    Public Class SlideMasters
        Inherits VirtualListWrapper(Of SlideMaster)

        Public Sub New(document As PresentationDocument)
            MyBase.New(document)
            Initialize(document)
        End Sub

        Private Sub Initialize(document As PresentationDocument)
            For Each p As SlideMasterPart In document.Document.PresentationPart.SlideMasterParts
                Add(New SlideMaster(document, CType(p.RootElement, DocumentFormat.OpenXml.Presentation.SlideMaster)))
            Next

            Sort(New SlideMasterNumberComparer(document))
        End Sub

        Private Class SlideMasterNumberComparer
            Implements IComparer(Of SlideMaster)

            Private ReadOnly _document As PresentationDocument

            Public Sub New(document As PresentationDocument)
                _document = document
            End Sub

            Public Function Compare(x As SlideMaster, y As SlideMaster) As Integer Implements IComparer(Of SlideMaster).Compare
                Dim uriX As String = x.Source.SlideMasterPart.Uri.ToString
                Dim uriY As String = y.Source.SlideMasterPart.Uri.ToString
                ' The part URI is the key: for example, if the list's values are 5 then 9 and x
                ' maps to 9, nix is 1, so x sorts after a master mapped to 5.
                Dim nx As UInteger = _document.Presentation.SlideMasterIdList(uriX)
                Dim ny As UInteger = _document.Presentation.SlideMasterIdList(uriY)
                Dim nix As Integer = _document.Presentation.SlideMasterIdList.Values.IndexOf(nx)
                Dim niy As Integer = _document.Presentation.SlideMasterIdList.Values.IndexOf(ny)
                Return nix.CompareTo(niy)
            End Function
        End Class
    End Class
End Namespace
