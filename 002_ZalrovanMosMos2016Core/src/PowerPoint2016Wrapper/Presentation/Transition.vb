' Exposes a slide transition's timing attributes and the effect child it holds. Each effect
' property first checks that the element has a child of that type, returning Nothing if not, then
' wraps the first such child once and keeps the wrapper in its field for later reads. Attribute
' properties supply fixed values when the attribute is absent, and fade and split can also be
' tested by presence alone.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P14
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P15
Imports SP = DocumentFormat.OpenXml.Presentation
Imports O2010S = DocumentFormat.OpenXml.Office2010.PowerPoint
Imports O2013S = DocumentFormat.OpenXml.Office2013.PowerPoint

Namespace PowerPoint2016Wrapper.Presentation
  Public Class Transition
    Inherits Wrapper(Of SP.Transition)

    ''' <summary>
    ''' Wrapper caches, one per effect property; each is filled on the first read that finds its
    ''' child and is never cleared.
    ''' </summary>
    Private _flipTransition As FlipTransition
    Private _galleryTransition As GalleryTransition
    Private _prismTransition As PrismTransition
    Private _vortex As VortexTransition
    Private _presetTransition As PresetTransition
    Private _split As SplitTransition
    Private _stripsTransition As StripsTransition
    Private _wipeTransition As WipeTransition

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.Transition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property StripsTransition As StripsTransition
      Get
        ' The presence check runs on every read, so a removed child gives Nothing even after a
        ' wrapper was cached, but a child replaced by another of the same type still returns the
        ' earlier wrapper.
        If Source.Elements(Of SP.StripsTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _stripsTransition Is Nothing Then
          ' When several strips children exist, FirstOrDefault takes the first in document order.
          _stripsTransition = New StripsTransition(Document, Source.Elements(Of SP.StripsTransition)().FirstOrDefault())
        End If
        Return _stripsTransition
      End Get
    End Property

    Public ReadOnly Property FlipTransition As FlipTransition
      Get
        ' Flip, gallery, prism and vortex are looked up among the Office 2010 PowerPoint elements,
        ' not the base presentation schema.
        If Source.Elements(Of O2010S.FlipTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _flipTransition Is Nothing Then
          _flipTransition = New FlipTransition(Document, Source.Elements(Of O2010S.FlipTransition)().FirstOrDefault())
        End If
        Return _flipTransition
      End Get
    End Property

    Public ReadOnly Property GalleryTransition As GalleryTransition
      Get
        If Source.Elements(Of O2010S.GalleryTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _galleryTransition Is Nothing Then
          _galleryTransition = New GalleryTransition(Document, Source.Elements(Of O2010S.GalleryTransition)().FirstOrDefault())
        End If
        Return _galleryTransition
      End Get
    End Property

    Public ReadOnly Property PrismTransition As PrismTransition
      Get
        If Source.Elements(Of O2010S.PrismTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _prismTransition Is Nothing Then
          _prismTransition = New PrismTransition(Document, Source.Elements(Of O2010S.PrismTransition)().FirstOrDefault())
        End If
        Return _prismTransition
      End Get
    End Property

    Public ReadOnly Property Duration As String
      Get
        ' Duration and AdvanceAfterTime are passed on as the raw attribute text, Nothing when the
        ' attribute is missing, with no parsing done here.
        Return If(Source.Duration Is Nothing, CType(Nothing, String), Source.Duration.Value)
      End Get
    End Property

    Public ReadOnly Property AdvanceOnClick As Boolean
      Get
        ' A missing advance-on-click attribute reads as True, so only an explicit false turns
        ' click advancing off.
        Return If(Source.AdvanceOnClick Is Nothing, True, Source.AdvanceOnClick.Value)
      End Get
    End Property

    Public ReadOnly Property AdvanceAfterTime As String
      Get
        Return If(Source.AdvanceAfterTime Is Nothing, CType(Nothing, String), Source.AdvanceAfterTime.Value)
      End Get
    End Property

    Public ReadOnly Property Speed As SP.TransitionSpeedValues
      Get
        ' A missing speed attribute reads as Medium, so an absent speed and an explicit Medium
        ' cannot be told apart here.
        Return If(Source.Speed Is Nothing, SP.TransitionSpeedValues.Medium, Source.Speed.Value)
      End Get
    End Property

    Public ReadOnly Property IsSplit As Boolean
      Get
        ' Only tests whether any split child exists; the Split property below wraps it.
        Return Source.Elements(Of SP.SplitTransition)().Count() <> 0
      End Get
    End Property

    Public ReadOnly Property Split As SplitTransition
      Get
        If Source.Elements(Of SP.SplitTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _split Is Nothing Then
          _split = New SplitTransition(Document, Source.Elements(Of SP.SplitTransition)().FirstOrDefault())
        End If
        Return _split
      End Get
    End Property

    Public ReadOnly Property IsFade As Boolean
      Get
        ' Fade has no wrapper property, so its presence is all this class reports about it.
        Return Source.Elements(Of SP.FadeTransition)().Count() <> 0
      End Get
    End Property

    Public ReadOnly Property Vortex As VortexTransition
      Get
        If Source.Elements(Of O2010S.VortexTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _vortex Is Nothing Then
          _vortex = New VortexTransition(Document, Source.Elements(Of O2010S.VortexTransition)().FirstOrDefault())
        End If
        Return _vortex
      End Get
    End Property

    Public ReadOnly Property PresetTransition As PresetTransition
      Get
        ' The preset transition comes from the Office 2013 PowerPoint namespace.
        If Source.Elements(Of O2013S.PresetTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _presetTransition Is Nothing Then
          _presetTransition = New PresetTransition(Document, Source.Elements(Of O2013S.PresetTransition)().FirstOrDefault())
        End If
        Return _presetTransition
      End Get
    End Property

    Public ReadOnly Property WipeTransition As WipeTransition
      Get
        If Source.Elements(Of SP.WipeTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _wipeTransition Is Nothing Then
          _wipeTransition = New WipeTransition(Document, Source.Elements(Of SP.WipeTransition)().FirstOrDefault())
        End If
        Return _wipeTransition
      End Get
    End Property
  End Class
End Namespace
