' Stand-in for System.Management (WMI): answers "SELECT <property> FROM Win32_Process WHERE ProcessId = <pid>"
' for ParentProcessId and ExecutablePath from Linux's /proc. Only the members the update manager calls.

Namespace System.Management

    ''' <summary>
    ''' Get matches the query text and finds the process by its /proc folder. Each indexer read then
    ''' reads /proc again, so values are not a snapshot taken at Get as in WMI, and a process gone
    ''' since then raises an IO error.
    ''' </summary>
    Public Class ManagementObjectSearcher
        Implements IDisposable

        Private ReadOnly _query As String

        ''' <summary>
        ''' The scope is ignored here; only the local /proc is read.
        ''' </summary>
        Public Sub New(scope As String, queryString As String)
            _query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim m As Match = Regex.Match(_query, "^\s*SELECT\s+(\w+)\s+FROM\s+Win32_Process\s+WHERE\s+ProcessId\s*=\s*(\d+)\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("Unsupported query: " & _query)
            Dim pid As Integer = Integer.Parse(m.Groups(2).Value)
            Dim items As New List(Of ManagementBaseObject)
            If Directory.Exists("/proc/" & pid) Then
                items.Add(New ManagementBaseObject(pid))
            End If
            Return New ManagementObjectCollection(items)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Private ReadOnly _items As List(Of ManagementBaseObject)

        Friend Sub New(items As List(Of ManagementBaseObject))
            _items = items
        End Sub

        Public Function GetEnumerator() As ManagementObjectEnumerator
            Return New ManagementObjectEnumerator(_items)
        End Function

        Public Class ManagementObjectEnumerator
            Implements IDisposable

            Private ReadOnly _items As List(Of ManagementBaseObject)
            Private _index As Integer = -1

            Friend Sub New(items As List(Of ManagementBaseObject))
                _items = items
            End Sub

            Public ReadOnly Property Current As ManagementBaseObject
                Get
                    Return _items(_index)
                End Get
            End Property

            Public Function MoveNext() As Boolean
                _index += 1
                Return _index < _items.Count
            End Function

            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class
    End Class

    Public Class ManagementBaseObject
        Private ReadOnly _pid As Integer

        Friend Sub New(pid As Integer)
            _pid = pid
        End Sub

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Select Case propertyName.ToLowerInvariant()
                    Case "parentprocessid"
                        ' /proc/<pid>/stat: "pid (comm) state ppid ..."; comm may hold spaces and parentheses.
                        Dim stat As String = File.ReadAllText($"/proc/{_pid}/stat")
                        Dim fields As String() = stat.Substring(stat.LastIndexOf(")"c) + 2).Split(" "c)
                        Return UInteger.Parse(fields(1))
                    Case "executablepath"
                        Return GetExecutablePath()
                    Case Else
                        ' System.Management throws a ManagementException for an unknown property,
                        ' not an ArgumentException.
                        Throw New ArgumentException("Unsupported property: " & propertyName)
                End Select
            End Get
        End Property

        ' A managed program runs as "mono [options] program.exe args": its executable is that .exe,
        ' resolved against the process's working folder. Any other process is its own binary.
        Private Function GetExecutablePath() As String
            Dim args As String() = File.ReadAllText($"/proc/{_pid}/cmdline").Split(ChrW(0))
            Dim cwd As String = ReadLink($"/proc/{_pid}/cwd")
            For Each arg In args.Skip(1)
                If arg.EndsWith(".exe", StringComparison.OrdinalIgnoreCase) Then
                    Return Path.GetFullPath(Path.Combine(cwd, arg))
                End If
            Next
            Return ReadLink($"/proc/{_pid}/exe")
        End Function

        <Runtime.InteropServices.DllImport("libc", SetLastError:=True)>
        Private Shared Function readlink(path As String, buffer As Byte(), size As IntPtr) As IntPtr
        End Function

        Private Shared Function ReadLink(path As String) As String
            Dim buffer(4095) As Byte
            Dim length As Integer = readlink(path, buffer, New IntPtr(buffer.Length)).ToInt32()
            If length < 0 Then Throw New IOException("readlink failed: " & path)
            Return Text.Encoding.UTF8.GetString(buffer, 0, length)
        End Function
    End Class

End Namespace
