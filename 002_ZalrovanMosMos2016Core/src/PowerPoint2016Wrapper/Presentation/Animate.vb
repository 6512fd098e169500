' Wraps an animate behavior. The common behavior wrapper is built on first use, while the
' calculation mode and value type are read from the element each time they are requested.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' Animateのwrapperクラス
	''' </summary>
	Public Class Animate
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.Animate)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.Animate)
			MyBase.New(document, source)
		End Sub

		Private _commonBehavior As CommonBehavior

		Public ReadOnly Property CommonBehavior As CommonBehavior
			Get
				If Source.CommonBehavior Is Nothing Then
					Return Nothing
				Else
					' Cached after the first build, so repeated calls return the same wrapper
					' while the child exists.
					If _commonBehavior Is Nothing Then
						_commonBehavior = New CommonBehavior(Document, Source.CommonBehavior)
					End If

					Return _commonBehavior
				End If
			End Get
		End Property

		Public ReadOnly Property CalculationMode As AnimateBehaviorCalculateModeValues
			Get
				' A missing attribute and an attribute with no value both return Nothing, which
				' becomes the enum's default value rather than a distinct empty state.
				If Source.CalculationMode Is Nothing OrElse Not Source.CalculationMode.HasValue Then
					Return Nothing
				End If
				Return Source.CalculationMode.Value
			End Get
		End Property

		Public ReadOnly Property ValueType As AnimateBehaviorValues
			Get
				' Follows the same rule as the calculation mode.
				If Source.ValueType Is Nothing OrElse Not Source.ValueType.HasValue Then
					Return Nothing
				End If
				Return Source.ValueType.Value
			End Get
		End Property
	End Class
End Namespace
