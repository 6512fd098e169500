' Describes the test programs and builds a shared catalogue of them from application resources.
' Each instance receives its executable name, code, colour, title image and display name once, at
' construction, and exposes them only read-only. The shared TestPrograms property fills its list
' on first access and returns that same list afterwards, so every caller sees one catalogue. The
' registry properties turn an instance's code into its Uninstall key path, in the native and WOW64
' branches.
Imports System.Windows.Forms
Imports System.Collections.Concurrent
Imports Microsoft.Win32


Public Class TestProgram

    ''' <summary>
    ''' Under Wow6432Node, the path where 64-bit Windows keeps uninstall entries of 32-bit programs;
    ''' {0} takes the program's Code.
    ''' </summary>
    Private Const x64Format As String = "SOFTWARE\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\{0}"
    Private Const x86Format As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{0}"

    Private _exeName As String
    Private _Code As String
    Private _Color As Color
    Private _Title As Bitmap
    Private _DisplayName As String

    Public ReadOnly Property ExeName() As String
        Get
            Return _exeName
        End Get
    End Property

    Public ReadOnly Property Code() As String
        Get
            Return _Code
        End Get
    End Property

    Public ReadOnly Property Color() As Color
        Get
            Return _Color
        End Get
    End Property

    Public ReadOnly Property Title() As Bitmap
        Get
            Return _Title
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Return _DisplayName
        End Get
    End Property

    Public ReadOnly Property RegistryKeyX64() As String
        Get
            Return String.Format(x64Format, Code)
        End Get
    End Property

    Public ReadOnly Property RegistryKeyX86() As String
        Get
            Return String.Format(x86Format, Code)
        End Get
    End Property

    Public Sub New(exeName As String, code As String, color As String, title As Bitmap, displayName As String)
        _exeName = exeName
        _Code = code
        ' Parses an HTML colour string, e.g. "#FF0000" gives R=255, G=0, B=0.
        _Color = System.Drawing.ColorTranslator.FromHtml(color)
        _Title = title
        _DisplayName = displayName
    End Sub

    Public Shared ReadOnly Property TestPrograms() As List(Of TestProgram)
        Get
            ' Built lazily on the first read; later reads return the same list object, so changes
            ' made by a caller stay visible to all.
            If _testPrograms Is Nothing Then
                _testPrograms = New List(Of TestProgram)

                ' Five entries in fixed order; each row pulls its five fields from matching
                ' resource names.
                _testPrograms.Add(New TestProgram(My.Resources.MosExcel2019ExeName, My.Resources.MosExcel2019Code, My.Resources.MosExcel2019Color, My.Resources.MosExcel2019Title, My.Resources.MosExcel2019DisplayName))
                _testPrograms.Add(New TestProgram(My.Resources.MosExcel2019ExExeName, My.Resources.MosExcel2019ExCode, My.Resources.MosExcel2019ExColor, My.Resources.MosExcel2019ExTitle, My.Resources.MosExcel2019ExDisplayName))

                _testPrograms.Add(New TestProgram(My.Resources.MosPowerPoint2019ExeName, My.Resources.MosPowerPoint2019Code, My.Resources.MosPowerPoint2019Color, My.Resources.MosPowerPoint2019title, My.Resources.MosPowerPoint2019DisplayName))

                _testPrograms.Add(New TestProgram(My.Resources.MosWord2019ExeName, My.Resources.MosWord2019Code, My.Resources.MosWord2019Color, My.Resources.MosWord2019Title, My.Resources.MosWord2019DisplayName))
                _testPrograms.Add(New TestProgram(My.Resources.MosWord2019ExExeName, My.Resources.MosWord2019ExCode, My.Resources.MosWord2019ExColor, My.Resources.MosWord2019ExTitle, My.Resources.MosWord2019ExDisplayName))
            End If
            Return _testPrograms
        End Get
    End Property
    Private Shared _testPrograms As List(Of TestProgram)
End Class
