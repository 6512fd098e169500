''' <summary>
''' コース(エントリ アセンブリ = 各試験プログラムの exe)が持つリソースや型を読み出すシェアードメソッドを保持するクラス
''' </summary>
''' <remarks>
''' Texts, images and the icon come from the entry assembly's My.Resources (manifest resource
''' "{root namespace}.Resources"), keyed by the enum member names of ResourceNames, MessageTypes and
''' ResourcePropertyName. An assembly argument of Nothing means the entry assembly.
''' </remarks>
Public Class AssemblyUtility

#Region "フィールド定数"

    ''' <summary>
    ''' My.Resources のマニフェスト リソース名の末尾
    ''' </summary>
    Private Const ResourcesManifestSuffix As String = ".Resources.resources"

    ''' <summary>
    ''' フォームタイトルのリソース名フォーマット ({0}: フォームの型名)
    ''' </summary>
    Private Const FormTextNameFormat As String = "{0}_Text"

    ''' <summary>
    ''' 動画ファイル名フォーマットのリソース名
    ''' </summary>
    Private Const MovieFileNameFormatName As String = "MovieFileNameFormat"

    ''' <summary>
    ''' MOS アイコンのリソース名
    ''' </summary>
    Private Const MosIconName As String = "MosIcon"

    ''' <summary>
    ''' アセンブリごとのリソースマネージャー
    ''' </summary>
    Private Shared ReadOnly _resourceManagers As New Dictionary(Of System.Reflection.Assembly, System.Resources.ResourceManager)

#End Region

#Region "テキスト"

    ''' <summary>
    ''' エントリ アセンブリのリソースから設定テキストを取得します。
    ''' </summary>
    ''' <param name="name">リソース名</param>
    ''' <returns>テキスト (定義されていない場合 Nothing)</returns>
    Friend Shared Function GetResourceText(ByVal name As ResourceNames) As String
        Return GetText(Nothing, name.ToString())
    End Function

    ''' <summary>
    ''' エントリ アセンブリのリソースからメッセージ テキストを取得します。
    ''' </summary>
    ''' <param name="type">メッセージの種類</param>
    ''' <returns>テキスト (定義されていない場合 Nothing)</returns>
    Friend Shared Function GetMessageText(ByVal type As MessageTypes) As String
        Return GetText(Nothing, type.ToString())
    End Function

    ''' <summary>
    ''' アプリケーション名 (アセンブリのタイトル、無ければ製品名、無ければアセンブリ名) を取得します。
    ''' </summary>
    Public Shared Function GetApplicationName(Optional ByVal asm As System.Reflection.Assembly = Nothing) As String
        asm = GetTargetAssembly(asm)
        Dim title = GetAttribute(Of System.Reflection.AssemblyTitleAttribute)(asm)
        If title IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(title.Title) Then Return title.Title
        Dim product = GetAttribute(Of System.Reflection.AssemblyProductAttribute)(asm)
        If product IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(product.Product) Then Return product.Product
        Return asm.GetName().Name
    End Function

    ''' <summary>
    ''' フォームのタイトルを取得します。
    ''' </summary>
    ''' <param name="form">対象フォーム</param>
    ''' <returns>"{フォームの型名}_Text" のテキスト。定義が無い場合 (ProgressForm, TaskListForm 等) はメニューフォームのタイトル</returns>
    Public Shared Function GetFormText(ByVal form As Form) As String
        Dim text = GetText(Nothing, String.Format(FormTextNameFormat, form.GetType().Name))
        If String.IsNullOrEmpty(text) Then
            text = GetResourceText(ResourceNames.MenuForm_Text)
        End If
        Return text
    End Function

    ''' <summary>
    ''' コースのアプリケーション拡張子 (一覧の先頭、例 ".pptx") を取得します。
    ''' </summary>
    Public Shared Function GetCourseApplicationExtension() As String
        Return GetResourceText(ResourceNames.CourseApplicationExtension).Split(","c).First().Trim()
    End Function

    ''' <summary>
    ''' コース名を取得します。
    ''' </summary>
    Public Shared Function GetCourseName() As String
        Return GetResourceText(ResourceNames.CourseName)
    End Function

    ''' <summary>
    ''' 満点を取得します。
    ''' </summary>
    Public Shared Function GetFullPoint() As Integer
        Return CInt(GetResourceText(ResourceNames.FullPoint))
    End Function

    ''' <summary>
    ''' 合格点を取得します。
    ''' </summary>
    Public Shared Function GetSuccessPoint() As Integer
        Return CInt(GetResourceText(ResourceNames.SuccessPoint))
    End Function

    ''' <summary>
    ''' 本番モードの制限時間 (分) を取得します。
    ''' </summary>
    Public Shared Function GetRealModeTimeLimit() As Integer
        Return CInt(GetResourceText(ResourceNames.RealModeTimeLimit))
    End Function

    ''' <summary>
    ''' 動画ファイル名フォーマットを取得します。"not supported" の場合、動画は提供されません。
    ''' </summary>
    Public Shared Function GetMovieFileNameFormat() As String
        Return GetText(Nothing, MovieFileNameFormatName)
    End Function

    ''' <summary>
    ''' アセンブリのルート名前空間 (例 "Zalrovan.Mos.PowerPoint2016") を取得します。
    ''' </summary>
    ''' <remarks>
    ''' The VB compiler names My.Resources' manifest resource "{RootNamespace}.Resources.resources",
    ''' whatever the entry point or MyType is, so its prefix is the root namespace. An assembly
    ''' without one falls back to its name, the SDK default of RootNamespace.
    ''' </remarks>
    Public Shared Function GetNamespace(Optional ByVal asm As System.Reflection.Assembly = Nothing) As String
        asm = GetTargetAssembly(asm)
        Dim resourceName = asm.GetManifestResourceNames().FirstOrDefault(Function(n) n.EndsWith(ResourcesManifestSuffix, StringComparison.Ordinal))
        If resourceName Is Nothing Then
            Return asm.GetName().Name
        End If
        Return resourceName.Substring(0, resourceName.Length - ResourcesManifestSuffix.Length)
    End Function

#End Region

#Region "色"

    ''' <summary>
    ''' ベースカラー (リソース BaseColorName: "Blue" 等の色名または "#RRGGBB") を取得します。
    ''' </summary>
    Public Shared Function GetBaseColor(Optional ByVal asm As System.Reflection.Assembly = Nothing) As Color
        Return ColorTranslator.FromHtml(GetText(asm, ResourceNames.BaseColorName.ToString()).Trim())
    End Function

    ''' <summary>
    ''' ベースカラーより明るいサブカラー (ボタンのマウスオーバー、表の見出し) を取得します。
    ''' </summary>
    Public Shared Function GetBaseSubColor() As Color
        Return BlendWithWhite(GetBaseColor(Nothing), 0.3)
    End Function

    ''' <summary>
    ''' 白地の上で使うベースカラーの淡色 (白地メニューのマウスオーバー) を取得します。
    ''' </summary>
    Public Shared Function GetBaseSubColorForWhite() As Color
        Return BlendWithWhite(GetBaseColor(Nothing), 0.8)
    End Function

    ''' <summary>
    ''' 白地の上で使うベースカラーのさらに淡い色 (表の交互行) を取得します。
    ''' </summary>
    Public Shared Function GetBaseSubColorForWhiteLight() As Color
        Return BlendWithWhite(GetBaseColor(Nothing), 0.9)
    End Function

    ''' <summary>
    ''' 色を白に近づけます。
    ''' </summary>
    ''' <param name="ratio">白の割合 (0: 元の色、1: 白)</param>
    Private Shared Function BlendWithWhite(ByVal baseColor As Color, ByVal ratio As Double) As Color
        Dim blend = Function(value As Integer) CInt(value + (255 - value) * ratio)
        Return Color.FromArgb(blend(baseColor.R), blend(baseColor.G), blend(baseColor.B))
    End Function

#End Region

#Region "画像"

    ''' <summary>
    ''' エントリ アセンブリのリソースから画像を取得します。
    ''' </summary>
    Public Shared Function GetResourceBitmap(ByVal name As ResourcePropertyName) As Bitmap
        Return DirectCast(GetResourceManager(Nothing).GetObject(name.ToString()), Bitmap)
    End Function

    ''' <summary>
    ''' MOS アイコン (リソース MosIcon) を取得します。
    ''' </summary>
    Public Shared Function GetResourceMosIcon(Optional ByVal asm As System.Reflection.Assembly = Nothing) As Icon
        Return DirectCast(GetResourceManager(asm).GetObject(MosIconName), Icon)
    End Function

#End Region

#Region "ワーカー"

    ''' <summary>
    ''' エントリ アセンブリの "{ルート名前空間}.{name}" の設定ワーカーを生成します。
    ''' </summary>
    ''' <returns>型が無い場合 Nothing</returns>
    Friend Shared Function GetSettingsWorker(ByVal name As String) As AbstractSettingsWorker
        Return DirectCast(NewEntryAssemblyInstance(name), AbstractSettingsWorker)
    End Function

    ''' <summary>
    ''' エントリ アセンブリの "{ルート名前空間}.{name}" の起動ワーカーを生成し、マネジャーを設定します。
    ''' </summary>
    ''' <returns>型が無い場合 Nothing</returns>
    Friend Shared Function GetStartupWorker(ByVal name As String, ByVal manager As AbstractOfficeManager) As AbstractStartupWorker
        Dim worker = DirectCast(NewEntryAssemblyInstance(name), AbstractStartupWorker)
        If worker IsNot Nothing Then
            worker.OfficeManager = manager
        End If
        Return worker
    End Function

    ''' <summary>
    ''' エントリ アセンブリの "{ルート名前空間}.{name}" のインスタンスを生成します。
    ''' </summary>
    ''' <returns>型が無い場合 Nothing</returns>
    Friend Shared Function NewEntryAssemblyInstance(ByVal name As String) As Object
        Dim asm = GetTargetAssembly(Nothing)
        Dim workerType = asm.GetType(String.Format("{0}.{1}", GetNamespace(asm), name), False)
        If workerType Is Nothing Then
            Return Nothing
        End If
        Return Activator.CreateInstance(workerType)
    End Function

#End Region

#Region "内部処理"

    Private Shared Function GetTargetAssembly(ByVal asm As System.Reflection.Assembly) As System.Reflection.Assembly
        Return If(asm, System.Reflection.Assembly.GetEntryAssembly())
    End Function

    Private Shared Function GetAttribute(Of T As Attribute)(ByVal asm As System.Reflection.Assembly) As T
        Return DirectCast(Attribute.GetCustomAttribute(asm, GetType(T)), T)
    End Function

    Private Shared Function GetResourceManager(ByVal asm As System.Reflection.Assembly) As System.Resources.ResourceManager
        asm = GetTargetAssembly(asm)
        SyncLock _resourceManagers
            If Not _resourceManagers.ContainsKey(asm) Then
                _resourceManagers.Add(asm, New System.Resources.ResourceManager(GetNamespace(asm) & ".Resources", asm))
            End If
            Return _resourceManagers(asm)
        End SyncLock
    End Function

    Private Shared Function GetText(ByVal asm As System.Reflection.Assembly, ByVal name As String) As String
        Return GetResourceManager(asm).GetString(name)
    End Function

#End Region

End Class
