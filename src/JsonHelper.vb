Imports System.IO
Imports System.Runtime.Serialization.Json
Imports System.Text

''' <summary>
''' Turns objects into JSON text and back with the framework's DataContractJsonSerializer.
''' </summary>
Public Class JsonHelper
    ''' <summary>
    ''' Uses the contract of the declared type T, not of obj's runtime type, and decodes the written
    ''' bytes as UTF-8.
    ''' </summary>
    Public Shared Function JsonSerialize(Of T)(obj As T) As String
        Dim serializer As New DataContractJsonSerializer(GetType(T))
        Using ms As New MemoryStream()
            serializer.WriteObject(ms, obj)
            Return Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

    ''' <summary>
    ''' Reverses JsonSerialize: the text is encoded as UTF-8 and read back with T's contract.
    ''' </summary>
    Public Shared Function JsonDeserialize(Of T)(json As String) As T
        Dim serializer As New DataContractJsonSerializer(GetType(T))
        Using ms As New MemoryStream(Encoding.UTF8.GetBytes(json))
            Return CType(serializer.ReadObject(ms), T)
        End Using
    End Function
End Class
