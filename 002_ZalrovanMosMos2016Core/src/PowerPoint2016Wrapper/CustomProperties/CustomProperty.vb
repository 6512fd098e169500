' Wrappers for a document's custom properties. Properties walks every CustomDocumentProperty child
' at construction and adds one wrapper per property, in document order, to its list base, so the
' list is a snapshot taken once. Each property wrapper exposes its name, which is Nothing if the
' attribute is missing, and a lazily created, cached wrapper for a boolean value. That boolean
' wrapper is Nothing when the property holds a value of another type.
Imports DocumentFormat.OpenXml.CustomProperties
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.VariantTypes

Namespace PowerPoint2016Wrapper.CustomProperties

    Public Class CustomDocumentProperty
        Inherits Wrapper(Of DocumentFormat.OpenXml.CustomProperties.CustomDocumentProperty)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.CustomProperties.CustomDocumentProperty)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return If(Source.Name Is Nothing, Nothing, Source.Name.Value)
            End Get
        End Property

        Private _vtBool As VTBool

        Public ReadOnly Property VTBool As VTBool
            Get
                ' The source is checked on every call before the cached wrapper is returned, so a
                ' property that is not boolean always yields Nothing here.
                If Source.VTBool Is Nothing Then
                    Return Nothing
                Else
                    If _vtBool Is Nothing Then
                        _vtBool = New VTBool(Document, Source.VTBool)
                    End If
                    Return _vtBool
                End If
            End Get
        End Property

    End Class

    Public Class Properties
        Inherits ListWrapper(Of DocumentFormat.OpenXml.CustomProperties.Properties, CustomDocumentProperty)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.CustomProperties.Properties)
            MyBase.New(document, source)
            For Each property1 In source.Elements(Of DocumentFormat.OpenXml.CustomProperties.CustomDocumentProperty)()
                Add(New CustomDocumentProperty(document, property1))
            Next
        End Sub

    End Class

End Namespace
