' Wraps an animation effect behavior and builds its common behavior wrapper once, during
' construction.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' AnimateEffectのwrapperクラス
	''' </summary>
	Public Class AnimateEffect
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.AnimateEffect)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.AnimateEffect)
			MyBase.New(document, source)

			' CommonBehavior
			If source.CommonBehavior IsNot Nothing Then
				_commonBehavior = New CommonBehavior(document, source.CommonBehavior)
			End If
		End Sub

		Private ReadOnly _commonBehavior As CommonBehavior

		Public ReadOnly Property CommonBehavior As CommonBehavior
			Get
				Return _commonBehavior
			End Get
		End Property
	End Class
End Namespace
