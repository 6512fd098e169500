''' <summary>
''' A processing screen that displays the application icon, the caption, a title image and a loading
''' image on the shared base color. The constructor runs the designer's InitializeComponent first
''' and then Initialize, and that order is required because Initialize sets properties on MenuPanel,
''' TitlePictureBox and LoadingPictureBox, which exist only after InitializeComponent has created
''' them.
''' </summary>
Public Class ProgressForm

    '*******************************************************************************
    '　Class　　　     :　ProgressForm
    '　Function　　　  :　処理中画面
    '　Create          :　2017/02/03
    '*******************************************************************************
    '*******************************************************************************
    ' 変数定義
    '*******************************************************************************

    '*******************************************************************************
    ' コントロールイベント　処理無し
    '*******************************************************************************

    '*******************************************************************************
    ' メソッド
    '*******************************************************************************
    ''' <summary>
    ''' 処理中画面の初期化
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub Initialize()
        Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Text = AssemblyUtility.GetFormText(Me)

        ' The menu panel and the form take the same base color, so the panel blends into the form
        ' background.
        MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)
        BackColor = AssemblyUtility.GetBaseColor(Nothing)

        TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)
        ' The loading image comes straight from the project resources rather than through
        ' AssemblyUtility.
        LoadingPictureBox.Image = My.Resources.loading

    End Sub

    '*******************************************************************************
    ' コンストラクタ 
    '*******************************************************************************
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Initialize()
    End Sub        'New

End Class
