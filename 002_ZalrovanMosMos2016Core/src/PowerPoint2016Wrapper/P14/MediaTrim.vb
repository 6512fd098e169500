' Copies the start and end trim points of a media element into read-only strings when the wrapper
' is built.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P14
	''' <summary>
	''' MediaTrimのwrapperクラス
	''' </summary>
	Public Class MediaTrim
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.PowerPoint.MediaTrim)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.PowerPoint.MediaTrim)
			MyBase.New(document, source)

			' Start
			If source.Start IsNot Nothing Then
				_start = source.Start.Value
			End If

			' End
			If source.[End] IsNot Nothing Then
				_end = source.[End].Value
			End If
		End Sub

		Private ReadOnly _start As String

		Public ReadOnly Property Start As String
			Get
				Return _start
			End Get
		End Property

		Private ReadOnly _end As String

		Public ReadOnly Property [End] As String
			Get
				Return _end
			End Get
		End Property
	End Class
End Namespace
