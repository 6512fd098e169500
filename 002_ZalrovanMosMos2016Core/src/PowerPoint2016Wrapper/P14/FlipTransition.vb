' Exposes the left/right direction of a flip slide transition, read from the underlying element on
' each call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' FlipTransitionのWrapperクラス
	''' </summary>
	Public Class FlipTransition
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.FlipTransition)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.FlipTransition)
			MyBase.New(document, source)
		End Sub

		Public ReadOnly Property Direction As TransitionLeftRightDirectionTypeValues
			Get
				' A missing attribute returns Nothing, which becomes the enum's zero value, so
				' absence reads the same as that value.
				If Source.Direction Is Nothing Then
					Return Nothing
				Else
					Return Source.Direction.Value
				End If
			End Get
		End Property
	End Class
End Namespace
