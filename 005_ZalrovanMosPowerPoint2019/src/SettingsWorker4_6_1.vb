' Copies a fixed set of practice files between the user's Documents folder and the work backup
' folder. A Work backup copies each matching file into the backup folder, and a Work restore
' copies it back. A User restore deletes the matching files from Documents. Files are matched by
' base name with any extension, and .pptx files are skipped in every direction. If the backup
' folder does not exist, both the backup and the restore do nothing.
Imports System.IO
Imports System.IO.Compression
Imports Zalrovan.Mos.Mos2016
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker4_6_1
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' Appended to each base name to form a GetFiles search pattern that matches any extension.
    ''' </summary>
    Private Const AllExtension As String = ".*"
    Private Const pptExtension As String = ".pptx"
    ''' <summary>
    ''' None of these names contains a dot, so GetFileNameWithoutExtension leaves them unchanged.
    ''' For example, お知らせ_bp becomes the pattern お知らせ_bp.*, which matches お知らせ_bp.docx as well as
    ''' お知らせ_bp.pptx; the .pptx is then skipped.
    ''' </summary>
    Private Shared ReadOnly FileNameList As New List(Of String)({
        "p4-6_リニューアルオープン_bp",
        "お知らせ_bp",
        "p4-6-1"
    })

#Region "継承メソッド"
    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        ' User takes no backup. On restore, User deletes the matching files instead.
        If mode = RestoreMode.User Then
            Return
        End If
        For Each fn In FileNameList
            BackupFile(fn)
        Next
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        ' Nop
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        ' Nop
    End Sub

    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Select Case mode
            Case RestoreMode.User
                For Each fn In FileNameList
                    DeleteFile(fn)
                Next
            Case RestoreMode.Work
                For Each fn In FileNameList
                    RestoreFile(fn)
                Next
        End Select
    End Sub
#End Region

    Private Sub DeleteFile(fileName As String)
        Dim userInfo As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim name As String = Path.GetFileNameWithoutExtension(fileName) & AllExtension
        ' GetFiles with a pattern searches only the top level of Documents, not its subfolders.
        For Each f As FileInfo In userInfo.GetFiles(name)
            ' 原則 pptx は対象外とする
            If f.Extension <> pptExtension Then
                Core.FileUtility.DeleteFile(f)
            End If
        Next
    End Sub

    Private Sub RestoreFile(fileName As String)
        ' The backup folder is checked first, because GetFiles would fail on a folder that does
        ' not exist.
        If Not GetBackupWorkPath.Exists Then
            Return
        End If

        Dim userInfo As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim name As String = Path.GetFileNameWithoutExtension(fileName) & AllExtension
        For Each f As FileInfo In GetBackupWorkPath.GetFiles(name)
            Dim r AS New FileInfo(Path.Combine(userInfo.FullName, f.Name))
            If f.Exists Then
                If f.IsReadOnly Then
                    ' The read-only flag is cleared on the backup file itself, and this happens
                    ' before the extension check, so a skipped .pptx also loses the flag.
                    f.IsReadOnly = False
                End If

                ' 原則 pptx は対象外とする
                If f.Extension <> pptExtension Then
                    ' The overwrite argument is True, so a file of the same name already in
                    ' Documents is replaced.
                    f.CopyTo(r.FullName, True)
                End If
            End If
        Next
    End Sub

    Private Sub BackupFile(fileName As String)
        If Not GetBackupWorkPath.Exists Then
            Return
        End If

        Dim userInfo As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim name As String = Path.GetFileNameWithoutExtension(fileName) & AllExtension
        For Each f As FileInfo In userInfo.GetFiles(name)
            ' The target keeps the source file's name, which puts the copy directly in the backup
            ' folder.
            Dim r AS New FileInfo(Path.Combine(GetBackupWorkPath.FullName, f.Name))
            If f.Exists Then
                If f.IsReadOnly Then
                    ' The flag is cleared on the original in Documents, not on the copy.
                    f.IsReadOnly = False
                End If

                ' 原則 pptx は対象外とする
                If f.Extension <> pptExtension Then
                    f.CopyTo(r.FullName, True)
                End If
            End If
        Next
    End Sub
End Class
