Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalrovan.Mos.UpdateManager.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property MessageDoubleBoot() As String
            Get
                Return ResourceManager.GetString("MessageDoubleBoot", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MosExcel2013Color() As String
            Get
                Return ResourceManager.GetString("MosExcel2013Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MosExcel2013ExColor() As String
            Get
                Return ResourceManager.GetString("MosExcel2013ExColor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MosExcel2016() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MosExcel2016", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MosExcel2016Ex() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MosExcel2016Ex", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MosExcel2016ExTitle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosExcel2016ExTitle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MosExcel2016Title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosExcel2016Title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MosPowerPoint2013Color() As String
            Get
                Return ResourceManager.GetString("MosPowerPoint2013Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MosPowerPoint2016() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MosPowerPoint2016", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MosPowerPoint2016title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosPowerPoint2016title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MosWord2013Color() As String
            Get
                Return ResourceManager.GetString("MosWord2013Color", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MosWord2013ExColor() As String
            Get
                Return ResourceManager.GetString("MosWord2013ExColor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MosWord2016() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MosWord2016", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MosWord2016Ex() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MosWord2016Ex", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MosWord2016ExTitle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosWord2016ExTitle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MosWord2016Title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosWord2016Title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
