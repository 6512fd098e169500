' Passes when a file named by the name constant plus the .xps extension exists in the current
' user's Documents folder; only existence is tested.
Imports System.IO
Public Class Verifier1_4_4
    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier

    'ファイル名
    Private Const FileName As String = "ワイン案_bp"
    Private Const XpsExtension As String = ".xps"
    'XPSファイルの上限サイズ
    Private Const MaxSize As Long = 1425228
    'XPSファイルの下限サイズ
    Private Const MinSize As Long = 1280704

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '3. [ファイル]タブ - [エクスポート]を選択 

        '[XPSドキュメントの作成]ボタンを実行後のファイルを検証する
        Return VerifyFile(FileName)

    End Function

    ''' <summary>
    ''' ファイルの存在を確認する
    ''' </summary>
    ''' <param name="fileName">ファイル名</param>
    Private Function VerifyFile(ByVal fileName As String) As Boolean
        ' The folder comes from Environment.SpecialFolder.MyDocuments, so the result depends on
        ' the account running the check, not on the working directory.
        Dim currentDocumentDirectory As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim fileFullName As String = String.Concat(fileName, XpsExtension)
        ' The name constant followed by .xps is joined to the Documents path with Path.Combine to
        ' form the full file path.
        Dim targetFileInfo As New FileInfo(Path.Combine(currentDocumentDirectory.FullName, fileFullName))

        If targetFileInfo.Exists Then

            Return True

        Else
            ' XPSの出力が確認できない
            Return False
        End If

    End Function

End Class
