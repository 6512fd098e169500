' Wraps a chart part and builds the whole wrapper tree beneath it in the constructor: the chart
' drawing part, its image parts, the first chart element in the chart space, and the style and
' color style parts. Every child wrapper gets the same document and slide, so one slide reference
' flows from here into the drawing, style and color style wrappers. All results sit in read-only
' fields, so the properties return a snapshot taken at construction and do not follow later
' changes to the package.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.OpenXml.Packaging
	''' <summary>
	''' ChartPartのWrapperクラス
	''' </summary>
	Public Class ChartPart
		Inherits Wrapper(Of DocumentFormat.OpenXml.Packaging.ChartPart)

		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <param name="document"></param>
		''' <param name="slide">ChartPartが存在するSlide</param>
		''' <param name="source">ChartPart</param>
		Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Packaging.ChartPart)
			MyBase.New(document, source)

			' Chart Drawing Part
			If source.ChartDrawingPart IsNot Nothing Then
				' The drawing part receives the same slide, so its user shapes share the chart's
				' slide.
				_chartDrawingPart = New ChartDrawingPart(document, slide, source.ChartDrawingPart)
			End If

			' Get the Images
			If source.ImageParts IsNot Nothing Then
				' ToList copies the related image parts before ConvertAll wraps them, so
				' ImageParts is a fixed list built once, in package order. A chart with no images
				' gives an empty list.
				_imageParts = source.ImageParts.ToList().ConvertAll(Function(s) New ImagePart(document, slide, s))
			End If

			' Only the first Chart child of the chart space is wrapped. If there is none, Chart
			' stays Nothing while the other parts are still wrapped.
			Dim chartElement = source.ChartSpace.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Chart)().FirstOrDefault()
			If chartElement IsNot Nothing Then
				_chart = New Charts.Chart(document, slide, chartElement)
			End If

			If source.ChartStyleParts IsNot Nothing Then
				' Each style part becomes its own ChartStylePart wrapper, and ConvertAll keeps the
				' order in which the package lists them.
				_chartStyleParts = source.ChartStyleParts.ToList().ConvertAll(Function(s) New ChartStylePart(document, slide, s))
			End If

			If source.ChartColorStyleParts IsNot Nothing Then
				_chartColorStyleParts = source.ChartColorStyleParts.ToList().ConvertAll(Function(s) New ChartColorStylePart(document, slide, s))
			End If
		End Sub

		''' <summary>
		''' ChartPartがあるスライド
		''' </summary>
		Private ReadOnly _slide As Slide

		''' <summary>
		''' Chartパーツ
		''' </summary>
		Private ReadOnly _chart As Charts.Chart

		''' <summary>
		''' Imageパーツ
		''' </summary>
		Private ReadOnly _imageParts As IEnumerable(Of ImagePart)

		''' <summary>
		''' Chart描画パーツ
		''' </summary>
		Private ReadOnly _chartDrawingPart As ChartDrawingPart

		''' <summary>
		''' ChartStyleパーツ
		''' </summary>
		Private ReadOnly _chartStyleParts As IEnumerable(Of ChartStylePart)

		''' <summary>
		''' ChartColorStyleパーツ
		''' </summary>
		Private ReadOnly _chartColorStyleParts As IEnumerable(Of ChartColorStylePart)

		''' <summary>
		''' Chartパーツを取得します。
		''' </summary>
		''' <value>Chartパーツ</value>
		Public ReadOnly Property Chart As Charts.Chart
			Get
				Return _chart
			End Get
		End Property

		''' <summary>
		''' Imageパーツを取得します。
		''' </summary>
		''' <value>Imageパーツ</value>
		Public ReadOnly Property ImageParts As IEnumerable(Of ImagePart)
			Get
				Return _imageParts
			End Get
		End Property

		''' <summary>
		''' Chart描画パーツを取得します。
		''' </summary>
		''' <value>Chart描画パーツ</value>
		Public ReadOnly Property ChartDrawingPart As ChartDrawingPart
			Get
				Return _chartDrawingPart
			End Get
		End Property

		''' <summary>
		''' ChartStyleパーツを取得します。
		''' </summary>
		''' <value>ChartStyleパーツ</value>
		Public ReadOnly Property ChartStyleParts As IEnumerable(Of ChartStylePart)
			Get
				Return _chartStyleParts
			End Get
		End Property

		''' <summary>
		''' ChartColorStyleパーツを取得します。
		''' </summary>
		''' <value>ChartColorStyleパーツ</value>
		Public ReadOnly Property ChartColorStyleParts As IEnumerable(Of ChartColorStylePart)
			Get
				Return _chartColorStyleParts
			End Get
		End Property
	End Class
End Namespace
