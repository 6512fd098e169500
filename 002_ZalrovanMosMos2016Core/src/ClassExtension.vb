' Adds a ToJson extension for any reference type. It serializes the object with
' DataContractJsonSerializer into a memory buffer and returns those bytes decoded as UTF-8 text,
' using the static type T rather than the runtime type of obj.
Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text
''' <summary>
''' ClassExtensions
''' </summary>
Public Module ClassExtension
    ''' <summary>シリアライズ</summary>
    ''' <typeparam name="T">型</typeparam>
    ''' <param name="obj">文字列に変換するオブジェクト</param>
    ''' <returns>文字列に変換されたオブジェクト</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function ToJson(Of T As Class)(ByVal obj As T) As String
        Dim serializer = New DataContractJsonSerializer(GetType(T))
        Using output = New MemoryStream
            serializer.WriteObject(output, obj)
            Return Encoding.UTF8.GetString(output.ToArray)
        End Using
    End Function
End Module
