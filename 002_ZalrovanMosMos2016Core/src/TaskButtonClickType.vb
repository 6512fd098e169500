''' <summary>
''' タスクボタンのクリック操作タイプのenum
''' </summary>
Public Enum TaskButtonClickType

    ''' <summary>
    ''' 解答を見る
    ''' </summary>
    ViewAnswer = 0

    ''' <summary>
    ''' 動画を見る
    ''' </summary>
    ViewMovie = 1

    ''' <summary>
    ''' 操作方法
    ''' </summary>
    [Try] = 2


    ''' <summary>
    ''' リトライする
    ''' </summary>
    Retry = 3


End Enum
