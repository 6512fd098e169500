' Resolves a slide's content-part reference to its ink data. The relationship id is read from the
' element and matched against the parts of the enclosing slide. The matching part's XML is loaded
' into an ink wrapper, which is cached, and InkXML turns that ink into an XML document.
Imports System.Linq

Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.InkML

Namespace PowerPoint2016Wrapper.Presentation

    Public Class ContentPart
        Inherits Wrapper(Of P.ContentPart)

        Private _ink As Ink

        Public Sub New(document As PresentationDocument, source As P.ContentPart)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Id As String
            Get
                ' Returns Nothing when the relationship id attribute is absent, which lets Ink
                ' skip the part lookup.
                If Source.Id Is Nothing Then
                    Return Nothing
                End If

                Return Source.Id.Value
            End Get
        End Property

        Public ReadOnly Property Ink As Ink
            Get
                If Id Is Nothing Then
                    Return Nothing
                End If

                If _ink Is Nothing Then
                    ' Walks up to the enclosing slide. An element that is not inside a slide gets
                    ' Nothing and nothing is cached, so the search repeats on the next read.
                    Dim slide = Source.Ancestors(Of P.Slide)().FirstOrDefault()

                    If slide IsNot Nothing Then
                        ' Matching is by relationship id: an Id of rId2, for example, selects the
                        ' part that the slide links under rId2.
                        For Each relation In slide.SlidePart.Parts
                            If String.Equals(Id, relation.RelationshipId) Then
                                Using reader = System.Xml.XmlReader.Create(relation.OpenXmlPart.GetStream())
                                    ' MoveToContent skips the XML declaration and whitespace, so
                                    ' ReadOuterXml returns the root ink element as a string.
                                    reader.MoveToContent()
                                    _ink = New Ink(Document, New DocumentFormat.OpenXml.InkML.Ink(reader.ReadOuterXml()))
                                End Using
                                ' Only the first matching relationship is used.
                                Exit For
                            End If
                        Next
                    End If
                End If

                Return _ink
            End Get
        End Property

        ''' <summary>
        ''' The ink as an XML document, prefixes kept (so inkml:brushProperty is found by tag name).
        ''' Nothing whenever Ink is Nothing.
        ''' </summary>
        Public ReadOnly Property InkXML As System.Xml.XmlDocument
            Get
                If Ink Is Nothing Then
                    Return Nothing
                End If

                ' A fresh document is built on every read, so changes to it do not touch the
                ' cached ink.
                Dim xml As New System.Xml.XmlDocument()
                xml.LoadXml(Ink.Source.OuterXml)
                Return xml
            End Get
        End Property
    End Class
End Namespace
