' Checks that the presentation was exported as a PDF named FileName in the current user's
' Documents folder, found through Environment.SpecialFolder.Personal. Only the file's existence is
' tested.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_4_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const FileName As String = "朝活_bp"
    Private Const PdfExtension As String = ".pdf"
    Private Const MaxSize As Long = 264964
    Private Const MinSize As Long = 261591

    ''' <summary>
    ''' 同じドキュメントライブラリに保管されたかを比較
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        Return VerifyFile(FileName)

    End Function

    Private Function VerifyFile(fileName As String) As Boolean

        ' 指定されたフォルダ情報を取得する
        Dim directoryInfo As New System.IO.DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal))

        ' 指定されたファイル名に一致するファイルのFileInfoオブジェクトを取得する
        Dim fileTmpName As String = fileName & PdfExtension
        ' The path joins that folder with FileName plus the .pdf extension, so subfolders are
        ' never searched and a different name fails.
        Dim fileInfo As New System.IO.FileInfo(System.IO.Path.Combine(directoryInfo.FullName, fileTmpName))

        If fileInfo.Exists = True Then
            ' 指定されたフォルダ内にあるファイル名フォーマットが一致している
            Return True
        Else
            ' 指定されたフォルダ内にあるファイル名フォーマットが一致しない
            Return False
        End If

    End Function

End Class
