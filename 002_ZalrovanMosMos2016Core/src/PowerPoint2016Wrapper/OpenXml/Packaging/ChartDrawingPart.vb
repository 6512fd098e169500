' Wraps the drawing part attached to a chart and exposes its user-shapes root as a
' Charts.UserShapes wrapper, built once in the constructor. The document and the chart's slide go
' straight into that child wrapper, so its shapes work against the same slide as the parent chart
' part.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.OpenXml.Packaging
	''' <summary>
	''' ChartDrawingPartのWrapperクラス
	''' </summary>
	Public Class ChartDrawingPart
		Inherits Wrapper(Of DocumentFormat.OpenXml.Packaging.ChartDrawingPart)

		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <param name="document"></param>
		''' <param name="slide">ChartPartが存在するSlide</param>
		''' <param name="source">ChartDrawingPart</param>
		Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Packaging.ChartDrawingPart)
			MyBase.New(document, source)

			' When the part has no user-shapes root, UserShapes stays Nothing rather than holding
			' an empty wrapper.
			If source.UserShapes IsNot Nothing Then
				_userShapes = New Charts.UserShapes(document, slide, source.UserShapes)
			End If
		End Sub

		''' <summary>
		''' ChartDrawingPartがあるスライド
		''' </summary>
		Private ReadOnly _slide As Slide

		''' <summary>
		''' Shape参照
		''' </summary>
		Private ReadOnly _userShapes As Charts.UserShapes

		''' <summary>
		''' Imageパーツ
		''' </summary>
		Private ReadOnly _imageParts As IEnumerable(Of ImagePart)

		''' <summary>
		''' Shape参照を取得します。
		''' </summary>
		''' <value>Shape参照</value>
		Public ReadOnly Property UserShapes As Charts.UserShapes
			Get
				Return _userShapes
			End Get
		End Property

	End Class
End Namespace
