' Wraps a DrawingML picture reference (blip) and resolves its embedded relationship id to the
' image part that holds the picture. The id is looked up among the relationships of the container
' that encloses the element: a diagram data part, a slide part or a slide master part. The
' resolved image part, the extension list and the duotone child are each wrapped on first access,
' and that wrapper is returned on later calls. A missing id or child yields Nothing.
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Blip
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Blip)
        ''' <summary>
        ''' Cache for the resolved image wrapper. It stays Nothing until a lookup finds a matching
        ''' relationship, so a failed lookup is repeated on every call.
        ''' </summary>
        Private _imagePart As OpenXml.Packaging.ImagePart
        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Blip)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Embed As String
            Get
                ' An absent r:embed attribute yields Nothing rather than an empty string, and
                ' ImagePart relies on that to skip the search.
                If Source.Embed Is Nothing Then
                    Return Nothing
                End If
                Return Source.Embed.Value
            End Get
        End Property


        Public ReadOnly Property ImagePart As OpenXml.Packaging.ImagePart
            Get
                If Embed Is Nothing Then
                    Return Nothing
                End If
                ' Three searches follow, one per kind of ancestor container, and each one that
                ' finds the id overwrites the cache. If more than one applies, the slide master
                ' result wins over the slide, and the slide over the diagram data.
                If _imagePart Is Nothing Then
                    Dim dataModelRoot As DataModelRoot = Source.Ancestors(Of DataModelRoot).FirstOrDefault
                    If dataModelRoot IsNot Nothing Then
                        For Each idPartPair As IdPartPair In dataModelRoot.DiagramDataPart.Parts
                            ' Ordinal, case-sensitive match: Embed "rId3" matches only the pair
                            ' whose RelationshipId is exactly "rId3".
                            If String.Equals(Embed, idPartPair.RelationshipId) Then
                                ' DirectCast throws InvalidCastException if the related part with
                                ' that id is not an image part.
                                Dim openXmlImagePart = DirectCast(idPartPair.OpenXmlPart, global.DocumentFormat.OpenXml.Packaging.ImagePart)
                                _imagePart = New OpenXml.Packaging.ImagePart(Document, Nothing, openXmlImagePart)
                                Exit For
                            End If
                        Next
                    End If

                    Dim slide As Slide = Source.Ancestors(Of Slide).FirstOrDefault
                    If slide IsNot Nothing Then
                        For Each idPartPair As IdPartPair In slide.SlidePart.Parts
                            If String.Equals(Embed, idPartPair.RelationshipId) Then
                                Dim openXmlImagePart = DirectCast(idPartPair.OpenXmlPart, global.DocumentFormat.OpenXml.Packaging.ImagePart)
                                _imagePart = New OpenXml.Packaging.ImagePart(Document, Nothing, openXmlImagePart)
                                Exit For
                            End If
                        Next
                    End If
                    Dim sldMaster As SlideMaster = Source.Ancestors(Of SlideMaster).FirstOrDefault
                    If sldMaster IsNot Nothing Then
                        For Each idPartPair As IdPartPair In sldMaster.SlideMasterPart.Parts
                            If String.Equals(Embed, idPartPair.RelationshipId) Then
                                Dim openXmlImagePart = DirectCast(idPartPair.OpenXmlPart, global.DocumentFormat.OpenXml.Packaging.ImagePart)
                                _imagePart = New OpenXml.Packaging.ImagePart(Document, Nothing, openXmlImagePart)
                                Exit For
                            End If
                        Next
                    End If
                End If
                Return _imagePart
            End Get
        End Property
        Private _blipExtensionList As BlipExtensionList
        Public ReadOnly Property BlipExtensionList As BlipExtensionList
            Get
                ' Count walks all children on every call. Only the first BlipExtensionList child
                ' is wrapped, and any further ones are ignored.
                If Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.BlipExtensionList).Count = 0 Then
                    Return Nothing
                End If
                If _blipExtensionList Is Nothing Then
                    _blipExtensionList = New BlipExtensionList(Document, Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.BlipExtensionList).FirstOrDefault)
                End If
                Return _blipExtensionList
            End Get
        End Property
        Private _duotone As Duotone
        Public ReadOnly Property Duotone As Duotone
            Get
                If Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.Duotone).Count = 0 Then
                    Return Nothing
                End If
                If _duotone Is Nothing Then
                    _duotone = New Duotone(Document, Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.Duotone).FirstOrDefault)
                End If
                Return _duotone
            End Get
        End Property
    End Class
End Namespace
