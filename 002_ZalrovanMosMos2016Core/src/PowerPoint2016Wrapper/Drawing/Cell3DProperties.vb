' Wraps a table cell's 3-D settings. The preset material is read on each call, while the bevel and
' light rig children are wrapped on first access and cached.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Cell3DProperties
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.Cell3DProperties)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.Cell3DProperties)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property PresetMaterial As Global.DocumentFormat.OpenXml.Drawing.PresetMaterialTypeValues
            Get
                ' An absent material falls back to the enum type's default value through Return
                ' Nothing.
                If Source.PresetMaterial Is Nothing Then
                    Return Nothing
                End If
                ' The attribute object itself is returned and becomes the enum through the SDK's
                ' implicit conversion.
                Return Source.PresetMaterial
            End Get
        End Property
        Private _bevel As Bevel
        Public ReadOnly Property Bevel As Bevel
            Get
                ' Presence is checked before the cache, so a missing bevel returns Nothing without
                ' caching anything.
                If Source.Bevel Is Nothing Then
                    Return Nothing
                End If
                If _bevel Is Nothing Then
                    _bevel = New Bevel(Document, Source.Bevel)
                End If
                Return _bevel
            End Get
        End Property
        Private _lightRig As LightRig
        Public ReadOnly Property LightRig As LightRig
            Get
                If Source.LightRig Is Nothing Then
                    Return Nothing
                End If
                If _lightRig Is Nothing Then
                    _lightRig = New LightRig(Document, Source.LightRig)
                End If
                Return _lightRig
            End Get
        End Property
    End Class
End Namespace
