Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Exposes the rig preset and light direction of the wrapped element as SDK enum values.
    ''' Nothing is cached, and each read goes to the source.
    ''' </summary>
    Public Class LightRig
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LightRig)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LightRig)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' There is no Nothing check here, so the element must carry dir. When the attribute is
        ''' absent, reading Value throws NullReferenceException.
        ''' </summary>
        Public ReadOnly Property Direction As DocumentFormat.OpenXml.Drawing.LightRigDirectionValues
            Get
                Return Source.Direction.Value
            End Get
        End Property

        ''' <summary>
        ''' Same rule as Direction: a missing rig attribute makes this read throw instead of
        ''' returning a default.
        ''' </summary>
        Public ReadOnly Property Rig As DocumentFormat.OpenXml.Drawing.LightRigValues
            Get
                Return Source.Rig.Value
            End Get
        End Property
    End Class
End Namespace
