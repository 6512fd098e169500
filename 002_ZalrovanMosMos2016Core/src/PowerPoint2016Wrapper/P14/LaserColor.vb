' Wraps the laser pointer color setting and exposes its hex RGB color child as a drawing wrapper
' that is built on first access.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' LaserColorのWrapperクラス
	''' </summary>
	Public Class LaserColor
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.LaserColor)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.LaserColor)
			MyBase.New(document, source)
		End Sub

		Private _rgbColorModelHex As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.RgbColorModelHex

		Public ReadOnly Property RgbColorModelHex As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.RgbColorModelHex
			Get
				If Source.RgbColorModelHex Is Nothing Then
					Return Nothing
				Else
					' The wrapper is built once and cached. Later calls reuse it while the element
					' still has an RGB child and return Nothing whenever that child is absent.
					If _rgbColorModelHex Is Nothing Then
						_rgbColorModelHex = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.RgbColorModelHex(Document, Source.RgbColorModelHex)
					End If

					Return _rgbColorModelHex
				End If
			End Get
		End Property
	End Class
End Namespace
