' Wraps comment threading information and exposes its parent comment identifier as a wrapper built
' lazily on first access.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2013.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P15
	''' <summary>
	''' ThreadingInfoのWrapperクラス
	''' </summary>
	Public Class ThreadingInfo
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2013.PowerPoint.ThreadingInfo)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2013.PowerPoint.ThreadingInfo)
			MyBase.New(document, source)
		End Sub

		Private _parentCommentIdentifier As ParentCommentIdentifier

		Public ReadOnly Property ParentCommentIdentifier As ParentCommentIdentifier
			Get
				If Source.ParentCommentIdentifier Is Nothing Then
					Return Nothing
				Else
					' The first wrapper built is cached and reused. The child is still checked on
					' every call, so Nothing comes back whenever it is missing.
					If _parentCommentIdentifier Is Nothing Then
						_parentCommentIdentifier = New ParentCommentIdentifier(Document, Source.ParentCommentIdentifier)
					End If

					Return _parentCommentIdentifier
				End If
			End Get
		End Property
	End Class
End Namespace
