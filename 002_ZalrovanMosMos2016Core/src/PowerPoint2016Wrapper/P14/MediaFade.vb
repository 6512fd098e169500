' Exposes the fade-in and fade-out durations of a media element as the raw strings stored on the
' element, read on each call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' MediaFadeのwrapperクラス
	''' </summary>
	Public Class MediaFade
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.MediaFade)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.MediaFade)
			MyBase.New(document, source)
		End Sub

		Public ReadOnly Property InDuration As String
			Get
				' The null-conditional gives Nothing when the attribute is absent, so no default
				' duration is supplied.
				Return Source.InDuration?.Value
			End Get
		End Property

		Public ReadOnly Property OutDuration As String
			Get
				Return Source.OutDuration?.Value
			End Get
		End Property
	End Class
End Namespace
