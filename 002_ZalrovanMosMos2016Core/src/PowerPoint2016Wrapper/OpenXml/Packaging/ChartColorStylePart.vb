' Wraps a chart's color style part. At construction it builds one Charts.ColorStyle wrapper around
' the part's root color style element and passes down the document and the slide that holds the
' chart. That wrapper is kept in a read-only field, so ColorStyle returns the same instance each
' time and shows the part as it was when this object was created.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.OpenXml.Packaging
	''' <summary>
	''' ChartColorStylePartのWrapperクラス
	''' </summary>
	Public Class ChartColorStylePart
		Inherits Wrapper(Of DocumentFormat.OpenXml.Packaging.ChartColorStylePart)

		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <param name="document"></param>
		''' <param name="slide">ChartPartが存在するSlide</param>
		''' <param name="source">ChartColorStylePart</param>
		Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Packaging.ChartColorStylePart)
			MyBase.New(document, source)

			' A part with no color style root leaves ColorStyle as Nothing, so callers must test
			' for it before use.
			If source.ColorStyle IsNot Nothing Then
				_colorStyle = New Charts.ColorStyle(document, slide, source.ColorStyle)
			End If
		End Sub

		''' <summary>
		''' ChartColorStylePartがあるスライド
		''' </summary>
		Private ReadOnly _slide As Slide

		''' <summary>
		''' ColorStyle
		''' </summary>
		Private ReadOnly _colorStyle As Charts.ColorStyle

		''' <summary>
		''' ColorStyleを取得します。
		''' </summary>
		''' <value>ColorStyle</value>
		Public ReadOnly Property ColorStyle As Charts.ColorStyle
			Get
				Return _colorStyle
			End Get
		End Property
	End Class
End Namespace
