' Exposes the author id and index that identify a parent comment, reading both unsigned attributes
' from the underlying element on each call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2013.PowerPoint
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.P15
	''' <summary>
	''' ParentCommentIdentifierのwrapperクラス
	''' </summary>
	Public Class ParentCommentIdentifier
		Inherits Wrapper(Of DocumentFormat.OpenXml.Office2013.PowerPoint.ParentCommentIdentifier)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2013.PowerPoint.ParentCommentIdentifier)
			MyBase.New(document, source)
		End Sub

		Public ReadOnly Property AuthorId As UInt32
			Get
				' Nothing converts to 0 for UInt32, so a missing author id reads as 0, the same as
				' an explicit 0.
				If Source.AuthorId Is Nothing Then
					Return Nothing
				Else
					Return Source.AuthorId.Value
				End If
			End Get
		End Property

		Public ReadOnly Property Index As UInt32
			Get
				' The index follows the same rule: an absent attribute reads as 0.
				If Source.Index Is Nothing Then
					Return Nothing
				Else
					Return Source.Index.Value
				End If
			End Get
		End Property
	End Class
End Namespace
