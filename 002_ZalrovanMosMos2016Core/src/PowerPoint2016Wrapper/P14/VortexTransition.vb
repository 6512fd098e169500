' Captures the direction of a vortex slide transition when the wrapper is built and returns that
' stored value afterward.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' VortexTransitionのWrapperクラス
	''' </summary>
	Public Class VortexTransition
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.VortexTransition)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.VortexTransition)
			MyBase.New(document, source)

			' Direction
			If source.Direction IsNot Nothing Then
				_direction = source.Direction.Value
			End If
		End Sub

		Private ReadOnly _direction As TransitionSlideDirectionValues

		Public ReadOnly Property Direction As TransitionSlideDirectionValues
			Get
				Return _direction
			End Get
		End Property
	End Class
End Namespace
