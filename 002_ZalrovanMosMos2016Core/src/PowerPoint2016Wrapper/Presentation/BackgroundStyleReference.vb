' Wraps a background style reference. The style index is passed through from the element, and any
' scheme, HSL, preset or system color child is wrapped once in the constructor. Each color
' property is Nothing unless its child element exists, so finding the color means testing each
' property in turn.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' BackgroundStyleReferenceのwrapperクラス
	''' </summary>
	Public Class BackgroundStyleReference
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BackgroundStyleReference)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.BackgroundStyleReference)
			MyBase.New(document, source)

			' SchemeColor
			If source.SchemeColor IsNot Nothing Then
				_schemeColor = New SchemeColor(document, source.SchemeColor)
			End If

			' HslColor
			If source.HslColor IsNot Nothing Then
				_hslColor = New Drawing.HslColor(document, source.HslColor)
			End If

			' PresetColor
			If source.PresetColor IsNot Nothing Then
				_presetColor = New PresetColor(document, source.PresetColor)
			End If

			' SystemColor
			If source.SystemColor IsNot Nothing Then
				_systemColor = New SystemColor(document, source.SystemColor)
			End If
		End Sub

		''' <summary>
		''' Index returns the SDK's UInt32Value as is. It may be Nothing when the attribute is
		''' absent, and unlike the color wrappers captured at construction, it follows later changes
		''' to the element.
		''' </summary>
		Public ReadOnly Property Index As UInt32Value
			Get
				Return Source.Index
			End Get
		End Property

		Private ReadOnly _schemeColor As SchemeColor

		Public ReadOnly Property SchemeColor As SchemeColor
			Get
				Return _schemeColor
			End Get
		End Property

		Private ReadOnly _hslColor As Drawing.HslColor

		Public ReadOnly Property HslColor As Drawing.HslColor
			Get
				Return _hslColor
			End Get
		End Property

		Private ReadOnly _presetColor As PresetColor

		Public ReadOnly Property PresetColor As PresetColor
			Get
				Return _presetColor
			End Get
		End Property

		Private ReadOnly _systemColor As SystemColor

		Public ReadOnly Property SystemColor As SystemColor
			Get
				Return _systemColor
			End Get
		End Property
	End Class
End Namespace
