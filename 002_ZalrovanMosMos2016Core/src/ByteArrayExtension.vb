''' <summary>
''' ByteArray拡張
''' </summary>
Public Module ByteArrayExtension
    ''' <summary>指定バイト配列を含んでいるか検査します。</summary>
    ''' <param name="self">検査対象のバイト配列</param>
    ''' <param name="candidate">検査するバイト配列</param>
    ''' <returns>検査するバイト配列を含んでいるか</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Contains(self() As Byte, candidate() As Byte) As Boolean
        ' A null or empty array, or a candidate longer than self, returns False before any scan,
        ' so the loop below never sees those cases.
        If IsEmptyLocate(self, candidate) Then
            Return False
        End If

        ' Tries every start offset in turn and stops at the first full match.
        For i = 0 To self.Length - 1
            If Not IsMatch(self, i, candidate) Then
                Continue For
            End If

            Return True
        Next
        Return False
    End Function

    Private Function IsMatch(bytes() As Byte, position As Integer, candidate() As Byte) As Boolean
        ' Rejects offsets too near the end; e.g. with self length 5 and candidate length 3,
        ' offsets 3 and 4 fail here.
        If candidate.Length > bytes.Length - position Then
            Return False
        End If
        For i = 0 To candidate.Length - 1
            If bytes(position + i) <> candidate(i) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function IsEmptyLocate(bytes() As Byte, candidate() As Byte) As Boolean
        Return bytes Is Nothing OrElse candidate Is Nothing OrElse bytes.Length = 0 OrElse candidate.Length = 0 OrElse candidate.Length > bytes.Length
    End Function
End Module
