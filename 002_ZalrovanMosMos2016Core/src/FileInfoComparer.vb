Imports System.IO

''' <summary>
''' Orders FileInfo objects by file name alone, ignoring the folder. Both arguments must be
''' FileInfo, otherwise the cast throws InvalidCastException.
''' </summary>
Public Class FileInfoComparer
    Implements Collections.IComparer

    ''' <summary>
    ''' 2つのオブジェクトを比較し、互いに等しいか、一方がもう一方より小さいか、
    ''' 大きいかを示す値を返します。
    ''' </summary>
    ''' <param name="x">比較する最初のオブジェクト。</param>
    ''' <param name="y">比較する 2 番目のオブジェクト。</param>
    ''' <returns>
    ''' ファイル名の比較結果を示す値
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim fileX As FileInfo = CType(x, FileInfo)
        Dim fileY As FileInfo = CType(y, FileInfo)

        ' String.Compare with two arguments is case-sensitive under the current culture.
        Return String.Compare(fileX.Name, fileY.Name)
    End Function
End Class
