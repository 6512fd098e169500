' Resolves and manages every folder and file the application touches. The per-user data folder and
' its Work, Backup, Resources and XsltResource subfolders are built on demand, and each getter
' creates its folder when it is missing. Question, answer and resource files are located under the
' executable's Files folder by filling comma-separated name patterns from the resources with test,
' project and task numbers. Files are copied between the install folder, Work\Project\<Id> folders
' and the user's document folders, where GetDocumentDirectory picks the target from the file
' extension. HouseProjectFiles reverses that placement by copying the files back and deleting the
' originals. The only shared state is the file system, and WorkPath is recomputed on every access.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions

Imports System.Windows.Forms.TextFormatFlags
Imports System.Windows.Forms.TextRenderer
Imports System.Drawing

''' <summary>
''' ファイル保存先の取得等、ファイルアクセスに関するシェアードメソッドを保持するクラス
''' </summary>
''' <remarks>
''' </remarks>
Public Class FileUtility
#Region "フィールド定数"

    ''' <summary>
    ''' データフォルダ階層フォーマット文字列
    ''' </summary>
    Private Const DataPathFormat As String = "ZalroVan\MOS\{0}"

    ''' <summary>
    ''' ワークフォルダ名
    ''' </summary>
    Private Const WorkPathName As String = "Work"

    ''' <summary>
    ''' XsltResource フォルダ名
    ''' </summary>
    Private Const XsltResourcePathName As String = "XsltResource"

    ''' <summary>
    ''' バックアップフォルダ名
    ''' </summary>
    Private Const BackupPathName As String = "Backup"

    ''' <summary>
    ''' リソースフォルダ名
    ''' </summary>
    Private Const ResourcesPathName As String = "Resources"

    ''' <summary>
    ''' officeUI 拡張子
    ''' </summary>
    Private Const OfficeUiExtension As String = ".officeUI"

    ''' <summary>
    ''' TestResult.dat ファイル名フォーマット
    ''' </summary>
    Private Const TestResultDataSetFileNameFormat As String = "{0}.Result.dat"

#End Region '【完】フィールド定数

