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
  ''' <summary>
  ''' Exposes one animation keyframe: its variant value, passed through unwrapped, and its time as
  ''' an integer.
  ''' </summary>
  Public Class TimeAnimateValue
    Inherits Wrapper(Of SP.TimeAnimateValue)

    Private _commonBehavior As CommonBehavior

    Public Sub New(document As PresentationDocument, source As SP.TimeAnimateValue)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Returns the SDK element itself, not a wrapper, and reads it on every call. It is Nothing
    ''' when the keyframe has no value child.
    ''' </summary>
    Public ReadOnly Property VariantValue As SP.VariantValue
      Get
        Return Source.VariantValue
      End Get
    End Property

    ''' <summary>
    ''' For example, tm="500" gives 500 and tm="" gives 0.
    ''' </summary>
    Public ReadOnly Property Time As Integer
      Get
        ' A missing or empty tm attribute reads as 0. Any non-numeric text makes CInt throw
        ' InvalidCastException.
        Return If(String.IsNullOrEmpty(CStr(Source.Time)), 0, CInt(CStr(Source.Time)))
      End Get
    End Property
  End Class
End Namespace
