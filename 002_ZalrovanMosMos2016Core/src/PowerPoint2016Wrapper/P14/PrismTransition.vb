' Exposes whether a prism slide transition is inverted, reading the flag from the underlying
' element on each call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' PrismTransitionのWrapperクラス
	''' </summary>
	Public Class PrismTransition
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.PrismTransition)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.PrismTransition)
			MyBase.New(document, source)
		End Sub

		Public ReadOnly Property IsInverted As Boolean
			Get
				' A missing attribute gives False, the same result as an explicit false.
				If Source.IsInverted Is Nothing Then
					Return False
				Else
					Return Source.IsInverted.Value
				End If
			End Get
		End Property
	End Class
End Namespace
