Imports System.IO

Public Class FileUtility
    Private Const WorkPathName As String = "Work"

    Public Shared ReadOnly Property DataPath As DirectoryInfo
        Get
            ' Uses the parent of the per-user data path, which drops its final version folder so
            ' the data outlives version changes; the folder is created if it is missing.
            Dim appDataPath As String = Application.LocalUserAppDataPath
            Dim pathInfo As DirectoryInfo = New DirectoryInfo(appDataPath)
            Dim parent As DirectoryInfo = New DirectoryInfo(pathInfo.Parent.FullName)
            If Not parent.Exists Then Return System.IO.Directory.CreateDirectory(parent.FullName)
            Return parent
        End Get
    End Property

    Public Shared ReadOnly Property WorkPath As DirectoryInfo
        Get
            ' Work folder under DataPath, created on first access.
            Dim workDirectoryPath As String = Path.Combine(DataPath.FullName, WorkPathName)
            Dim pathInfo As DirectoryInfo = New DirectoryInfo(workDirectoryPath)
            If Not pathInfo.Exists Then Return System.IO.Directory.CreateDirectory(pathInfo.FullName)
            Return pathInfo
        End Get
    End Property

    Public Shared Function GetUpdateInfoFileInfo() As FileInfo
        ' Only builds the path; the file is neither created nor checked.
        Return New FileInfo(Path.Combine(WorkPath.FullName, "UpdateInfo.html"))
    End Function
End Class
