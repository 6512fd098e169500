''' <summary>
''' アプリケーション起動時におこなう初期化処理を実装するためのクラス
''' </summary>
Public MustInherit Class AbstractStartupWorker

    ''' <summary>
    ''' Anyone can read this, but only code in the same assembly can assign it, through the Friend
    ''' setter.
    ''' </summary>
    Private _officeManager As AbstractOfficeManager

    ''' <summary>
    ''' マネジャー
    ''' </summary>
    Public Property OfficeManager As AbstractOfficeManager
        Get
            Return _officeManager
        End Get
        Friend Set(value As AbstractOfficeManager)
            _officeManager = value
        End Set
    End Property

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    Public MustOverride Sub InitializeStartup()

    ''' <summary>
    ''' 初期化処理のロールバック
    ''' </summary>
    Public MustOverride Sub RollbackStartup()

    ''' <summary>非表示にする必要のある実行ファイル、dll等がある場合定義する</summary>
    Public Overridable ReadOnly Property ResourceVisibleFileNames As List(Of String)
        Get
            ' The base default of Nothing means there are no file names; a subclass overrides this
            ' to supply its list.
            Return Nothing
        End Get
    End Property
End Class
