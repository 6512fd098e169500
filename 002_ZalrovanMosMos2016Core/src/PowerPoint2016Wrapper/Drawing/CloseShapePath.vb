' Wraps a close-path command of a custom geometry path. It carries no values of its own, only the
' document and the wrapped element held by the base.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class CloseShapePath
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.CloseShapePath)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.CloseShapePath)
            MyBase.New(document, source)
        End Sub
    End Class
End Namespace
