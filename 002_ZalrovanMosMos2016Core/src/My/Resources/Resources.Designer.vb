Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    'このクラスは StronglyTypedResourceBuilder クラスが ResGen
    'または Visual Studio のようなツールを使用して自動生成されました。
    'メンバーを追加または削除するには、.ResX ファイルを編集して、/str オプションと共に
    'ResGen を実行し直すか、または VS プロジェクトをビルドし直します。
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalrovan.Mos.Mos2016.Core.Resources", GetType(Resources).Assembly)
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
        '''  {0}[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property AboutMessageFormat() As String
            Get
                Return ResourceManager.GetString("AboutMessageFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  {0} 体験版[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property AboutMessageFormatForTrial() As String
            Get
                Return ResourceManager.GetString("AboutMessageFormatForTrial", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property BackButton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BackButton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property CompileMSHelpFile_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CompileMSHelpFile_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Microsoft、Windows、PowerPoint、Excel、Word は、米国 Microsoft Corporation の米国およびその他の国における登録商標または商標です。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property Disclaimer() As String
            Get
                Return ResourceManager.GetString("Disclaimer", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  問題の準備中にエラーが発生したため、テストを中止しました。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ErrorExceptionMessage() As String
            Get
                Return ResourceManager.GetString("ErrorExceptionMessage", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Invalid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Invalid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property InValid16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InValid16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property InValidBar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("InValidBar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property loading() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loading", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  100 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MeanDriveSpace() As String
            Get
                Return ResourceManager.GetString("MeanDriveSpace", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Media_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Media_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  テストの実施中はアプリケーションを終了できません。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageAbortOfficeExit() As String
            Get
                Return ResourceManager.GetString("MessageAbortOfficeExit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  テストを中止します。よろしいですか？[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageAbortTest() As String
            Get
                Return ResourceManager.GetString("MessageAbortTest", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  テストを終了して採点します。よろしいですか？[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageFinishTest() As String
            Get
                Return ResourceManager.GetString("MessageFinishTest", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  不合格です。次回がんばってください。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageInValid() As String
            Get
                Return ResourceManager.GetString("MessageInValid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  この問題の動画解答が見つかりません。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageMovieNone() As String
            Get
                Return ResourceManager.GetString("MessageMovieNone", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  {0} に書き込めません。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageNotEnoughSpaceOrNotReady() As String
            Get
                Return ResourceManager.GetString("MessageNotEnoughSpaceOrNotReady", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  成績データ {0} を保存できませんでした。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageNotEnoughSpaceOrNotReadyRetry() As String
            Get
                Return ResourceManager.GetString("MessageNotEnoughSpaceOrNotReadyRetry", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  ログファイル {0} をデスクトップに出力しました。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageOutputLogComplete() As String
            Get
                Return ResourceManager.GetString("MessageOutputLogComplete", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  ログファイルをデスクトップに出力します。よろしいですか？ に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageOutputLogFile() As String
            Get
                Return ResourceManager.GetString("MessageOutputLogFile", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  このプロジェクトを最初の状態に戻します。よろしいですか？[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageResetTest() As String
            Get
                Return ResourceManager.GetString("MessageResetTest", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  解答ファイルが見つかりません。[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageResultFileNotFound() As String
            Get
                Return ResourceManager.GetString("MessageResultFileNotFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  体験版では動画解答をご利用いただけません。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageTrialHasNoMovie() As String
            Get
                Return ResourceManager.GetString("MessageTrialHasNoMovie", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  合格です。おめでとうございます。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageValid() As String
            Get
                Return ResourceManager.GetString("MessageValid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  MOS模擬テスト動画 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MovieDirectoryName() As String
            Get
                Return ResourceManager.GetString("MovieDirectoryName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property PointBar_BackgroundImage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PointBar_BackgroundImage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Print_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Print_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Printer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Printer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  {0} of {1} に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ProgressFormat() As String
            Get
                Return ResourceManager.GetString("ProgressFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Redo_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Redo_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  hh\:mm\:ss に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property RequiredTimeFormat() As String
            Get
                Return ResourceManager.GetString("RequiredTimeFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Rerun_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Rerun_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Result_{0}_{1}{2} に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ResultFileNameFormat() As String
            Get
                Return ResourceManager.GetString("ResultFileNameFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property RunChecked_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RunChecked_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  50 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property TestReslutMaxCount() As String
            Get
                Return ResourceManager.GetString("TestReslutMaxCount", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Tile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Tile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  &lt;xsl:stylesheet version="1.0" xmlns:xsl="http://www.w3.org/1999/XSL/Transform"&gt;[残りの文字列は切り詰められました] に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property UpdateInfo() As String
            Get
                Return ResourceManager.GetString("UpdateInfo", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Valid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Valid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Valid16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Valid16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ValidateDocument_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValidateDocument_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ValidBar() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ValidBar", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property WorkItemGroup_24x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("WorkItemGroup_24x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property ZalrovanLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZalrovanLogo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
