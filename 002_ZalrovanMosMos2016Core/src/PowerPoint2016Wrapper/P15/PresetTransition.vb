' Exposes the preset name of a slide transition as a string taken straight from the underlying
' element.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2013.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P15
	''' <summary>
	''' PresetTransitionのWrapperクラス
	''' </summary>
	Public Class PresetTransition
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2013.PowerPoint.PresetTransition)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2013.PowerPoint.PresetTransition)
			MyBase.New(document, source)
		End Sub

		''' <summary>
		''' Preset
		''' </summary>
		''' <value>プリセット名</value>
		Public ReadOnly Property Preset As String
			Get
				' Returns Nothing, not an empty string, when there is no preset attribute, so
				' callers must test for Nothing before using the name.
				If Source.Preset Is Nothing Then
					Return Nothing
				Else
					Return Source.Preset.Value
				End If
			End Get
		End Property
	End Class
End Namespace
