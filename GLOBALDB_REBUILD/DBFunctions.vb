Imports MySql.Data.MySqlClient

'Replacement for the maker's shared data library GLOBALDB_REBUILD, with only what the components call.
'The company database: its type and connection string are set by the program that loads the components.
Public Module DBFunctions
    Public dsnCompType As String = ""
    Public dsnCompStr As String = ""

    'Runs sSql on the database of sConnStr (the company database is MySQL) and returns its rows.
    Public Function getdata(ByVal sType As String, ByVal sConnStr As String, ByVal sSql As String) As DataTable
        Dim dt As New DataTable
        Using da As New MySqlDataAdapter(sSql, sConnStr)
            da.Fill(dt)
        End Using
        Return dt
    End Function
End Module
