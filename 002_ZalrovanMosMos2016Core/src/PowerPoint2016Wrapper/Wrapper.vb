' Three abstract bases each keep the PresentationDocument given to their constructor and expose it
' read-only. Wrapper(Of T) also pairs it with one source object, VirtualListWrapper(Of T) is a
' list that carries the document, and VirtualWrapper carries only the document.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper

  ''' <summary>
  ''' Items come and go through the inherited List methods, while the document stays fixed for the
  ''' list's lifetime.
  ''' </summary>
  Public MustInherit Class VirtualListWrapper(Of T)
    Inherits List(Of T)


    Private ReadOnly _document As PresentationDocument

    Public Sub New(ByVal document As PresentationDocument)
      _document = document
    End Sub


    Public ReadOnly Property Document As PresentationDocument
      Get
        Return _document
      End Get
    End Property

  End Class

  Public MustInherit Class VirtualWrapper

    Private ReadOnly _document As PresentationDocument

    Public Sub New(ByVal document As PresentationDocument)
      _document = document
    End Sub

    Public ReadOnly Property Document As PresentationDocument
      Get
        Return _document
      End Get
    End Property
  End Class


  Public MustInherit Class Wrapper(Of T)

    Private ReadOnly _document As PresentationDocument
    Private ReadOnly _source As T

    ''' <summary>
    ''' Neither argument is checked for Nothing, so a missing source shows up only when a subclass
    ''' reads it, as VTBool.Value does with Source.Text.
    ''' </summary>
    Public Sub New(ByVal document As PresentationDocument, ByVal source As T)
      _document = document
      _source = source
    End Sub

    Public ReadOnly Property Document As PresentationDocument
      Get
        Return _document
      End Get
    End Property
    Public ReadOnly Property Source As T
      Get
        Return _source
      End Get
    End Property

  End Class

End Namespace