#Region "プロパティ"

    ''' <summary>
    ''' ファイルの生成元のリソースが格納されているフォルダを取得します。
    ''' </summary>
    Public Shared ReadOnly Property SourceFilesDirectory() As DirectoryInfo
        Get
            'アプリケーションフォルダのパス
            Dim apppath = Path.GetDirectoryName(Application.ExecutablePath)
            'リソースフォルダのパス
            Dim respath = Path.Combine(apppath, "Files")

            ' The Files folder is only located here, never created, so callers get a DirectoryInfo
            ' whose Exists may be False.
            Return New DirectoryInfo(respath)
        End Get
    End Property

    ''' <summary>
    ''' アプリケーションのデータを保持するフォルダを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property DataPath() As DirectoryInfo
        Get
            'データフォルダパスを構築する。
            Dim sDataPath As String = Application.LocalUserAppDataPath
            ' LocalUserAppDataPath ends in a per-version folder under the company and product
            ' folders. Taking Parent drops that last segment, so data stays in one folder whatever
            ' the product version is.
            Dim dataDirectory As New DirectoryInfo(sDataPath)
            Dim parentPath As New DirectoryInfo(dataDirectory.Parent.FullName)

            ' Directory.CreateDirectory returns the DirectoryInfo of the folder it made, so both
            ' branches hand back a folder that exists at the time of return.
            If Not parentPath.Exists Then
                'データフォルダが存在しない場合、新規にフォルダを作成する。
                Return Directory.CreateDirectory(parentPath.FullName)
            End If

            Return parentPath
        End Get
    End Property

    ''' <summary>
    ''' 作業フォルダを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property WorkPath() As DirectoryInfo
        Get
            'ワークフォルダパスを構築する。
            Dim sWorkPath As String = Path.Combine(DataPath.FullName, WorkPathName)
            ' DataPath is evaluated again on each access, so reading WorkPath can create both the
            ' data folder and Work. The methods below that start from WorkPath can therefore run
            ' before any setup step.
            Dim workDirectory As New DirectoryInfo(sWorkPath)
            ' Exists is read once on a fresh DirectoryInfo, so the check reflects the disk at this
            ' moment and never a stale cached value.
            If Not workDirectory.Exists Then
                '存在しない場合、フォルダを作成する。
                Return Directory.CreateDirectory(workDirectory.FullName)
            End If

            Return workDirectory
        End Get
    End Property

    ''' <summary>
    ''' XsltResourceフォルダを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property XsltResourcePath() As DirectoryInfo
        Get
            'XsltResourceフォルダパスを構築する。
            Dim sPath As String = Path.Combine(DataPath.FullName, XsltResourcePathName)
            ' Same pattern as WorkPath, but the folder sits directly under the data folder, not
            ' under Work. CopyXsltResource relies on this getter for its copy target.
            Dim xsltDirectory As New DirectoryInfo(sPath)
            If Not xsltDirectory.Exists Then
                '存在しない場合、フォルダを作成する。
                Return Directory.CreateDirectory(xsltDirectory.FullName)
            End If

            Return xsltDirectory
        End Get
    End Property

    ''' <summary>
    ''' 作業フォルダ内のバックアップフォルダが存在する場合パスを返し、存在しない場合バックアップフォルダを作成します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property BackupPath() As DirectoryInfo
        Get
            ' WorkPath is read first, so Work is created before Backup is checked. The Backup
            ' folder therefore always ends up at DataPath\Work\Backup.
            Dim currentWorkDir As DirectoryInfo = WorkPath
            'バックアップフォルダパスを構築する。
            Dim sBackupPath As String = Path.Combine(currentWorkDir.FullName, BackupPathName)
            Dim backupDirectory As New DirectoryInfo(sBackupPath)

            ' Like the other getters, this either returns the folder it just created or the
            ' existing one. A caller never receives a folder that is missing at return time.
            If Not backupDirectory.Exists Then
                'バックアップフォルダが存在しない場合、新規にフォルダを作成する。
                Return Directory.CreateDirectory(backupDirectory.FullName)
            Else
                Return backupDirectory
            End If
        End Get
    End Property

    ''' <summary>
    ''' 模擬ドライブ内に作成されるWorkフォルダ内のResourcesフォルダへのパスを取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property ResourcePath() As DirectoryInfo
        Get
            ' Resources lives inside Work, so RemoveAllInWork empties its files too, though the
            ' folder itself survives because only files are deleted.
            Dim currentWorkDir As DirectoryInfo = WorkPath
            'リソースフォルダパスを構築する。
            Dim sResourcePath As String = Path.Combine(currentWorkDir.FullName, ResourcesPathName)
            Dim resourceDirectory As New DirectoryInfo(sResourcePath)

            If Not resourceDirectory.Exists Then
                'リソースフォルダが存在しない場合、新規にフォルダを作成する。
                Return Directory.CreateDirectory(resourceDirectory.FullName)
            Else
                Return resourceDirectory
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds the player path from the shared Videos folder, a resource-supplied folder name, the
    ''' course name and a fixed Player subfolder. Existence is not checked, so callers must test
    ''' Exists before launching the file.
    ''' </summary>
    Public Shared ReadOnly Property MoviePlayerFileInfo() As System.IO.FileInfo
        Get
            Dim srcFolderPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.CommonVideos)
            Dim playerfolder = System.IO.Path.Combine(srcFolderPath, My.Resources.MovieDirectoryName, AssemblyUtility.GetCourseName(), "Player")
            Dim PlayerFile = "mos_player2015.exe"
            Dim fullFileName = Path.Combine(playerfolder, PlayerFile)
            Return New System.IO.FileInfo(fullFileName)
        End Get
    End Property


    ''' <summary>
    ''' Fills the "{0}.Result.dat" pattern with the assembly namespace. For a namespace "Abc" the
    ''' result is "Abc.Result.dat". MoveResultData builds the same name independently.
    ''' </summary>
    Public Shared ReadOnly Property ResultDataFileName() As String
        Get
            Return String.Format(TestResultDataSetFileNameFormat, AssemblyUtility.GetNamespace(Nothing))
        End Get
    End Property

    ''' <summary>
    ''' The folder comes from the settings singleton, so the path follows whatever save location the
    ''' user last configured.
    ''' </summary>
    Public Shared ReadOnly Property ResultDataPath() As String
        Get
            Return System.IO.Path.Combine(SettingUtility.Instance.ResultDatSavePath, ResultDataFileName)
        End Get
    End Property

    ''' <summary>
    ''' The resource text is converted with CInt, so a non-numeric value throws InvalidCastException
    ''' on every read.
    ''' </summary>
    Public Shared ReadOnly Property ResultDataMeanSpace() As Integer
        Get
            Return CInt(My.Resources.MeanDriveSpace)
        End Get
    End Property

    ''' <summary>
    ''' Checks the drive holding the given directory, reached through the directory's root. A drive
    ''' that is not ready, such as an empty removable drive, returns False before free space is
    ''' queried.
    ''' </summary>
    Public Shared ReadOnly Property HasEnoughSpaceAndReady(ByVal toResultDataDirectory As String) As Boolean
        Get
            Dim thisDirectory As New IO.DirectoryInfo(toResultDataDirectory)
            Dim thisDriveInfo As New IO.DriveInfo(thisDirectory.Root.FullName)
            If Not thisDriveInfo.IsReady Then
                Return False
            ElseIf thisDriveInfo.AvailableFreeSpace < ResultDataMeanSpace * 1024 * 1024 Then
                Return False
            End If
            Return True
        End Get
    End Property

#End Region '【完】プロパティ

#Region "シェアードメソッド"

    ''' <summary>
    ''' Starts a program through the shell with the "runas" verb, which the shell only honours when
    ''' UseShellExecute is True. A missing file throws FileNotFoundException before any prompt is
    ''' shown.
    ''' </summary>
    Public Shared Function RunElevated(ByVal fileName As String, _
                                       ByVal arguments As String, _
                                       ByVal parentForm As Form, _
                                       ByVal waitExit As Boolean) As Boolean
        If Not IO.File.Exists(fileName) Then
            Throw New FileNotFoundException()
        End If

        Dim psi As New ProcessStartInfo()
        psi.UseShellExecute = True
        psi.FileName = fileName
        psi.Verb = "runas"
        psi.Arguments = arguments
        ' With a parent form, the shell shows its own error dialog owned by that window when the
        ' start fails, so the user sees the reason even though this method only returns False.
        If parentForm IsNot Nothing Then
            psi.ErrorDialog = True
            psi.ErrorDialogParentHandle = parentForm.Handle
        End If

        ' A Win32Exception, raised for example when the elevation prompt is declined, is turned
        ' into False. Any other exception propagates. True only means the process started; it says
        ' nothing about how it ended.
        Try
            Using process As Process = Process.Start(psi)
                If waitExit Then
                    process.WaitForExit()
                End If
            End Using
        Catch ex As Win32Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' MyDocument フォルダ内のファイルを全て削除します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <remarks></remarks>
    Public Shared Sub RemoveProjectFiles(ByVal project As MosDataSet.ProjectRow)
        ' Only files inside Work\Project\<Id> and its subfolders are removed. The folders remain,
        ' so the project folder can be reused without being created again.
        Dim targetDirectory As DirectoryInfo = GetProjectDirectory(project)

        RecursionRemoveAllFiles(targetDirectory)
    End Sub

    ''' <summary>
    ''' Work フォルダ内のファイルを全て削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub RemoveAllInWork()
        ' Empties the entire Work tree, including Backup and Resources. Every folder survives and
        ' so does every TaskList.html.
        RecursionRemoveAllFiles(WorkPath)
    End Sub

    ''' <summary>
    ''' Deletes files depth-first but never removes a directory. A null or missing directory is a
    ''' no-op. A file that cannot be deleted, for example one that is open, throws and stops the
    ''' walk at that point.
    ''' </summary>
    Public Shared Sub RecursionRemoveAllFiles(ByVal directory As DirectoryInfo)
        If directory Is Nothing Then Return
        If Not directory.Exists Then Return

        'ディレクトリ配下のディレクトリについて再帰処理を行う。
        For Each dir As DirectoryInfo In directory.GetDirectories()
            ' Subfolders are processed before the folder's own files. Because no folder is
            ' deleted, the order only decides which files are already gone if an exception
            ' interrupts the walk.
            RecursionRemoveAllFiles(dir)
        Next

        'ディレクトリ内の作成ファイルを削除する。
        For Each file As FileInfo In directory.GetFiles()
            'TaskList.htmlは削除しない。
            If String.Equals(file.Name, "TaskList.html", StringComparison.OrdinalIgnoreCase) Then
                Continue For
            End If

            ' FileInfo.Delete throws on read-only files, so the attribute is cleared first. This
            ' matters for files copied from read-only media.
            If file.IsReadOnly Then
                file.IsReadOnly = False
            End If
            file.Delete()
        Next
    End Sub


    ''' <summary>
    ''' Removes, from the user's document folders, every file that shares the current question
    ''' file's base name and has one of the question extensions. Nothing happens when no file is
    ''' current.
    ''' </summary>
    Public Shared Sub RemoveQuestionFiles(ByVal testContent As ITestContent)
        If testContent.CurrentFile Is Nothing Then Return
        'Mydocument内の出題格納フォルダから、出題ファイルを削除する。
        Dim questionFormats() As String
        Dim questionFormat As String
        Dim questionName As String
        Dim questionExt As String
        Dim fileName As String
        Dim directory As DirectoryInfo
        Dim questionPath As String
        Dim questionFilePath As FileInfo
        ' Only the extension of each comma-separated pattern is used. For instance, if the
        ' resource held "{0}-{1}-{2}.xlsx,{0}-{1}-{2}.xlsm" and the current file were "A.xlsx",
        ' both A.xlsx and A.xlsm would be targeted.
        questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
        For Each questionFormat In questionFormats
            'base name
            questionName = Path.GetFileNameWithoutExtension(testContent.CurrentFile.Name)
            questionExt = Path.GetExtension(questionFormat)
            fileName = String.Format("{0}{1}", questionName, questionExt)
            ' The FileInfo is built from a bare name, and only its extension matters to
            ' GetDocumentDirectory. Each extension can therefore resolve to a different folder,
            ' such as Pictures or Documents.
            directory = GetDocumentDirectory(New FileInfo(fileName))
            questionPath = Path.Combine(directory.FullName, fileName)
            questionFilePath = New FileInfo(questionPath)
            ' Deletion failures, such as a file still open in another program, are ignored so that
            ' the remaining extensions are still tried.
            Try
                If questionFilePath.Exists Then
                    questionFilePath.Delete()
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' 現在出題されているファイルに紐づく関連ファイルを削除します。
    ''' </summary>
    ''' <param name="testContent"></param>
    ''' <remarks>
    ''' 関連ファイルとは、現在出題されているファイルを開いた場合に、
    ''' Excelであれば参照先ワークブック、Wordであればテンプレートや画像、バーコード文字列等が挙げられる。
    ''' </remarks>
    Public Shared Sub RemoveQuestionSubFiles(ByVal testContent As ITestContent)

        ' Practice mode deletes the sub-files at their own recorded paths. Real mode instead walks
        ' every task of every project in the test and deletes the matching name in the document
        ' folders. Any other mode does nothing.
        Select Case testContent.TestMode
            Case TestMode.Practice
                If testContent.CurrentSubFiles Is Nothing Then Return
                ' An empty or missing list ends the method early; no file is touched.
                If testContent.CurrentSubFiles.Count = 0 Then Return

                For Each subFile As FileInfo In testContent.CurrentSubFiles
                    DeleteFile(subFile)
                Next
            Case TestMode.Real
                ' Real mode requires the content object to be a RealTestContent. DirectCast throws
                ' InvalidCastException for any other type that reports TestMode.Real.
                Dim test As MosDataSet.TestRow = DirectCast(testContent, RealTestContent).Test
                If test Is Nothing Then Return
                For Each project As MosDataSet.ProjectRow In test.GetProjectRows
                    For Each task As MosDataSet.TaskRow In project.GetTaskRows()
                        If task.IsSubFileNameNull Then Continue For
                        If String.IsNullOrEmpty(task.SubFileName) Then Continue For
                        ' Only the file name part of SubFileName is kept, so any directory stored
                        ' with it is replaced by the extension-chosen document folder.
                        Dim realModeTargetFile = ResourceFileInDocument(New FileInfo(task.SubFileName))
                        DeleteFile(realModeTargetFile)
                    Next
                Next
        End Select
    End Sub

    ''' <summary>
    ''' 同一名のファイルがMyDocumentにある場合、そのファイルを削除します。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <remarks></remarks>
    Public Shared Sub SameNameFileRemoveFromMyDocument(ByVal sourceFile As FileInfo)
        ' Unlike DeleteFile, this does not clear read-only or swallow errors, so a locked or
        ' read-only file makes it throw.
        Dim targetFile As FileInfo = ResourceFileInDocument(sourceFile)
        If Not targetFile.Exists Then Return
        targetFile.Delete()
    End Sub

    ''' <summary>
    ''' リソースファイルが格納されていると想定されるパスに、同姓のファイルが存在する場合、そのファイルオブジェクトを取得します。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ResourceFileInDocument(ByVal sourceFile As FileInfo) As FileInfo
        ' Returns the candidate location without checking existence. The folder comes from the
        ' extension and the name is the source's name with its path dropped. For example,
        ' "C:\x\Photo.png" maps to Pictures\Photo.png.
        Dim targetDirectory As DirectoryInfo = GetDocumentDirectory(sourceFile)
        Return New FileInfo(Path.Combine(targetDirectory.FullName, sourceFile.Name))
    End Function

    ''' <summary>
    ''' XsltResourceフォルダをWorkフォルダにコピーする
    ''' </summary>
    ''' <param name="directoryName">コピーするフォルダ名</param>
    ''' <remarks></remarks>
    Public Shared Sub CopyXsltResource(ByVal directoryName As String)
        'ソースフォルダを取得する。
        Dim srcDirectory As New DirectoryInfo(Path.Combine(SourceFilesDirectory.FullName, XsltResourcePathName, directoryName))
        ' Creating the source folder when it is missing lets the GetFiles calls below return empty
        ' arrays instead of throwing DirectoryNotFoundException.
        If Not srcDirectory.Exists Then srcDirectory.Create()

        'ターゲットフォルダを取得する。
        Dim targetDirectory As New DirectoryInfo(Path.Combine(XsltResourcePath.FullName, directoryName))
        ' The target is DataPath\XsltResource\<directoryName>. XsltResourcePath has already
        ' created the parent, so only the leaf may need creating.
        If Not targetDirectory.Exists Then targetDirectory.Create()

        'ソースフォルダ直下のファイル、フォルダについて実行する。
        'ソースフォルダ直下のファイルについて実行する。
        For Each file As FileInfo In srcDirectory.GetFiles
            ' Top-level files are copied only when absent from the target or when their timestamps
            ' differ.
            ExistAndCopyToDataDirectory(targetDirectory, file)
        Next

        'ソースフォルダ直下のフォルダについて実行する。
        For Each dir As DirectoryInfo In srcDirectory.GetDirectories()
            'フォルダ内のファイルについて実行する。
            For Each file As FileInfo In dir.GetFiles
                ExistAndCopyToDataDirectory(targetDirectory, file)
            Next
        Next
    End Sub

    ''' <summary>
    ''' 設定されているデータフォルダにファイルを存在していない場合、または更新日時が古い場合に、コピーを行う。
    ''' </summary>
    ''' <param name="sourceFile">ファイル情報オブジェクト</param>
    ''' <remarks></remarks>
    Public Shared Function ExistAndCopyToDataDirectory(ByVal sourceFile As FileInfo) As FileInfo
        ' Shortcut that targets the data folder root itself, not one of its subfolders.
        Return ExistAndCopyToDataDirectory(DataPath, sourceFile)
    End Function

    ''' <summary>
    ''' 設定されているデータフォルダにファイルを存在していない場合、または更新日時が古い場合に、コピーを行う。
    ''' </summary>
    ''' <param name="targetDirectory">コピー先ディレクトリ</param>
    ''' <param name="sourceFile">ファイル情報オブジェクト</param>
    ''' <remarks></remarks>
    Public Shared Function ExistAndCopyToDataDirectory(ByVal targetDirectory As DirectoryInfo, ByVal sourceFile As FileInfo) As FileInfo
        ' The copy is skipped only when the target exists with exactly the same LastWriteTime. Any
        ' difference, older or newer, forces an overwrite. File copies keep the source's write
        ' time, so a second call right after a copy does nothing.
        Dim targetFile As New FileInfo(Path.Combine(targetDirectory.FullName, sourceFile.Name))
        If targetFile.Exists Then
            If targetFile.LastWriteTime.Equals(sourceFile.LastWriteTime) Then
                Return targetFile
            End If
        End If
        ' Falls through to CopyToDirectory, which returns Nothing when the source is missing. This
        ' overload can therefore return Nothing too.
        Return CopyToDirectory(sourceFile, targetDirectory)
    End Function

    ''' <summary>
    ''' Always overwrites the copy in Work, with no timestamp check.
    ''' </summary>
    Public Shared Function CopyToWorkDirectory(ByVal sourceFile As FileInfo) As FileInfo
        Dim targetDirectory As DirectoryInfo = WorkPath
        Return CopyToDirectory(sourceFile, targetDirectory)
    End Function

    ''' <summary>
    ''' ファイルをMyDocument／プロジェクトフォルダにコピーします。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CopyToMyDocument(ByVal sourceFile As FileInfo, ByVal project As MosDataSet.ProjectRow) As FileInfo
        Return CopyToMyDocument(sourceFile)
    End Function

    ''' <summary>
    ''' ファイルをMyDocumentにコピーします。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CopyToMyDocument(ByVal sourceFile As FileInfo) As FileInfo
        'パラメータのチェック
        If sourceFile Is Nothing Then Return Nothing

        'フォルダパスを取得する。
        Dim documentDirectory As DirectoryInfo = GetDocumentDirectory(sourceFile)

        ' The destination depends only on the extension, through GetDocumentDirectory. A missing
        ' source still yields Nothing from CopyToDirectory.
        Return CopyToDirectory(sourceFile, documentDirectory)
    End Function

    ''' <summary>
    ''' ファイルをWork／プロジェクトフォルダにコピーします。
    ''' </summary>
    ''' <param name="sourceFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CopyToProjectFolder(ByVal sourceFile As FileInfo, ByVal project As MosDataSet.ProjectRow) As FileInfo
        'パラメータのチェック
        If sourceFile Is Nothing Then Return Nothing

        'フォルダパスを取得する。
        Dim projectDirectory As DirectoryInfo = GetProjectDirectory(project)

        ' The project folder is not created here; CopyToDirectory creates it on the first copy.
        Return CopyToDirectory(sourceFile, projectDirectory)
    End Function
    Private Shared Function CopyToDirectory(ByVal sourceFile As FileInfo, ByVal target As DirectoryInfo) As FileInfo
        ' A missing source returns Nothing rather than throwing. Every caller in this class passes
        ' that Nothing straight back to its own caller.
        If Not sourceFile.Exists Then Return Nothing

        If Not target.Exists Then target.Create()

        Dim targetFile As New FileInfo(Path.Combine(target.FullName, sourceFile.Name))
        ' The overwrite flag replaces an existing target. CopyTo returns a FileInfo for the new
        ' copy, which is used from here on instead of the pre-built one.
        targetFile = sourceFile.CopyTo(targetFile.FullName, True)
        'コピーされたファイルが読み込み専用である場合、書き込み可能にする。(ファイルコピー元がCDの場合考慮)
        targetFile.IsReadOnly = False

        Return targetFile
    End Function

    ''' <summary>
    ''' The name is relative to the Files folder and may include subfolders, as in
    ''' "Attention\Attention.html". Existence is not checked.
    ''' </summary>
    Public Shared Function GetSourceFileInfo(fileName As String) As FileInfo
        Dim sFile As String = Path.Combine(SourceFilesDirectory.FullName, fileName)

        Return New FileInfo(sFile)
    End Function

    ''' <summary>
    ''' Resolves a name against the folder of the running executable. Unlike GetSourceFileInfo, the
    ''' Files subfolder is not included.
    ''' </summary>
    Public Shared Function GetFileInfo(ByVal fileName As String) As FileInfo
        Dim sFile As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), fileName)

        Return New FileInfo(sFile)
    End Function

    Public Shared Function GetVersionFileInfo() As FileInfo
        Return GetFileInfo("Version")
    End Function

    ''' <summary>
    ''' Reads the Version text file beside the executable. Any read failure returns the hard-coded
    ''' fallback string, and so does content that does not split into exactly four numeric
    ''' dot-separated parts. For example, "5.10.2000.01" is accepted, while "5.10" (two parts) or
    ''' "5.x.1.1" (non-numeric) fall back.
    ''' </summary>
    Public Shared Function GetCurrentVersion() As String
        Dim version As String = String.Empty
        Try
            version = File.ReadAllText(GetVersionFileInfo.FullName)
        Catch ex As Exception
            Return "5.00.1000.00"
        End Try

        Dim separated() As String = version.Split("."c)
        If Not 4 = separated.Count Then Return "5.00.1000.00"
        For Each numName As String In separated
            If Not IsNumeric(numName) Then Return "5.00.1000.00"
        Next
        Return version
    End Function


    ''' <summary>
    ''' 操作説明用HTMLファイルを表すオブジェクトを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetInstructionsFileInfo() As FileInfo
        ' Only a path inside Work is returned; the HTML file itself may not exist yet. Reading
        ' WorkPath does create the Work folder.
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "Instructions.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' TaskList HTMLファイルを表すオブジェクトを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTaskListFileInfo() As FileInfo
        ' TaskList.html is the one file name that RecursionRemoveAllFiles never deletes, so this
        ' file outlives clearing Work.
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "TaskList.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' 解答手順一覧(AnswerMethod.html)ファイルを表すオブジェクトを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetAnswerMethodFileInfo() As FileInfo
        ' OutputAnswerMethodHtml writes its transform output to this path.
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "AnswerMethod.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' レポート文書(ReportDocument.html)ファイルを表すオブジェクトを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetReportDocumentFileInfo() As FileInfo
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "ReportDocument.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' タスク一覧(Tasks.html)ファイルを表すオブジェクトを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetTasksFileInfo() As FileInfo
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "Tasks.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' 採点結果(MarkResult.html)ファイルを表すオブジェクトを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetMarkResultFileInfo() As FileInfo
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "MarkResult.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' Points into the install folder's Files\Attention, not Work, so this file is read-only
    ''' content shipped with the application.
    ''' </summary>
    Public Shared Function GetAttensionFileInfo() As FileInfo
        Dim sFile As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Files\Attention\Attention.html")

        Return New FileInfo(sFile)
    End Function


    ''' <summary>
    ''' 指定された出題ファイルに対し、優先されるファイルが存在するかを確認し、
    ''' 存在する場合はそのファイルを、存在しない場合は指定された出題ファイルそのものを返します。
    ''' </summary>
    ''' <param name="questionFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileInfoPriorityOne(ByVal questionFile As FileInfo) As FileInfo
        'パラメータのチェック
        If questionFile Is Nothing Then Return Nothing

        ' Tries the question file's base name with each question extension, in resource order,
        ' inside the same folder. The first match that exists wins; otherwise the input is
        ' returned unchanged, whether it exists or not. For example, input "C:\w\P1_bp" tries
        ' "C:\w\P1_bp" followed by each extension.
        Dim questionFormats() As String
        Dim questionFormat As String
        Dim questionName As String
        Dim questionExt As String
        Dim fileName As String
        Dim questionPath As String
        Dim questionFilePath As FileInfo

        questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
        For Each questionFormat In questionFormats
            'base name
            questionName = Path.GetFileNameWithoutExtension(questionFile.Name)
            questionExt = Path.GetExtension(questionFormat)

            fileName = String.Format("{0}{1}", questionName, questionExt)

            questionPath = Path.Combine(questionFile.DirectoryName, fileName)
            questionFilePath = New FileInfo(questionPath)

            If questionFilePath.Exists Then Return questionFilePath
        Next
        Return questionFile
    End Function

    ''' <summary>
    ''' 受検用ファイル情報を取得します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' ファイルが存在しない場合は、Nothing を返します。
    ''' MyDocument内に書類ファイルが存在する場合は、存在するファイル。
    ''' 存在しない場合、リアルモードファイル名から生成されたものを取得します。
    ''' 優先ファイルの存在チェックは行います。(無いに越したことは無いが…)
    ''' </remarks>
    Public Shared Function GetTestFileInfo(ByVal project As MosDataSet.ProjectRow) As FileInfo
        ' Tasks are scanned in order, and each one with a saved question-type file overwrites the
        ' candidate. The last qualifying task therefore decides. That candidate is returned only
        ' if it exists in its document folder.
        Dim fromDocumentFilePath As FileInfo = Nothing

        'MyDocument を確認し、受検用ファイルが存在する場合、そのファイルより文書ファイルを取得します。
        For Each task As MosDataSet.TaskRow In project.GetTaskRows
            If task.IsSavedFileNameNull Then Continue For
            If String.IsNullOrEmpty(task.SavedFileName) Then Continue For

            Dim savedFileName As String = task.SavedFileName

            If Not IsQuesitonFile(savedFileName) Then Continue For

            Dim savedFileInfo As New FileInfo(savedFileName)
            Dim documentDirectory As DirectoryInfo = GetDocumentDirectory(savedFileInfo)
            fromDocumentFilePath = New FileInfo(Path.Combine(documentDirectory.FullName, savedFileInfo.Name))
        Next

        '存在した場合、
        If fromDocumentFilePath IsNot Nothing Then
            'そのファイルを返却します。
            If fromDocumentFilePath.Exists Then Return fromDocumentFilePath
        End If

        '存在しない場合、ファイルを作成します。
        Dim fileName As String = Path.GetFileNameWithoutExtension(project.RealModeFileName)
        ' Without a real-mode name, the name comes from "<project name>_bp" passed to
        ' GetFileInfoPriorityOne. That FileInfo is relative, so it resolves against the process's
        ' current directory, and only its base name is kept.
        If String.IsNullOrEmpty(fileName) Then
            'リアルモードファイル名を取得します。
            fileName = Path.GetFileNameWithoutExtension(GetFileInfoPriorityOne(New FileInfo(project.Name & "_bp")).Name)
        End If

        Dim questionFormats() As String
        Dim questionFormat As String
        Dim questionExt As String
        Dim questionPath As String
        Dim questionFilePath As FileInfo

        questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
        For Each questionFormat In questionFormats
            'base name
            questionExt = Path.GetExtension(questionFormat)

            ' Looks in <exe>\Files\Workbook\Test<test number>\. For example, test 2, name "Doc"
            ' and extension ".docx" give ...\Files\Workbook\Test2\Doc.docx. The first existing
            ' extension wins, and Nothing is returned when none exists.
            questionPath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", project.TestRow.Number), String.Format("{0}{1}", fileName, questionExt))
            questionFilePath = New FileInfo(questionPath)

            If questionFilePath.Exists Then Return questionFilePath
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' 受検用関連ファイル情報を取得します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 受検時に必要な関連ファイルがある場合は、その全てを返します。
    ''' ファイルが存在しない場合、戻り値は格納件数０のリストオブジェクトとなります。
    ''' </remarks>
    Public Shared Function GetTestSubFileInfoList(ByVal project As MosDataSet.ProjectRow) As Collections.Generic.List(Of FileInfo)
        'Work に格納されているファイルを取得する。
        Dim files As New Collections.Generic.List(Of FileInfo)()
        For Each task As MosDataSet.TaskRow In project.GetTaskRows()
            Dim file As FileInfo = GetTestSubFileInfo(task)
            If file Is Nothing Then Continue For

            If files.Contains(file) Then Continue For

            files.Add(file)
        Next

        Return files
    End Function

    ''' <summary>
    ''' 受検時に必要なファイルがあれば、そのファイルを返します。
    ''' </summary>
    ''' <param name="task"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 複数の受検用ファイルが存在する場合、TaskListに格納されている順に先方優位となります。
    ''' </remarks>
    Public Shared Function GetTestSubFileInfo(ByVal task As MosDataSet.TaskRow) As FileInfo
        If task.IsSubFileNameNull Then Return Nothing
        If String.IsNullOrEmpty(task.SubFileName) Then Return Nothing

        Return New FileInfo(task.SubFileName)
    End Function

    ''' <summary>
    ''' リアルモードの場合の受検用ファイル情報を取得します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' ファイルが存在しない場合は、Nothing を返します。
    ''' MyDocument内に書類ファイルが存在する場合は、存在するファイル。
    ''' 存在しない場合、リアルモードファイル名から生成されたものを取得します。
    ''' 優先ファイルの存在チェックは行います。(無いに越したことは無いが…)
    ''' </remarks>
    Public Shared Function GetTestFileForRealModeFromWork(ByVal project As MosDataSet.ProjectRow) As FileInfo
        ' Same document-folder check as GetTestFileInfo, where the last qualifying task wins. The
        ' fallback search, however, runs inside Work\Project\<Id> rather than the install folder.
        Dim fromDocumentFilePath As FileInfo = Nothing

        'MyDocument を確認し、受検用ファイルが存在する場合、そのファイルより文書ファイルを取得します。
        For Each task As MosDataSet.TaskRow In project.GetTaskRows
            If task.IsSavedFileNameNull Then Continue For
            If String.IsNullOrEmpty(task.SavedFileName) Then Continue For

            Dim savedFileName As String = task.SavedFileName

            If Not IsQuesitonFile(savedFileName) Then Continue For

            Dim savedFileInfo As New FileInfo(savedFileName)
            Dim documentDirectory As DirectoryInfo = GetDocumentDirectory(savedFileInfo)
            fromDocumentFilePath = New FileInfo(Path.Combine(documentDirectory.FullName, savedFileInfo.Name))
        Next

        '存在した場合、
        If fromDocumentFilePath IsNot Nothing Then
            'そのファイルを返却します。
            If fromDocumentFilePath.Exists Then Return fromDocumentFilePath
        End If

        '存在しない場合、ファイルを作成します。
        Dim fileName As String = Path.GetFileNameWithoutExtension(project.RealModeFileName)
        If String.IsNullOrEmpty(fileName) Then
            'リアルモードファイル名を取得します。
            fileName = GetFileInfoPriorityOne(New FileInfo(Path.Combine(GetProjectDirectory(project).FullName, project.Name & "_bp"))).Name
        End If

        Dim questionFormats() As String
        Dim questionFormat As String
        Dim questionExt As String
        Dim questionBaseName As String
        Dim targetFileName As String
        Dim questionPath As String
        Dim questionFilePath As FileInfo
        Dim directory As DirectoryInfo

        questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
        For Each questionFormat In questionFormats
            'base name
            questionExt = Path.GetExtension(questionFormat)

            questionBaseName = Path.GetFileNameWithoutExtension(fileName)

            targetFileName = String.Format("{0}{1}", questionBaseName, questionExt)

            ' Every question extension is tried in the project folder. The first file that exists
            ' is returned; otherwise the result is Nothing.
            directory = GetProjectDirectory(project)
            questionPath = Path.Combine(directory.FullName, targetFileName)
            questionFilePath = New FileInfo(questionPath)

            If questionFilePath.Exists Then Return questionFilePath
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' リアルモードの場合の受検用ファイル情報を取得します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' ファイルが存在しない場合は、Nothing を返します。
    ''' MyDocument内に書類ファイルが存在する場合は、存在するファイルを取得します。
    ''' 存在しない場合、リアルモードファイル名から生成されたものを取得します。
    ''' 優先ファイルの存在チェックは行いません。(リアルモードである為)
    ''' </remarks>
    Public Shared Function GetTestFileForRealModeFromDocument(ByVal project As MosDataSet.ProjectRow) As FileInfo
        ' Unlike the two methods above, the final result is not checked for existence. The
        ' fallback name keeps its extension, and that extension alone chooses the document folder.
        Dim fromDocumentFilePath As FileInfo = Nothing

        'MyDocument を確認し、受検用ファイルが存在する場合、そのファイルより文書ファイルを取得します。
        For Each task As MosDataSet.TaskRow In project.GetTaskRows
            If task.IsSavedFileNameNull Then Continue For
            If String.IsNullOrEmpty(task.SavedFileName) Then Continue For

            Dim savedFileName As String = task.SavedFileName

            If Not IsQuesitonFile(savedFileName) Then Continue For

            Dim savedFileInfo As New FileInfo(savedFileName)
            Dim documentDirectory As DirectoryInfo = GetDocumentDirectory(savedFileInfo)
            fromDocumentFilePath = New FileInfo(Path.Combine(documentDirectory.FullName, savedFileInfo.Name))
        Next

        '存在した場合、
        If fromDocumentFilePath IsNot Nothing Then
            'そのファイルを返却します。
            If fromDocumentFilePath.Exists Then Return fromDocumentFilePath
        End If

        '存在しない場合、ファイルを作成します。
        Dim fileName As String = project.RealModeFileName
        If String.IsNullOrEmpty(fileName) Then
            'リアルモードファイル名を取得します。
            fileName = GetFileInfoPriorityOne(New FileInfo(Path.Combine(GetProjectDirectory(project).FullName, project.Name & "_bp"))).Name
        End If

        ' If RealModeFileName is "Report.docx", the result is Documents\Report.docx even when no
        ' such file exists yet.
        Dim directory As DirectoryInfo = GetDocumentDirectory(New FileInfo(fileName))
        Return New FileInfo(Path.Combine(directory.FullName, fileName))
    End Function

    ''' <summary>
    ''' Compares only the extension against each question pattern's extension, with an ordinal
    ''' case-sensitive comparison, so ".XLSX" does not match ".xlsx". A name without an extension
    ''' matches only if some pattern also lacks one.
    ''' </summary>
    Public Shared Function IsQuesitonFile(ByVal fileName As String) As Boolean
        Dim extension As String = Path.GetExtension(fileName)
        Dim qustionFormats() As String
        qustionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)

        For Each qustionFormat As String In qustionFormats
            Dim qustionExt As String = Path.GetExtension(qustionFormat)

            If String.Equals(extension, qustionExt) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Creates the project folder if needed, copies each of its top-level files to the document
    ''' folder for its extension (overwriting), and then resolves the test file from the document
    ''' folders.
    ''' </summary>
    Public Shared Function CopyTestFilesFromWork(ByVal project As MosDataSet.ProjectRow) As FileInfo
        Dim directory As DirectoryInfo = GetProjectDirectory(project)
        If Not directory.Exists Then
            directory.Create()
        End If

        For Each file As FileInfo In directory.GetFiles
            CopyToMyDocument(file)
        Next

        Return GetTestFileForRealModeFromDocument(project)
    End Function

    ''' <summary>
    ''' 指定されたタスクに対応する出題用ファイルを格納する <see cref="System.IO.FileInfo" /> オブジェクトのインスタンスを返します。
    ''' </summary>
    ''' <param name="task"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 指定されたタスクに対応する出題ファイルが存在しない場合、戻り値は Nothing となります。
    ''' </remarks>
    Public Shared Function GetQuestionFileInfo(ByVal task As MosDataSet.TaskRow) As FileInfo
        ' Each pattern is filled with unpadded test, project and task numbers. For example, a
        ' pattern "{0}-{1}-{2}.xlsx" with test 1, project 2, task 3 gives "1-2-3.xlsx", searched
        ' in Files\Workbook\Test1. The first existing match is returned.
        Dim questionFormats() As String
        questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)

        For Each questionFormat As String In questionFormats
            Dim questionFilename As String = GetFileName(task, questionFormat)

            Dim questionPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", task.ProjectRow.TestRow.Number), questionFilename)
            Dim questionFilePath As New FileInfo(questionPath)

            If questionFilePath.Exists Then Return questionFilePath
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' The sub-file name is taken as stored and looked up in the test's workbook folder. A null,
    ''' empty or missing name yields Nothing.
    ''' </summary>
    Public Shared Function GetQuestionSubFileInfo(ByVal task As MosDataSet.TaskRow) As FileInfo
        If task.IsSubFileNameNull Then Return Nothing
        If String.IsNullOrEmpty(task.SubFileName) Then Return Nothing

        Dim questionFilename As String = task.SubFileName
        Dim questionPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", task.ProjectRow.TestRow.Number), questionFilename)
        Dim questionFilePath As New FileInfo(questionPath)
        If questionFilePath.Exists Then Return questionFilePath
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses a single resource pattern and Files\Resource\Test&lt;n&gt;, and returns the path
    ''' without checking that it exists.
    ''' </summary>
    Public Shared Function GetResourceFileInfo(ByVal task As MosDataSet.TaskRow) As FileInfo
        Dim format As String = AssemblyUtility.GetResourceText(ResourceNames.ResourceFileNameFormat)
        Dim fileName As String = GetFileName(task, format)
        Dim filePath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Resource\Test{0}\", task.ProjectRow.TestRow.Number), fileName)
        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' The answer for a task is looked up as the question file of the following task. For task 3 of
    ''' project 2 in test 1, with pattern "{0}-{1}-{2}.xlsx", that is "1-2-4.xlsx".
    ''' </summary>
    Public Shared Function GetAnswerFileInfo(ByVal task As MosDataSet.TaskRow) As FileInfo
        Dim questionFormats() As String
        questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)

        For Each questionFormat As String In questionFormats
            Dim questionFilename As String = GetFileName(task, questionFormat, True)

            Dim questionPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", task.ProjectRow.TestRow.Number), questionFilename)
            Dim questionFilePath As New FileInfo(questionPath)

            If questionFilePath.Exists Then Return questionFilePath
        Next

        'fixed answer file
        Dim finName As String
        Dim finPath As String
        Dim finFilePath As FileInfo
        Dim questionFormatsForFin() As String
        questionFormatsForFin = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)

        ' When no next-task file exists, typically for the last task, the project's final file is
        ' tried instead, with "f" in the task slot, as in "1-2-f.xlsx". Nothing is returned if
        ' neither kind exists.
        For Each questionFormat As String In questionFormatsForFin
            finName = GetFinFileName(task, questionFormat)

            finPath = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", task.ProjectRow.TestRow.Number), finName)
            finFilePath = New FileInfo(finPath)

            If finFilePath.Exists Then Return finFilePath
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' 最後の解答を格納するファイルを取得します。
    ''' </summary>
    ''' <param name="task"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLastAnswerFileInfo(ByVal task As MosDataSet.TaskRow) As FileInfo
        ' Searches Test<n> for base names that end in "<test>-<project>-f". The first match in
        ' directory listing order seeds the result.
        Dim workbookPath As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), String.Format("Files\Workbook\Test{0}\", task.ProjectRow.TestRow.Number))
        Dim directory As New DirectoryInfo(workbookPath)
        Dim lastFile As FileInfo = Nothing
        Dim testIndex As Integer = task.ProjectRow.TestRow.Number
        Dim projectIndex As Integer = task.ProjectRow.Number
        'fileNameFormat
        Dim fileNameFormat As String = String.Format(".*{0}-{1}-f$", testIndex, projectIndex)
        For Each file As FileInfo In directory.GetFiles
            If Not Regex.IsMatch(Path.GetFileNameWithoutExtension(file.Name), fileNameFormat) Then Continue For
            If lastFile Is Nothing Then
                ' The first listed file that matches the pattern seeds the result,
                ' and is returned if no later file replaces it.
                lastFile = file
                Continue For
            End If
            ' A later candidate replaces the current one only if its base name sorts strictly
            ' higher by string comparison. Equal or lower names are skipped.
            If Path.GetFileNameWithoutExtension(lastFile.Name) >= Path.GetFileNameWithoutExtension(file.Name) Then Continue For

            Dim questionFormats() As String
            questionFormats = AssemblyUtility.GetResourceText(ResourceNames.QuestionFileNameFormat).Split(","c)
            ' The replacement additionally requires that a file with this base name and one of the
            ' question extensions exists in the same folder. When that holds, the current listing
            ' entry becomes the result.
            For Each questionFormat As String In questionFormats
                Dim fileNameWithOutExtension As String = Path.GetFileNameWithoutExtension(file.Name)
                If Not Regex.IsMatch(fileNameWithOutExtension, fileNameFormat) Then
                    Continue For
                End If

                Dim extension As String = Path.GetExtension(questionFormat)
                Dim questionPath As String = Path.Combine(directory.FullName, String.Format("{0}{1}", fileNameWithOutExtension, extension))
                Dim questionFilePath As New FileInfo(questionPath)
                If questionFilePath.Exists Then
                    lastFile = file
                    Exit For
                End If

            Next
        Next

        Return lastFile
    End Function

    ''' <summary>
    ''' Like the other Work HTML getters, this returns a path in Work without creating the file.
    ''' </summary>
    Public Shared Function GetTwitterButtonFileInfo() As FileInfo
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "TwitterButton.html")

        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetMixiButtonFileInfo() As FileInfo
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "MixiButton.html")

        Return New FileInfo(filePath)
    End Function

    Public Shared Function GetUpdateInfoFileInfo() As FileInfo
        Dim targetDirectory As String = WorkPath.FullName

        Dim filePath As String = Path.Combine(targetDirectory, "UpdateInfo.html")

        Return New FileInfo(filePath)
    End Function

    ''' <summary>
    ''' BuildingBlocks のフォルダパスを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' フォルダが存在しない場合 DirectoryInfo オブジェクトを返します。
    ''' </remarks>
    Friend Shared Function GetRoamingBuildingBlocksPath() As DirectoryInfo
        ' The folder is returned whether or not it exists. GetDocumentDirectory sends .dotx files
        ' whose names contain "Building Blocks" here.
        Dim baseDirectory As New DirectoryInfo(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData))

        'Buildingblock replace
        Dim bbdir As New DirectoryInfo(Path.Combine(baseDirectory.FullName, "Microsoft\Document Building Blocks\1041\15"))

        Return bbdir
    End Function

    ''' <summary>
    ''' グラフテンプレートのフォルダパスを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' フォルダが存在しない場合 DirectoryInfo オブジェクトを返します。
    ''' </remarks>
    Friend Shared Function GetRoamingChartsTemplatesPath() As DirectoryInfo
        ' Returned whether or not it exists. GetDocumentDirectory routes every .crtx file here,
        ' and CopyToDirectory creates the folder on the first copy.
        Dim baseDirectory As New DirectoryInfo(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData))

        'Charts template replace
        Dim ctdir As New DirectoryInfo(Path.Combine(baseDirectory.FullName, "Microsoft\Templates\Charts"))

        Return ctdir
    End Function

    ''' <summary>
    ''' 問題ファイルを正規の場所(MyDocument)からプロジェクトフォルダに移動します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <remarks></remarks>
    Friend Shared Sub HouseProjectFiles(ByVal project As MosDataSet.ProjectRow)


        ' Collects the document-folder counterparts of every top-level file in the project folder
        ' and of every task's saved file name. It copies them all into the project folder and only
        ' then deletes the originals, so a failed copy never follows a deletion. The project
        ' folder must already exist, or GetFiles throws.
        Dim directory As DirectoryInfo = GetProjectDirectory(project)
        Dim documentFiles As New Collections.Generic.List(Of FileInfo)

        'Workフォルダ内ファイルについて処理する。
        For Each file As FileInfo In directory.GetFiles
            'ファイルの適した収納先を取得する。
            'MyPictures については os より取得することで 日本語環境への配慮は行える。
            Dim savePath As DirectoryInfo = GetDocumentDirectory(file)
            documentFiles.Add(New FileInfo(Path.Combine(savePath.FullName, file.Name)))
        Next

        'Result.dat より 収納されていたファイルも処理する。
        For Each task As MosDataSet.TaskRow In project.GetTaskRows
            If task.IsSavedFileNameNull Then Continue For
            If String.IsNullOrEmpty(task.SavedFileName) Then Continue For
            Dim file As New FileInfo(task.SavedFileName)
            'ファイルの適した収納先を取得する。
            'MyPictures については os より取得することで 日本語環境への配慮は行える。
            Dim savePath As DirectoryInfo = GetDocumentDirectory(file)
            documentFiles.Add(New FileInfo(Path.Combine(savePath.FullName, file.Name)))
        Next

        'ファイルをProjectフォルダ内へコピーする。
        For Each file As FileInfo In documentFiles
            ' Counterparts that do not exist are skipped, because CopyToDirectory returns Nothing
            ' for a missing source.
            CopyToProjectFolder(file, project)
        Next

        '元フォルダより処理済みのファイルを削除する。
        Try
            For Each file As FileInfo In documentFiles
                If Not file.Exists Then Continue For
                'ReadOnly 属性 を解除する。
                If file.IsReadOnly Then file.IsReadOnly = False
                file.Delete()
            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Best-effort delete: a null or missing file does nothing, read-only is cleared first, and
    ''' every exception is swallowed.
    ''' </summary>
    Public Shared Sub DeleteFile(ByVal file As System.IO.FileInfo)
        If file Is Nothing Then Return
        Try
            If Not file.Exists Then Return
            If file.IsReadOnly Then
                file.IsReadOnly = False
            End If
            file.Delete()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 指定された Stream が MP4 フォーマットであるか検証します。
    ''' </summary>
    ''' <param name="stream"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsMp4File(ByVal stream As Stream) As Boolean
        '最低限必要な長さがない場合、False。
        Static header As Byte() = {&H0, &H0, &H0, &H18, &H66, &H74, &H79, &H70, &H6D, &H70, &H34, &H32}
        ' Needs a seekable stream, because Length and Position are used. Streams shorter than the
        ' fixed header are rejected before anything is read.
        If stream.Length < header.Length Then
            Return False
        End If

        '宣言部分の情報について検証する。
        Dim position As Long = stream.Position
        Dim result As Boolean = True
        Try
            stream.Position = 0
            Dim peeks As New Generic.List(Of String)()

            For i As Integer = 0 To header.Length - 1 Step 1
                peeks.Add(header(i).ToString)

                ' After the first mismatch no more bytes are read, but the loop still runs to the
                ' end of the header.
                If Not result Then Continue For

                If Not (header(i) = stream.ReadByte) Then
                    result = False
                End If
            Next

        Finally
            stream.Position = position
        End Try

        Return result
    End Function
#Region "private methods"
    ''' <summary>
    ''' 指定されたテストに対応するファイル名を返します。
    ''' </summary>
    ''' <param name="testRow"></param>
    ''' <param name="format"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetFileName(ByVal testRow As MosDataSet.TestRow, ByVal format As String) As String
        ' Produces a two-digit test number and a fixed "01". For test 3 the pattern receives "03"
        ' and "01".
        Dim testIndex As Integer = testRow.Number

        Return String.Format(format, testIndex.ToString("00"), "01")
    End Function

    ''' <summary>
    ''' 指定されたタスクに対応するファイル名を返します。
    ''' </summary>
    ''' <param name="task"></param>
    ''' <param name="format"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetFileName(ByVal task As MosDataSet.TaskRow, ByVal format As String, Optional ByVal [next] As Boolean = False) As String
        ' The format arguments are test, project and task number, without padding. With [next]
        ' set, the task number is increased by one, which is how GetAnswerFileInfo finds the
        ' following task's file.
        Dim testIndex As Integer = task.ProjectRow.TestRow.Number
        Dim projectIndex As Integer = task.ProjectRow.Number
        Dim taskIndex As Integer = task.Number

        If [next] Then
            Return String.Format(format, testIndex.ToString("0"), projectIndex.ToString("0"), (taskIndex + 1).ToString("0"))
        Else
            Return String.Format(format, testIndex.ToString("0"), projectIndex.ToString("0"), taskIndex.ToString("0"))
        End If
    End Function

    ''' <summary>
    ''' 指定されたタスクに対応するファイル名を返します。
    ''' </summary>
    ''' <param name="task"></param>
    ''' <param name="format"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetFinFileName(ByVal task As MosDataSet.TaskRow, ByVal format As String) As String
        ' The same argument order as GetFileName, but the literal "f" replaces the task number to
        ' name a project's final file.
        Dim testIndex As Integer = task.ProjectRow.TestRow.Number
        Dim projectIndex As Integer = task.ProjectRow.Number

        Return String.Format(format, testIndex.ToString("0"), projectIndex.ToString("0"), "f")
    End Function
