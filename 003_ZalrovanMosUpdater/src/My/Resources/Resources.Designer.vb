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
        
        '''<summary>
        '''  共通で使用する、キャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalrovan.Mos.Updater.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  厳密に型指定されたこのリソース クラスを使用して、すべての検索リソースに対し、
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property loading() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loading", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  動作確認用アプリケーションが既に起動しています。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageDoubleBoot() As String
            Get
                Return ResourceManager.GetString("MessageDoubleBoot", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  MS-Excel2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019Code() As String
            Get
                Return ResourceManager.GetString("MosExcel2019Code", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #468732 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019Color() As String
            Get
                Return ResourceManager.GetString("MosExcel2019Color", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #undefined に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019DisplayName() As String
            Get
                Return ResourceManager.GetString("MosExcel2019DisplayName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  MS-Excel2019上級 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019ExCode() As String
            Get
                Return ResourceManager.GetString("MosExcel2019ExCode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #3A2677 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019ExColor() As String
            Get
                Return ResourceManager.GetString("MosExcel2019ExColor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #undefined に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019ExDisplayName() As String
            Get
                Return ResourceManager.GetString("MosExcel2019ExDisplayName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Excel2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019ExeName() As String
            Get
                Return ResourceManager.GetString("MosExcel2019ExeName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Excel2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019ExExeName() As String
            Get
                Return ResourceManager.GetString("MosExcel2019ExExeName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019ExTitle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosExcel2019ExTitle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosExcel2019Title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosExcel2019Title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosPowerPoint2016title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosPowerPoint2016title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  MS-PowerPoint2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosPowerPoint2019Code() As String
            Get
                Return ResourceManager.GetString("MosPowerPoint2019Code", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #c55a11 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosPowerPoint2019Color() As String
            Get
                Return ResourceManager.GetString("MosPowerPoint2019Color", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #undefined に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosPowerPoint2019DisplayName() As String
            Get
                Return ResourceManager.GetString("MosPowerPoint2019DisplayName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Powerpnt2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosPowerPoint2019ExeName() As String
            Get
                Return ResourceManager.GetString("MosPowerPoint2019ExeName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosPowerPoint2019title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosPowerPoint2019title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  MS-Word2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019Code() As String
            Get
                Return ResourceManager.GetString("MosWord2019Code", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #2b5796 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019Color() As String
            Get
                Return ResourceManager.GetString("MosWord2019Color", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #undefined に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019DisplayName() As String
            Get
                Return ResourceManager.GetString("MosWord2019DisplayName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  MS-Word2019上級 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019ExCode() As String
            Get
                Return ResourceManager.GetString("MosWord2019ExCode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #085839 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019ExColor() As String
            Get
                Return ResourceManager.GetString("MosWord2019ExColor", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  #undefined に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019ExDisplayName() As String
            Get
                Return ResourceManager.GetString("MosWord2019ExDisplayName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  winword2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019ExeName() As String
            Get
                Return ResourceManager.GetString("MosWord2019ExeName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  winword2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019ExExeName() As String
            Get
                Return ResourceManager.GetString("MosWord2019ExExeName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019ExTitle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosWord2019ExTitle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosWord2019Title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MosWord2019Title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  &lt;img≧error≦ を型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Valid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Valid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
