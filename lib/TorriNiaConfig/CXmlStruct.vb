Imports System.IO
Imports System.Xml

''' <summary>
''' The connectionStrings of TorriNia.exe.config in a folder, in their order in the file. Write changes only their
''' connectionString attributes, so the rest of the file stays as it is.
''' </summary>
Public Class CXmlStruct
    Public Const FileName As String = "TorriNia.exe.config"

    Public Class XmlConfigurationStruct
        Public ConnectionString As New ConnectionStrings
    End Class

    Public Class ConnectionStrings
        Public ListAdd As New List(Of Add)
    End Class

    Public Class Add
        Public ConncetionString As String
    End Class

    Private Shared Function Entries(ByVal doc As XmlDocument) As XmlNodeList
        Return doc.SelectNodes("/configuration/connectionStrings/add")
    End Function

    ''' <summary>False when the folder has no readable config.</summary>
    Public Shared Function Read(ByVal strPath As String, ByRef cfg As XmlConfigurationStruct) As Boolean
        Try
            Dim doc As New XmlDocument
            doc.Load(Path.Combine(strPath, FileName))
            cfg = New XmlConfigurationStruct
            For Each node As XmlElement In Entries(doc)
                cfg.ConnectionString.ListAdd.Add(New Add With {.ConncetionString = node.GetAttribute("connectionString")})
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Sub Write(ByVal strPath As String, ByVal cfg As XmlConfigurationStruct)
        Dim strFile As String = Path.Combine(strPath, FileName)
        Dim doc As New XmlDocument
        doc.Load(strFile)
        Dim nodes As XmlNodeList = Entries(doc)
        For i As Integer = 0 To Math.Min(nodes.Count, cfg.ConnectionString.ListAdd.Count) - 1
            CType(nodes(i), XmlElement).SetAttribute("connectionString", cfg.ConnectionString.ListAdd(i).ConncetionString)
        Next
        doc.Save(strFile)
    End Sub
End Class
