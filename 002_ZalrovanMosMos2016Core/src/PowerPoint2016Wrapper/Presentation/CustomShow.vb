' Wraps a custom slide show, reading its id and name at construction and building a map of its
' slides on demand. Each slide entry's relationship id is resolved through the presentation part's
' relationships to a slide part. That part's URI serves both as the map key and as the lookup key
' into the presentation's own slide id list.
Imports System.Collections.Generic

Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class CustomShow
        Inherits Wrapper(Of P.CustomShow)

        ''' <summary>
        ''' Stays 0 when the show has no id attribute.
        ''' </summary>
        Private _id As UInteger = 0
        Private _name As String

        Private _slideIdList As Dictionary(Of String, UInteger)

        Public Sub New(document As PresentationDocument, source As P.CustomShow)
            MyBase.New(document, source)

            If source.Id IsNot Nothing Then
                _id = source.Id.Value
            End If

            If source.Name IsNot Nothing Then
                _name = source.Name.Value
            End If
        End Sub

        Public ReadOnly Property Id As UInteger
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property SlideIdList As Dictionary(Of String, UInteger)
            Get
                ' Built on the first read and reused afterwards.
                If _slideIdList Is Nothing Then
                    _slideIdList = New Dictionary(Of String, UInteger)()

                    For Each elm In Source.SlideList.Elements(Of P.SlideListEntry)()
                        Dim tmp = elm.Id.Value
                        ' Finds the presentation part relationship whose id equals the entry's id;
                        ' an entry with r:id rId3 maps to whichever slide part the presentation
                        ' links as rId3.
                        Dim key = Document.Document.PresentationPart.Parts.Where(Function(pair)
                                                                                     Return pair.RelationshipId.Equals(tmp)
                                                                                 End Function
                                                                                ).FirstOrDefault()

                        ' The part URI string is the key, so a slide listed twice in the show
                        ' makes Add throw.
                        _slideIdList.Add(key.OpenXmlPart.Uri.ToString(), Document.Presentation.SlideIdList(key.OpenXmlPart.Uri.ToString()))
                    Next
                End If

                Return _slideIdList
            End Get
        End Property

    End Class
End Namespace
