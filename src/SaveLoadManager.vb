Imports System.Xml.Serialization

''' <summary>
''' Saves and loads dialog data as XML, one element per property. A missing file throws
''' FileNotFoundException and bad XML throws InvalidOperationException.
''' </summary>
Public Class SaveLoadManager(Of T)

    Private ReadOnly serializer As New XmlSerializer(GetType(T))

    Public Sub SaveData(data As T, path As String)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        Using writer As New IO.StreamWriter(path)
            serializer.Serialize(writer, data)
        End Using
    End Sub

    Public Function LoadData(path As String) As T
        Using reader As New IO.StreamReader(path)
            Return CType(serializer.Deserialize(reader), T)
        End Using
    End Function

End Class
