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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Zalrovan.Mos.PowerPoint2019.Resources", GetType(Resources).Assembly)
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
        '''  バージョン情報 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property AboutForm_Text() As String
            Get
                Return ResourceManager.GetString("AboutForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  p{0}-{1}-f.pptx に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property AnswerFileNameFormat() As String
            Get
                Return ResourceManager.GetString("AnswerFileNameFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  POWERPNT に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ApplicationNames() As String
            Get
                Return ResourceManager.GetString("ApplicationNames", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  #D24726 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property BaseColorName() As String
            Get
                Return ResourceManager.GetString("BaseColorName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  問題 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property CommandForm_Text() As String
            Get
                Return ResourceManager.GetString("CommandForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  .pptx に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property CourseApplicationExtension() As String
            Get
                Return ResourceManager.GetString("CourseApplicationExtension", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  PowerPoint 2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property CourseName() As String
            Get
                Return ResourceManager.GetString("CourseName", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  2019/6/1 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FirstReleaseDate() As String
            Get
                Return ResourceManager.GetString("FirstReleaseDate", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  1000 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property FullPoint() As String
            Get
                Return ResourceManager.GetString("FullPoint", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  成績の確認と復習 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property HistoryForm_Text() As String
            Get
                Return ResourceManager.GetString("HistoryForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  P に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property InitialChar() As String
            Get
                Return ResourceManager.GetString("InitialChar", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  問題文 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property InstructionsForm_Text() As String
            Get
                Return ResourceManager.GetString("InstructionsForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  True に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property IsResultFileToBinaly() As String
            Get
                Return ResourceManager.GetString("IsResultFileToBinaly", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  採点結果 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MarkResultForm_Text() As String
            Get
                Return ResourceManager.GetString("MarkResultForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  MOS 模擬テスト PowerPoint 2019 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MenuForm_Text() As String
            Get
                Return ResourceManager.GetString("MenuForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  制限時間になりました。テストを終了します。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageArrivedAtTimeLimit() As String
            Get
                Return ResourceManager.GetString("MessageArrivedAtTimeLimit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  制限時間になりました。ダイアログボックスが閉じられたため、テストを終了します。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageArrivedAtTimeLimitWithDialogClose() As String
            Get
                Return ResourceManager.GetString("MessageArrivedAtTimeLimitWithDialogClose", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Office アプリケーションを終了できませんでした。Office アプリケーションをすべて終了してから、もう一度起動してください。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageCouldNotEndOfficeApplication() As String
            Get
                Return ResourceManager.GetString("MessageCouldNotEndOfficeApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Excel を終了できませんでした。Excel を終了してから、もう一度起動してください。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageCouldNotEndSubApplication() As String
            Get
                Return ResourceManager.GetString("MessageCouldNotEndSubApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  模擬テストは既に起動しています。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageDoubleBoot() As String
            Get
                Return ResourceManager.GetString("MessageDoubleBoot", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Office アプリケーションが起動しています。終了して模擬テストを開始しますか？保存していない内容は失われます。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageIsAlreadyRunOfficeApplication() As String
            Get
                Return ResourceManager.GetString("MessageIsAlreadyRunOfficeApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Excel が起動しています。終了して模擬テストを開始しますか？保存していない内容は失われます。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageIsAlreadyRunSubApplication() As String
            Get
                Return ResourceManager.GetString("MessageIsAlreadyRunSubApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  PowerPoint 2019 がインストールされていないため、模擬テストを起動できません。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageIsNotInstalledOfficeApplication() As String
            Get
                Return ResourceManager.GetString("MessageIsNotInstalledOfficeApplication", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  PowerPoint のダイアログボックスが開いています。ダイアログボックスを閉じてから操作してください。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageOfficeDialogIsOpen() As String
            Get
                Return ResourceManager.GetString("MessageOfficeDialogIsOpen", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  制限時間になりました。PowerPoint のダイアログボックスを閉じてください。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageOfficeDialogIsOpenAndTimeLimit() As String
            Get
                Return ResourceManager.GetString("MessageOfficeDialogIsOpenAndTimeLimit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  テスト用のファイルが使用中です。ファイルを閉じてから [再試行] をクリックしてください。 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MessageTestFileUsed() As String
            Get
                Return ResourceManager.GetString("MessageTestFileUsed", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  練習モード に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ModeForm_PracticeLabel_Text() As String
            Get
                Return ResourceManager.GetString("ModeForm_PracticeLabel_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  ランダムモード に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ModeForm_RandamLabel_Text() As String
            Get
                Return ResourceManager.GetString("ModeForm_RandamLabel_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  本番モード に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ModeForm_RealModeLabel_Text() As String
            Get
                Return ResourceManager.GetString("ModeForm_RealModeLabel_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  モードの選択 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ModeForm_Text() As String
            Get
                Return ResourceManager.GetString("ModeForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  (アイコン) に類似した型 System.Drawing.Icon のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property MosIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MosIcon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  {0}-{1}-{2}.mp4 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property MovieFileNameFormat() As String
            Get
                Return ResourceManager.GetString("MovieFileNameFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  p{0}-{1}-{2}.pptx に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property QuestionFileNameFormat() As String
            Get
                Return ResourceManager.GetString("QuestionFileNameFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  50 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property RealModeTimeLimit() As String
            Get
                Return ResourceManager.GetString("RealModeTimeLimit", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  p{0}-{1}-{2}.zip に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ResourceFileNameFormat() As String
            Get
                Return ResourceManager.GetString("ResourceFileNameFormat", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  リソース に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ResourcesForm_Text() As String
            Get
                Return ResourceManager.GetString("ResourcesForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  結果の確認 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ResultImageForm_Text() As String
            Get
                Return ResourceManager.GetString("ResultImageForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  結果の確認 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property ResultImagesForm_Text() As String
            Get
                Return ResourceManager.GetString("ResultImagesForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  オプション に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SettingsForm_Text() As String
            Get
                Return ResourceManager.GetString("SettingsForm_Text", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  700 に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SuccessPoint() As String
            Get
                Return ResourceManager.GetString("SuccessPoint", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  http://127.0.0.1:8080/ に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property SupportSiteUrl() As String
            Get
                Return ResourceManager.GetString("SupportSiteUrl", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  型 System.Drawing.Bitmap のローカライズされたリソースを検索します。
        '''</summary>
        Friend ReadOnly Property Title() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Title", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  http://127.0.0.1:8080/UpdateInfo.xml に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property UpdateInfoFileUrls() As String
            Get
                Return ResourceManager.GetString("UpdateInfoFileUrls", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  プレゼンテーション に類似しているローカライズされた文字列を検索します。
        '''</summary>
        Friend ReadOnly Property WorkbookName() As String
            Get
                Return ResourceManager.GetString("WorkbookName", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
