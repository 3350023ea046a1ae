Imports System.Net

'Replacement for the maker's shared data library GLOBALDB_REBUILD, with only what the components call.
'The company's web service: each page answers a DataTable written as DataSet XML with its schema.
Public Module WebDBFunctions
    Public sWebUrl As String = ""

    Public Function GetDataWeb(ByVal sQuery As String) As DataTable
        Dim dt As New DataTable
        Using wc As New WebClient, st As IO.Stream = wc.OpenRead(sWebUrl.TrimEnd("/"c) & "/" & sQuery)
            dt.ReadXml(st)
        End Using
        Return dt
    End Function
End Module
