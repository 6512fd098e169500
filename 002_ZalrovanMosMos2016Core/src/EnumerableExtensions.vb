''' <summary>
''' Adds IndexOf for any sequence. It walks the sequence once with the default equality comparer of
''' T and returns the zero-based position of the first equal element, or -1 when nothing matches or
''' the sequence is empty.
''' </summary>
Public Module EnumerableExtensions
    ''' <summary>
    ''' 対象の要素がIEnumerable(Of T)の何番目にあるかをInteger型で返す。
    ''' </summary>
    ''' <typeparam name="T">値の型</typeparam>
    ''' <param name="source">対象のIEnumerable(Of T)オブジェクト</param>
    ''' <param name="value">検索する値</param>
    ''' <returns>Enumerableの何番目にあるか(ない場合はマイナス値)</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function IndexOf(Of T)(source As IEnumerable(Of T), value As T) As Integer
        Dim index As Integer = 0
        Dim comparer = EqualityComparer(Of T).Default
        For Each s In source
            If comparer.Equals(s, value) Then
                Return index
            End If
            index += 1
        Next
        Return -1
    End Function
End Module