#End Region

    ''' <summary>
    ''' TextFormatFlags.ModifyString makes TextRenderer rewrite the passed string's buffer in place.
    ''' Copying first keeps the caller's string, which may be interned and shared, unchanged.
    ''' Shortening only happens when the given flags include an ellipsis option; the height of 0
    ''' leaves only the width as a limit.
    ''' </summary>
    Public Shared Function ToCompactFileName(ByVal value As String, ByVal width As Integer, ByVal font As Font, ByVal formatFlags As System.Windows.Forms.TextFormatFlags) As String
        '複製する
        Dim str As String = String.Copy(value)

        'sizeParam：サイズの指定（横幅 width ピクセル）
        Dim sizeParam As New Size(width, 0)

        '指定された幅に合わせて文字列を置き換え
        MeasureText(str, font, sizeParam, formatFlags Or TextFormatFlags.ModifyString)

        Return str
    End Function

    ''' <summary>
    ''' Builds a temporary dataset from the chosen tasks and transforms it with
    ''' Files\AnswerMethod.xslt into Work\AnswerMethod.html. The Using block disposes the temporary
    ''' dataset afterwards.
    ''' </summary>
    Public Shared Sub OutputAnswerMethodHtml(ByVal datasource As MosDataSet, ByVal tasks As List(Of MosDataSet.TaskRow))
        Using dataSet As MosDataSet = DataSetUtility.NewAnswerDataSet(datasource, tasks)
            Dim xslt As FileInfo = GetSourceFileInfo("AnswerMethod.xslt")
            Dim html As FileInfo = GetAnswerMethodFileInfo()
            DataSetUtility.OutputHtmlFile(dataSet, xslt, html)
        End Using
    End Sub

    ''' <summary>
    ''' プロジェクトの作業用ディレクトリを取得します。
    ''' </summary>
    ''' <param name="project"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function GetProjectDirectory(ByVal project As MosDataSet.ProjectRow) As DirectoryInfo
        ' Gives Work\Project\<project Id>. The folder is not created here; CopyToDirectory and
        ' CopyTestFilesFromWork create it when needed.
        Dim workPath = FileUtility.WorkPath.FullName

        Dim projectDirectoryPath As String = Path.Combine(Path.Combine(workPath, "Project"), project.Id.ToString)

        Return New DirectoryInfo(projectDirectoryPath)
    End Function

    ''' <summary>
    ''' 提示するFileInfoオブジェクトに対し、保存すべきディレクトリを返却します。
    ''' </summary>
    ''' <param name="fileInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDocumentDirectory(ByVal fileInfo As FileInfo) As DirectoryInfo
        ' The extension is lowercased, so "Photo.PNG" maps to Pictures just like "photo.png".
        ' Images go to Pictures, videos to Videos, and most .dotx files to Documents.
        ' Building-block templates, chart templates and .xltm files go to dedicated folders, and
        ' every other extension goes to Documents.
        Dim documentDirectoryPath As String = String.Empty

        '保存される拡張子によって、格納先フォルダが変わります。
        Select Case fileInfo.Extension.ToLower
            Case ".jpg", ".png", ".gif", ".bmp"
                '写真格納フォルダパス
                documentDirectoryPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures, Environment.SpecialFolderOption.None)
            Case ".avi", ".mpg", ".wmv"
                '動画格納フォルダパス
                documentDirectoryPath = Environment.GetFolderPath(System.Environment.SpecialFolder.MyVideos, Environment.SpecialFolderOption.None)
            Case ".dotx"
                ' Contains is case-sensitive, so only names with exactly "Building Blocks" in that
                ' casing go to the roaming folder.
                If fileInfo.Name.Contains("Building Blocks") Then
                    Return GetRoamingBuildingBlocksPath()
                Else
                    '文書格納フォルダパス
                    documentDirectoryPath = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal, Environment.SpecialFolderOption.None)
                End If
            Case ".crtx"
                Return GetRoamingChartsTemplatesPath()
            Case ".xltm"
                ' .xltm files go to a fixed-name subfolder of Documents. The name is taken
                ' literally and is not localized.
                Return New DirectoryInfo(Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.Personal, Environment.SpecialFolderOption.None), "Office のカスタム テンプレート"))
            Case Else
        End Select

        If String.IsNullOrEmpty(documentDirectoryPath) Then
            '文書格納フォルダパス
            documentDirectoryPath = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal, Environment.SpecialFolderOption.None)
        End If

        '格納先フォルダオブジェクトにて返却する。
        Return New DirectoryInfo(documentDirectoryPath)
    End Function

    ''' <summary>
    ''' Points at the folder under local application data where the *.officeUI files are read,
    ''' backed up and restored. Its existence is not checked, so GetFiles on it throws if the folder
    ''' is missing.
    ''' </summary>
    Public Shared Function GetOfficeUiSettingsDirectory() As DirectoryInfo
        Dim baseDirectory As New DirectoryInfo(Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData))
        Return New DirectoryInfo(Path.Combine(baseDirectory.FullName, "Microsoft\Office"))
    End Function

    ''' <summary>
    ''' Kept under Work\Backup, so the backup survives RemoveAllInWork only as folders; the
    ''' backed-up files themselves are deleted with the rest of Work.
    ''' </summary>
    Private Shared Function GetOfficeUiSettingsBackupDirectory() As DirectoryInfo
        Dim backupDirectory As New DirectoryInfo(Path.Combine(WorkPath.FullName, "Backup\Microsoft\Office"))
        If Not backupDirectory.Exists Then backupDirectory.Create()
        Return backupDirectory
    End Function

    Public Shared Sub BackupOfficeUiSettings()
        ' Existing backups are overwritten. The backup folder getter runs once per file and
        ' creates the folder on first use.
        For Each srcFile As FileInfo In GetOfficeUiSettingsDirectory().GetFiles("*" & OfficeUiExtension)
            srcFile.CopyTo(Path.Combine(GetOfficeUiSettingsBackupDirectory.FullName, srcFile.Name), True)
        Next
    End Sub

    Public Shared Sub DeleteOfficeUiSettings()
        For Each srcFile As FileInfo In GetOfficeUiSettingsDirectory().GetFiles("*" & OfficeUiExtension)
            ' Deletion is direct, so a read-only or locked settings file throws and stops the
            ' loop.
            srcFile.Delete()
        Next
    End Sub

    Public Shared Sub RestoreOfficeUiSettings()
        Dim baseDirectory As New DirectoryInfo(Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData))

        'Delete the existing xui file not restored in the home office directory.
        DeleteOfficeUiSettings()
        For Each backupFile As FileInfo In GetOfficeUiSettingsBackupDirectory.GetFiles("*" & OfficeUiExtension)
            backupFile.CopyTo(Path.Combine(GetOfficeUiSettingsDirectory.FullName, backupFile.Name), True)
        Next
    End Sub

    ''' <summary>
    ''' 結果データを保存しているファイル類を他の場所に移動させます。
    ''' </summary>
    ''' <param name="from"></param>
    ''' <param name="to"></param>
    ''' <remarks></remarks>
    Public Shared Sub MoveResultData(ByVal from As DirectoryInfo, ByVal [to] As DirectoryInfo)
        Dim isResultFileToBinary As Boolean
        ' The resource text must equal "True" exactly, including case; any other value selects the
        ' branch that moves the per-project files.
        isResultFileToBinary = AssemblyUtility.GetResourceText(ResourceNames.IsResultFileToBinaly).Equals("True")

        'バイナリでファイル出力に切り替わった場合
        If Not isResultFileToBinary Then
            'DocumentBody がテキストの場合、result.dat は保存されないため、
            'result.datを参照していたファイル群を移動先フォルダに移動する。
            For Each result As MosDataSet.TestResultRow In TestManager.Instance.DataSource.TestResult
                For Each projectResult As MosDataSet.ProjectResultRow In result.GetProjectResultRows
                    ' Each file name is built from the test date formatted "yyyyMMdd_hhmmss", the
                    ' project number and an empty third argument. The same name is used on both
                    ' sides, so only the folder changes.
                    Dim fromFilePath As New FileInfo(Path.Combine(from.FullName, String.Format(My.Resources.ResultFileNameFormat, result.TestDate.ToString("yyyyMMdd_hhmmss"), projectResult.ProjectRow.Number, "")))
                    Dim toFilePath As New FileInfo(Path.Combine([to].FullName, String.Format(My.Resources.ResultFileNameFormat, result.TestDate.ToString("yyyyMMdd_hhmmss"), projectResult.ProjectRow.Number, "")))
                    If fromFilePath.Exists Then
                        ' A move that fails, for example because the target already exists, leaves
                        ' the file in the old folder, and the loop continues.
                        Try
                            fromFilePath.MoveTo(toFilePath.FullName)
                        Catch ex As Exception
                            'ファイル移動の失敗への対策は不要と思われる。
                        End Try
                    End If
                Next
            Next
        End If

        '結果データを保持しているdatファイルを移動する。
        Dim resultDataSetFileName As String = String.Format(TestResultDataSetFileNameFormat, AssemblyUtility.GetNamespace(Nothing))
        Dim fromResultDataSetFile As New FileInfo(Path.Combine(from.FullName, resultDataSetFileName))
        Dim toResultDataSetFile As New FileInfo(Path.Combine([to].FullName, resultDataSetFileName))
        ' Moving a file onto itself is skipped; the path comparison is case-insensitive. Without
        ' this guard, the delete below would remove the only copy.
        If fromResultDataSetFile.Exists AndAlso Not fromResultDataSetFile.FullName.Equals(toResultDataSetFile.FullName, StringComparison.OrdinalIgnoreCase) Then
            If toResultDataSetFile.Exists Then
                ' FileInfo.MoveTo throws when the destination exists, so an older .dat at the
                ' target is deleted first. Errors here are not caught and reach the caller.
                toResultDataSetFile.Delete()
            End If
            fromResultDataSetFile.MoveTo(toResultDataSetFile.FullName)
        End If
    End Sub

#End Region '【完】シェアードメソッド
End Class
