' Gives read access to the root presentation of a PresentationDocument through PresentationRoot.
' Simple flags and lists are read straight from the underlying Presentation element on each call.
' The id lists, custom show list, table styles and presentation properties are built on first
' access and kept in private fields. The id lists resolve each relationship id through the
' presentation part's child parts into that part's URI, so callers look slides and masters up by
' part URI. Cached dictionaries are never rebuilt, so later edits to the document are not seen
' through the same instance.
Imports DocumentFormat.OpenXml

Namespace PowerPoint2016Wrapper.Presentation

    Public Class PresentationRoot
        ''' <summary>
        ''' Owning document; every property reaches the presentation part through its Document.
        ''' </summary>
        Private ReadOnly _parent As PresentationDocument
        Private _slideIdList As Dictionary(Of String, UInt32)
        Private _slideMasterIdList As Dictionary(Of String, UInt32)
        Private _customShowList As CustomShowList

        Private _tableStyleList As Drawing.TableStyleList
        Private _presentationProperties As PresentationProperties

        Private _handoutMasterIdList As Dictionary(Of String, String)
        Private ReadOnly _handoutMaster As DocumentFormat.OpenXml.Presentation.HandoutMaster

        Public Sub New(ByVal parent As PresentationDocument)
            Me._parent = parent
        End Sub

        ''' <summary>
        ''' Fetched on every call rather than stored, so it always reflects the presentation part
        ''' the document currently holds.
        ''' </summary>
        Public ReadOnly Property Base As DocumentFormat.OpenXml.Presentation.Presentation
            Get
                Return _parent.Document.PresentationPart.Presentation
            End Get
        End Property

        Public ReadOnly Property RemovePersonalInfoOnSave As Boolean
            Get
                ' An absent attribute is reported as False rather than Nothing.
                If Base.RemovePersonalInfoOnSave Is Nothing Then
                    Return False
                End If

                Return Base.RemovePersonalInfoOnSave.Value
            End Get
        End Property

        Public ReadOnly Property SlideMasterIdList As Dictionary(Of String, UInt32)
            Get
                ' Built on first read and reused afterwards. The key is the master part's URI and
                ' the value its numeric id, e.g. an id whose relationship points at
                ' /ppt/slideMasters/slideMaster1.xml is stored under
                ' "/ppt/slideMasters/slideMaster1.xml".
                If _slideMasterIdList Is Nothing Then
                    _slideMasterIdList = New Dictionary(Of String, UInt32)()
                    For Each slideMasterId In Base.SlideMasterIdList.Elements(Of DocumentFormat.OpenXml.Presentation.SlideMasterId)()

                        Dim relationshipId As String = slideMasterId.RelationshipId.Value
                        ' Finds the child part whose relationship id matches; Dictionary.Add
                        ' throws if two ids resolve to the same URI.
                        Dim slideMasterUri As String = _parent.Document.PresentationPart.Parts.Where(Function(p) p.RelationshipId.Equals(relationshipId)).FirstOrDefault().OpenXmlPart.Uri.ToString()
                        _slideMasterIdList.Add(slideMasterUri, slideMasterId.Id.Value)
                    Next
                End If

                Return _slideMasterIdList
            End Get
        End Property

        Public ReadOnly Property SlideIdList As Dictionary(Of String, UInt32)
            Get
                If _slideIdList Is Nothing Then
                    _slideIdList = New Dictionary(Of String, UInt32)()

                    ' A presentation with no slide list yields an empty dictionary, and that empty
                    ' result is cached too.
                    If Base.SlideIdList IsNot Nothing Then
                        For Each slideId In Base.SlideIdList.Elements(Of DocumentFormat.OpenXml.Presentation.SlideId)()

                            ' Keyed by slide part URI so a slide part can be mapped back to its
                            ' numeric slide id, e.g. id 256 stored under that slide's part URI.
                            Dim relationshipId As String = slideId.RelationshipId.Value
                            Dim slideUri As String = _parent.Document.PresentationPart.Parts.Where(Function(p) p.RelationshipId.Equals(relationshipId)).FirstOrDefault().OpenXmlPart.Uri.ToString()
                            _slideIdList.Add(slideUri, slideId.Id.Value)
                        Next
                    End If
                End If

                Return _slideIdList
            End Get
        End Property

        Public ReadOnly Property CustomShowList As CustomShowList
            Get
                If _customShowList Is Nothing Then
                    ' Created once and handed the document rather than an element, so it finds the
                    ' custom shows itself.
                    _customShowList = New CustomShowList(_parent)
                End If

                Return _customShowList
            End Get
        End Property

        Public ReadOnly Property EmbeddedFontList As DocumentFormat.OpenXml.Presentation.EmbeddedFontList
            Get
                Return Base.EmbeddedFontList
            End Get
        End Property

        ''' <summary>
        ''' Returned as the raw SDK value, so Nothing means the attribute is absent; unlike
        ''' RemovePersonalInfoOnSave no default is applied.
        ''' </summary>
        Public ReadOnly Property EmbedTrueTypeFonts As BooleanValue
            Get
                Return Base.EmbedTrueTypeFonts
            End Get
        End Property

        Public ReadOnly Property SaveSubsetFonts As BooleanValue
            Get
                Return Base.SaveSubsetFonts
            End Get
        End Property

        Public ReadOnly Property ExtensionList As DocumentFormat.OpenXml.Presentation.PresentationExtensionList
            Get
                Return Base.PresentationExtensionList
            End Get
        End Property

        Public ReadOnly Property TableStyleList As Drawing.TableStyleList
            Get
                If _tableStyleList Is Nothing Then
                    ' A missing table styles part or list returns Nothing without caching, so
                    ' later calls check again; only a built wrapper is stored.
                    If _parent.Document.PresentationPart.TableStylesPart Is Nothing Then
                        Return Nothing
                    ElseIf _parent.Document.PresentationPart.TableStylesPart.TableStyleList Is Nothing Then
                        Return Nothing
                    Else
                        _tableStyleList = New Drawing.TableStyleList(_parent, _parent.Document.PresentationPart.TableStylesPart.TableStyleList)
                    End If
                End If

                Return _tableStyleList
            End Get
        End Property

        Public ReadOnly Property PresentationProperties As PresentationProperties
            Get
                If _presentationProperties Is Nothing Then
                    ' Same pattern as TableStyleList: Nothing is not cached, a built wrapper is.
                    If _parent.Document.PresentationPart.PresentationPropertiesPart Is Nothing Then
                        Return Nothing
                    ElseIf _parent.Document.PresentationPart.PresentationPropertiesPart.PresentationProperties Is Nothing Then
                        Return Nothing
                    Else
                        _presentationProperties = New PresentationProperties(_parent, _parent.Document.PresentationPart.PresentationPropertiesPart.PresentationProperties)
                    End If
                End If

                Return _presentationProperties
            End Get
        End Property

        Public ReadOnly Property HandoutMasterList As Dictionary(Of String, String)
            Get
                If _handoutMasterIdList Is Nothing Then
                    ' Unlike the other id lists, the value here is the relationship id string
                    ' rather than a numeric id, so each entry maps a handout master URI to the id
                    ' used to find it.
                    _handoutMasterIdList = New Dictionary(Of String, String)()

                    If Base.HandoutMasterIdList IsNot Nothing Then
                        For Each handoutMasterId In Base.HandoutMasterIdList.Elements(Of DocumentFormat.OpenXml.Presentation.HandoutMasterId)()

                            ' HandoutMasterId carries only the relationship id, which serves both
                            ' as the lookup key and as the stored value.
                            Dim relationshipId As String = handoutMasterId.Id
                            Dim handoutMasterUri As String = _parent.Document.PresentationPart.Parts.Where(Function(p) p.RelationshipId.Equals(relationshipId)).FirstOrDefault().OpenXmlPart.Uri.ToString()
                            _handoutMasterIdList.Add(handoutMasterUri, handoutMasterId.Id.Value)
                        Next
                    End If
                End If

                Return _handoutMasterIdList
            End Get
        End Property

    End Class


End Namespace
