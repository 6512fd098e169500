' Two shell helpers. GetFileProperty opens the file's folder through the Shell automation object.
' It returns the value of the detail column whose header equals the given name, or an empty string
' when no header matches. GetShieldIcon asks SHGetStockIconInfo for the shield stock icon and
' returns a managed copy of it.
Imports System.IO
Imports System.Text

Public Class Shell32APIUtility


    ''' <summary>
    ''' Fixed length of szPath; the marshalled size written into cbSize depends on it.
    ''' </summary>
    Const MAX_PATH As Integer = 260

    Const SIID_SHIELD As UInt32 = &H4D
    Const SHGSI_ICON As UInt32 = &H100
    Const SHGSI_LARGEICON As UInt32 = &H0
    Const SHGSI_SMALLICON As UInt32 = &H1

    ' Use CharSet.Unicode on Windows NT, Windows 2000 or later.
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Unicode)>
    Private Structure SHSTOCKICONINFO
        ''' <summary>
        ''' The API checks this size against the layout it expects; GetShieldIcon sets it from
        ''' Marshal.SizeOf.
        ''' </summary>
        Public cbSize As UInteger
        Public hIcon As IntPtr
        Public iSysIconIndex As Integer
        Public iIcon As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public szPath As String
    End Structure

    <System.Runtime.InteropServices.DllImport("shell32.dll")> _
    Private Shared Function SHGetStockIconInfo(ByVal siid As UInt32, ByVal uFlags As UInt32, ByRef sii As SHSTOCKICONINFO) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll")> _
    Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
    End Function


    Public Shared Function GetFileProperty(file As FileInfo, propertyName As String) As String
        Dim shell As Object
        Dim folder As Shell32.Folder
        Try
            ' Shell クラスのインスタンスを生成
            shell = New Shell32.Shell()
            ' フォルダ＆ファイル一覧の取得
            folder = CType(shell, Shell32.IShellDispatch5).NameSpace(file.DirectoryName)
        Catch ex As InvalidCastException
            ' When the cast to IShellDispatch5 fails, late binding through the Shell.Application
            ' ProgID calls the same NameSpace method by name.
            Dim t As Type = Type.GetTypeFromProgID("Shell.Application")
            ' Shell クラスのインスタンスを生成
            shell = Activator.CreateInstance(t)
            ' フォルダ＆ファイル一覧の取得
            folder = CType(t.InvokeMember("NameSpace", System.Reflection.BindingFlags.InvokeMethod, Nothing, shell, New Object() {file.DirectoryName}), Shell32.Folder)
        End Try

        ' ダブルクリックで実行するためのフォルダ＆ファイルアイテムを取得する
        Dim shellItem = folder.ParseName(file.Name)

        ' フォルダに格納しているプロパティの一覧を出力する
        Dim s As StringBuilder = New StringBuilder()
        ' Stays empty when no column header matches propertyName.
        Dim result = String.Empty
        s.AppendLine("File Properties Is : ")
        ' Headers are read by passing Nothing as the item. The first empty header ends the scan,
        ' and 1000 columns is the upper bound.
        For i = 0 To 999
            Dim p As String = folder.GetDetailsOf(Nothing, i)
            If String.IsNullOrEmpty(p) Then
                Exit For
            End If
            s.AppendLine(String.Format("{0} : {1}", p, folder.GetDetailsOf(shellItem, i)))

            ' The comparison is exact and case-sensitive. When headers repeat, only the first
            ' matching column's value is kept.
            If propertyName.Equals(p) Then
                If String.IsNullOrEmpty(result) Then
                    result = folder.GetDetailsOf(shellItem, i)
                End If
            End If
        Next

        Return result
    End Function

    Public Shared Function GetShieldIcon(smallSize As Boolean) As System.Drawing.Icon
        ' Stock icon info needs NT version 6 or later. On older systems or other platforms the
        ' result is Nothing, so callers must allow for that.
        If Environment.OSVersion.Platform <> PlatformID.Win32NT OrElse _
           Environment.OSVersion.Version.Major < 6 Then
            Return Nothing
        End If

        Dim sii As SHSTOCKICONINFO = New SHSTOCKICONINFO()
        sii.cbSize = CUInt(System.Runtime.InteropServices.Marshal.SizeOf(GetType(SHSTOCKICONINFO)))

        ' The flags are added together: SHGSI_ICON requests a handle and the size bit picks small
        ' or large, so a small icon gives &H101.
        Dim hr As Integer = Shell32APIUtility.SHGetStockIconInfo(SIID_SHIELD, _
                                                         SHGSI_ICON + If(smallSize, SHGSI_SMALLICON, SHGSI_LARGEICON), _
                                                         sii)

        ' A failing HRESULT becomes an exception, so no icon is returned in that case.
        If hr <> 0 Then
            System.Runtime.InteropServices.Marshal.ThrowExceptionForHR(hr)
        End If

        ' Icon.FromHandle does not take ownership, so an owning copy is returned and the stock
        ' icon handle is destroyed.
        Dim icon As System.Drawing.Icon = CType(System.Drawing.Icon.FromHandle(sii.hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(sii.hIcon)
        Return icon
    End Function


End Class
