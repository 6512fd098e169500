' Wraps an embedded media element. In the constructor it resolves the element's embed relationship
' id to the real media data part by searching the relationships of the slide part that owns the
' element. The trim and fade children are wrapped at the same time, so every property returns a
' value fixed at construction.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' Mediaのwrapperクラス
	''' </summary>
	Public Class Media
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.Media)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.Media)
			MyBase.New(document, source)

			' Embed
			If source.Embed IsNot Nothing Then
				_embed = source.Embed.Value

				' slide
				Dim slide = source.Ancestors(Of DocumentFormat.OpenXml.Presentation.Slide)().FirstOrDefault()
				If slide IsNot Nothing Then
					' slidePart
					Dim slidePart As SlidePart = slide.SlidePart
					If slidePart IsNot Nothing Then
						For Each dataPartReferenceRelationship In slidePart.DataPartReferenceRelationships
							' Ids are compared by exact, case-sensitive ordinal match.
							If String.Equals(_embed, dataPartReferenceRelationship.Id) Then
								If TypeOf dataPartReferenceRelationship.DataPart Is DocumentFormat.OpenXml.Packaging.MediaDataPart Then
									_mediaDataPart = New OpenXml.Packaging.MediaDataPart(document, Nothing, CType(dataPartReferenceRelationship.DataPart, DocumentFormat.OpenXml.Packaging.MediaDataPart))
								End If

								' The loop stops at the first matching id even when that data part
								' is not media. In that case no wrapper is made and MediaDataPart
								' stays Nothing.
								Exit For
							End If
						Next
					End If
				End If
			End If

			' MediaTrim
			If source.MediaTrim IsNot Nothing Then
				_mediaTrim = New MediaTrim(document, source.MediaTrim)
			End If

			' MediaFade
			If source.MediaFade IsNot Nothing Then
				_mediaFade = New MediaFade(document, source.MediaFade)
			End If
		End Sub

		Private ReadOnly _embed As String

		Public ReadOnly Property Embed As String
			Get
				Return _embed
			End Get
		End Property

		Private ReadOnly _mediaDataPart As OpenXml.Packaging.MediaDataPart

		Public ReadOnly Property MediaDataPart As OpenXml.Packaging.MediaDataPart
			Get
				Return _mediaDataPart
			End Get
		End Property

		Private ReadOnly _mediaTrim As MediaTrim

		Public ReadOnly Property MediaTrim As MediaTrim
			Get
				Return _mediaTrim
			End Get
		End Property

		Private ReadOnly _mediaFade As MediaFade

		Public ReadOnly Property MediaFade As MediaFade
			Get
				Return _mediaFade
			End Get
		End Property
	End Class
End Namespace
