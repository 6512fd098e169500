''' <summary>
''' PowerPoint 2016 (16.0) のユーザー設定のレジストリ (HKCU\Software\Microsoft\Office\16.0\PowerPoint) を読み書きするクラス
''' </summary>
''' <typeparam name="T">値の型 (キーの全値を扱う場合 Dictionary(Of String, Object))</typeparam>
Public Class PowerPointRegistry(Of T)

#Region "フィールド"

    ''' <summary>
    ''' PowerPoint のユーザー設定のキー
    ''' </summary>
    Private Const PowerPointKeyPath As String = "Software\Microsoft\Office\16.0\PowerPoint"

    Private ReadOnly _keyPath As String
    ''' <summary>
    ''' This is Nothing for TaskpaneMRU, which is used through the whole-key methods. The
    ''' single-value methods pass this name straight to the registry API.
    ''' </summary>
    Private ReadOnly _valueName As String

#End Region

#Region "コンストラクタ"

    ''' <param name="subKeyName">PowerPoint のキーの下のキー名</param>
    ''' <param name="valueName">値の名前 (キーの全値を扱う場合 Nothing)</param>
    Private Sub New(ByVal subKeyName As String, ByVal valueName As String)
        ' For example, subKeyName "Options" gives
        ' Software\Microsoft\Office\16.0\PowerPoint\Options. Every method opens this path under
        ' HKEY_CURRENT_USER.
        _keyPath = PowerPointKeyPath & "\" & subKeyName
        _valueName = valueName
    End Sub

#End Region

#Region "設定項目"

    ''' <summary>作業ウィンドウ (スライドの再利用など) の最近使ったファイル一覧: キー TaskpaneMRU の全値</summary>
    Public Shared ReadOnly Property TaskpaneMRU As New PowerPointRegistry(Of T)("TaskpaneMRU", Nothing)

    ''' <summary>文章校正のオプション (3: 言語を自動判別する): Options\PowerPointSpellingOptions (DWORD)</summary>
    Public Shared ReadOnly Property PowerPointSpellingOptions As New PowerPointRegistry(Of T)("Options", "PowerPointSpellingOptions")

    ''' <summary>[描画] タブの表示 (1: 表示): Options\DrawInkTab (DWORD)</summary>
    Public Shared ReadOnly Property DrawInkTab As New PowerPointRegistry(Of T)("Options", "DrawInkTab")

    ''' <summary>[描画] タブのペンの一覧: Options\InkToolboxPens (複数行文字列)</summary>
    Public Shared ReadOnly Property InkToolboxPens As New PowerPointRegistry(Of T)("Options", "InkToolboxPens")

#End Region

#Region "値"

    ''' <summary>
    ''' キーと値の有無、値を取得します。
    ''' </summary>
    ''' <returns>値が無い場合 Value は既定値</returns>
    Public Function GetRegistoryInfo() As RegistoryInfo(Of T)
        ' The key is opened read-only, and the Using block disposes it on every return path below.
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_keyPath, False)
            If key Is Nothing Then
                ' A missing key gives flags (False, False), a missing value gives (True, False),
                ' and a found value gives (True, True) with the data converted by CType. Value is
                ' Nothing in the first two cases.
                Return New RegistoryInfo(Of T)(False, False, Nothing)
            End If
            Dim value = key.GetValue(_valueName)
            If value Is Nothing Then
                Return New RegistoryInfo(Of T)(True, False, Nothing)
            End If
            Return New RegistoryInfo(Of T)(True, True, CType(value, T))
        End Using
    End Function

    ''' <summary>
    ''' GetRegistoryInfo で取得した状態に戻します。値が無かった場合は値を削除します。Nothing の場合は何もしません。
    ''' </summary>
    Public Sub SetRegistoryInfo(ByVal info As RegistoryInfo(Of T))
        ' Restores a snapshot: a value that existed is written back, and one that did not is
        ' deleted. The key itself is never removed, even when the snapshot found it missing.
        If info Is Nothing Then Return
        If info.HasName Then
            SetValueToRegistry(info.Value)
            Return
        End If
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_keyPath, True)
            If key IsNot Nothing Then
                ' The False argument stops DeleteValue from throwing when the value is already
                ' gone.
                key.DeleteValue(_valueName, False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 値を書き込みます (キーが無い場合は作成します)。
    ''' </summary>
    Public Sub SetValueToRegistry(ByVal value As T)
        ' CreateSubKey opens the key for writing and creates it and any missing parent keys, so a
        ' missing key is not an error here.
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_keyPath)
            ' SetValue picks the registry kind from the runtime type. For example, an Integer is
            ' stored as DWORD and a String array as a multi-line string.
            key.SetValue(_valueName, value)
        End Using
    End Sub

#End Region

#Region "キーの全値"

    ''' <summary>
    ''' キーの全値を名前と値の組で取得します (キーが無い場合は空)。
    ''' </summary>
    Public Function GetValuesByRegistry() As T
        Dim values As New Dictionary(Of String, Object)
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(_keyPath, False)
            If key IsNot Nothing Then
                For Each name In key.GetValueNames()
                    ' DoNotExpandEnvironmentNames returns expandable strings as stored, with
                    ' %NAME% references left unexpanded in the text.
                    values.Add(name, key.GetValue(name, Nothing, Microsoft.Win32.RegistryValueOptions.DoNotExpandEnvironmentNames))
                Next
            End If
        End Using
        ' The dictionary is boxed and cast to T, so this fits the whole-key use, where T is
        ' Dictionary(Of String, Object).
        Return CType(CObj(values), T)
    End Function

    ''' <summary>
    ''' キーの全値を置き換えます。Nothing の場合は全値を削除します。
    ''' </summary>
    Public Sub SetValuesToRegistry(ByVal values As T)
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(_keyPath)
            ' Every existing value is deleted first, so the key ends up holding exactly the given
            ' pairs. Passing Nothing leaves the key present but empty.
            For Each name In key.GetValueNames()
                key.DeleteValue(name)
            Next
            If values Is Nothing Then Return
            ' Each pair goes through SetValue, so its registry kind comes from the boxed object's
            ' type, as in SetValueToRegistry.
            For Each pair In DirectCast(CObj(values), Dictionary(Of String, Object))
                key.SetValue(pair.Key, pair.Value)
            Next
        End Using
    End Sub

#End Region

End Class
