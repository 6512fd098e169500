Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    ''' <summary>
    ''' Wraps a p:sldMaster. CommonSlideData and TextStyles are cached once built.
    ''' </summary>
    Public Class SlideMaster
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.SlideMaster)

        ''' <summary>
        ''' Only passes document and element to the base; every child wrapper below is created on
        ''' demand by its property.
        ''' </summary>
        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.SlideMaster)
            MyBase.New(document, source)
        End Sub

        Private _commonSlideData As CommonSlideData
        Public ReadOnly Property CommonSlideData As CommonSlideData
            Get
                ' Checked on every read, so a master whose p:cSld is removed afterwards yields
                ' Nothing even though a wrapper may still be cached.
                If Source.CommonSlideData Is Nothing Then
                    Return Nothing
                Else
                    ' Built once and reused; if the source's CommonSlideData is later replaced by
                    ' another element, this still returns the wrapper over the old one.
                    If _commonSlideData Is Nothing Then
                        _commonSlideData = New CommonSlideData(Document, Source.CommonSlideData)
                    End If
                    Return _commonSlideData
                End If
            End Get
        End Property

        ''' <summary>
        ''' Holds only the last wrapper built by the getter; it is always reassigned before being
        ''' returned, so earlier values are never reused.
        ''' </summary>
        Private _alternateContent As OpenXml.AlternateContent
        Public ReadOnly Property AlternateContent As OpenXml.AlternateContent
            Get
                ' The cached field is replaced on every read, so each call returns a new
                ' AlternateContent wrapper.
                If Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).Count = 0 Then
                    Return Nothing
                Else
                    ' Count above is greater than zero, so FirstOrDefault finds an element here,
                    ' and only the first mc:AlternateContent child is wrapped even when several
                    ' exist.
                    If Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault IsNot Nothing Then
                        _alternateContent = New OpenXml.AlternateContent(Document, Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault)
                    End If
                    Return _alternateContent
                End If
            End Get
        End Property

        Private _textStyles As TextStyles
        Public ReadOnly Property TextStyles As TextStyles
            Get
                ' Same lazy pattern as CommonSlideData: Nothing while p:txStyles is absent,
                ' otherwise one cached wrapper made on first read.
                If Source.TextStyles Is Nothing Then
                    Return Nothing
                Else
                    ' The cache is never cleared, so a replaced p:txStyles element keeps being
                    ' served through the wrapper over the earlier one.
                    If _textStyles Is Nothing Then
                        _textStyles = New TextStyles(Document, Source.TextStyles)
                    End If
                    Return _textStyles
                End If
            End Get
        End Property

        Private _colorMap As ColorMap
        Public ReadOnly Property ColorMap As ColorMap
            Get
                ' Like AlternateContent, a new ColorMap wrapper is built on every read when
                ' p:clrMap exists.
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.ColorMap).Count = 0 Then
                    Return Nothing
                Else
                    If Source.Elements(Of DocumentFormat.OpenXml.Presentation.ColorMap).FirstOrDefault IsNot Nothing Then
                        ' Because the wrapper is new each time, two reads return different objects
                        ' over the same p:clrMap, so reference equality between reads is False.
                        _colorMap = New ColorMap(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.ColorMap).FirstOrDefault)
                    End If
                    Return _colorMap
                End If
            End Get
        End Property

        Private _colorMapOverride As ColorMapOverride
        Public ReadOnly Property ColorMapOverride As ColorMapOverride
            Get
                ' Rebuilt on each read as well. Nothing when the master has no p:clrMapOvr.
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.ColorMapOverride).Count = 0 Then
                    Return Nothing
                Else
                    If Source.Elements(Of DocumentFormat.OpenXml.Presentation.ColorMapOverride).FirstOrDefault IsNot Nothing Then
                        ' Only the first p:clrMapOvr child is wrapped; as with ColorMap, two reads
                        ' never return the same wrapper instance.
                        _colorMapOverride = New ColorMapOverride(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.ColorMapOverride).FirstOrDefault)
                    End If
                    Return _colorMapOverride
                End If
            End Get
        End Property
    End Class
End Namespace
