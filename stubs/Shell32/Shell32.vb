' Stand-in for the Windows shell's COM library (Shell32): a folder's details columns "タイトル" (title) and
' "ビット レート" (audio bit rate), with the Japanese names Windows gives them, read from the media file with
' TagLibSharp. Only the members the core calls.
Namespace Shell32

    ''' <summary>
    ''' The shell's automation interface, through which a folder is opened.
    ''' </summary>
    Public Interface IShellDispatch5
        Function [NameSpace](vDir As Object) As Folder
    End Interface

    ''' <summary>
    ''' The shell application object.
    ''' </summary>
    Public Class Shell
        Implements IShellDispatch5

        ''' <summary>
        ''' Returns the folder at the path vDir, or Nothing when there is no such folder.
        ''' </summary>
        Public Function [NameSpace](vDir As Object) As Folder Implements IShellDispatch5.NameSpace
            Dim path As String = CStr(vDir)
            If Not System.IO.Directory.Exists(path) Then
                Return Nothing
            End If
            Return New Folder(path)
        End Function
    End Class

    ''' <summary>
    ''' A folder of the file system with its details columns.
    ''' </summary>
    Public Class Folder

        Private Shared ReadOnly Columns As String() = {"タイトル", "ビット レート"}

        Private ReadOnly _path As String

        Friend Sub New(path As String)
            _path = path
        End Sub

        ''' <summary>
        ''' Returns the file named bName in this folder, or Nothing when there is none.
        ''' </summary>
        Public Function ParseName(bName As String) As FolderItem
            Dim path As String = System.IO.Path.Combine(_path, bName)
            If Not System.IO.File.Exists(path) Then
                Return Nothing
            End If
            Return New FolderItem(path)
        End Function

        ''' <summary>
        ''' With vItem Nothing, the header of column iColumn; otherwise the item's value in that column (see
        ''' FolderItem.Details). Past the last column both are empty.
        ''' </summary>
        Public Function GetDetailsOf(vItem As Object, iColumn As Integer) As String
            If iColumn < 0 OrElse iColumn >= Columns.Length Then
                Return String.Empty
            End If
            If vItem Is Nothing Then
                Return Columns(iColumn)
            End If
            Return CType(vItem, FolderItem).Details(iColumn)
        End Function
    End Class

    ''' <summary>
    ''' A file in a folder.
    ''' </summary>
    Public Class FolderItem

        Private _details As String()

        Friend Sub New(path As String)
            Me.Path = path
        End Sub

        ''' <summary>
        ''' The full path of the file.
        ''' </summary>
        Public ReadOnly Property Path As String

        ''' <summary>
        ''' The file's title and bit rate, in the folder's column order, read once when first asked for. Each
        ''' is empty when the file carries none or is no media file TagLibSharp reads. The bit rate reads as
        ''' Windows shows it, a left-to-right mark (U+200E), the kilobits per second, "kbps".
        ''' </summary>
        Friend ReadOnly Property Details As String()
            Get
                If _details Is Nothing Then
                    _details = ReadDetails()
                End If
                Return _details
            End Get
        End Property

        Private Function ReadDetails() As String()
            Try
                Using media As TagLib.File = TagLib.File.Create(Path)
                    Dim kbps As Integer = media.Properties.AudioBitrate
                    Return {If(media.Tag.Title, String.Empty), If(kbps = 0, String.Empty, ChrW(&H200E) & kbps.ToString() & "kbps")}
                End Using
            Catch ex As TagLib.UnsupportedFormatException
                Return {String.Empty, String.Empty}
            Catch ex As TagLib.CorruptFileException
                Return {String.Empty, String.Empty}
            End Try
        End Function
    End Class

End Namespace
