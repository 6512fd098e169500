' Passes when a file named FileName exists in the current user's Personal (Documents) folder;
' neither presentation is read.
Imports Zalrovan.Mos.Mos2016.Core
Public Class Verifier4_6_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const FileName As String = "お知らせ_bp.pdf"

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' Only the file's existence is checked, not its content or age.
        Dim dInfo As New System.IO.DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal))
        Dim fInfo As New System.IO.FileInfo(System.IO.Path.Combine(dInfo.FullName, FileName))

        If fInfo.Exists Then
            Return True
        End If
        Return False
    End Function

End Class
