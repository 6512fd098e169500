' Wraps a chart style part and builds a Charts.ChartStyle wrapper for its root style element once,
' in the constructor, passing along the document and the slide that holds the chart. The wrapper
' is stored in a read-only field, so ChartStyle returns the same instance on every call and does
' not follow later edits to the part.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.OpenXml.Packaging
	''' <summary>
	''' ChartStylePartのWrapperクラス
	''' </summary>
	Public Class ChartStylePart
		Inherits Wrapper(Of DocumentFormat.OpenXml.Packaging.ChartStylePart)

		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <param name="document"></param>
		''' <param name="slide">ChartPartが存在するSlide</param>
		''' <param name="source">ChartStylePart</param>
		Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Packaging.ChartStylePart)
			MyBase.New(document, source)

			' With no style root in the part, ChartStyle is left as Nothing.
			If source.ChartStyle IsNot Nothing Then
				_chartStyle = New Charts.ChartStyle(document, slide, source.ChartStyle)
			End If
		End Sub

		''' <summary>
		''' ChartStylePartがあるスライド
		''' </summary>
		Private ReadOnly _slide As Slide

		''' <summary>
		''' ChartStyle
		''' </summary>
		Private ReadOnly _chartStyle As Charts.ChartStyle

		''' <summary>
		''' ChartStyleを取得します。
		''' </summary>
		''' <value>ChartStyle</value>
		Public ReadOnly Property ChartStyle As Charts.ChartStyle
			Get
				Return _chartStyle
			End Get
		End Property
	End Class
End Namespace
