' Wraps a motion path animation behavior. The origin, path string, path edit mode and point types
' are copied from the element in the constructor, while the common behavior wrapper is built
' lazily on first access. The copied attributes therefore show the element as it was at
' construction, but CommonBehavior checks the element again on every call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' AnimateMotionのwrapperクラス
	''' </summary>
	Public Class AnimateMotion
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.AnimateMotion)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.AnimateMotion)
			MyBase.New(document, source)

			' Origin
			If source.Origin IsNot Nothing Then
				_origin = source.Origin.Value
			End If

			' Path
			If source.Path IsNot Nothing Then
				_path = source.Path.Value
			End If

			' PathEditMode
			If source.PathEditMode IsNot Nothing Then
				_pathEditMode = source.PathEditMode.Value
			End If

			' PointTypes
			If source.PointTypes IsNot Nothing Then
				_pointTypes = source.PointTypes.Value
			End If
		End Sub

		Private _commonBehavior As CommonBehavior

		Public ReadOnly Property CommonBehavior As CommonBehavior
			Get
				If Source.CommonBehavior Is Nothing Then
					Return Nothing
				Else
					' Cached after the first build, so repeated calls return the same wrapper.
					If _commonBehavior Is Nothing Then
						_commonBehavior = New CommonBehavior(Document, Source.CommonBehavior)
					End If

					Return _commonBehavior
				End If
			End Get
		End Property

		Private ReadOnly _origin As AnimateMotionBehaviorOriginValues

		Public ReadOnly Property Origin As AnimateMotionBehaviorOriginValues
			Get
				Return _origin
			End Get
		End Property

		Private ReadOnly _path As String

		Public ReadOnly Property Path As String
			Get
				Return _path
			End Get
		End Property

		Private ReadOnly _pathEditMode As AnimateMotionPathEditModeValues

		Public ReadOnly Property PathEditMode As AnimateMotionPathEditModeValues
			Get
				Return _pathEditMode
			End Get
		End Property

		Private ReadOnly _pointTypes As String

		Public ReadOnly Property PointTypes As String
			Get
				Return _pointTypes
			End Get
		End Property
	End Class
End Namespace
