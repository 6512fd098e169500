' Checks only that an XPS file with a fixed name exists in the current user's Personal folder;
' neither presentation document is opened and the file's contents are not examined.
Imports Zalrovan.Mos.Mos2016.Core
Imports System.IO

Public Class Verifier5_2_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const FileName As String = "上高地社員旅行_bp"
    Private Const XpsExtension As String = ".xps"

    Private Const MaxSize As Long = 264964
    Private Const MinSize As Long = 261591

    Protected Overrides Function VerifyInner() As Boolean
        Return VerifyFile(FileName)
    End Function


    Private Function VerifyFile(fileName As String) As Boolean
        ' ホームディレクトリにファイルがあるか
        Dim WorkHomeDirectory As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.Personal))

        Dim expectedFileName As String = fileName & XpsExtension

        Dim exportedFileInfo As New FileInfo(Path.Combine(WorkHomeDirectory.FullName, expectedFileName))
        ' ファイルが存在する
        If exportedFileInfo.Exists Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
