Imports System.IO
Imports System.Net

Public Module WebModule
    'True when the web service answers at all, even with an error page.
    Public Function IsConnectionAvailable() As Boolean
        Try
            Using resp As WebResponse = WebRequest.Create(GLOBALDB_REBUILD.WebDBFunctions.sWebUrl).GetResponse()
            End Using
            Return True
        Catch ex As WebException
            Return ex.Response IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    'Fetches sRemoteUrl (ftp://...) into sLocalPath; returns "" on success, else the error's message.
    'An old copy is deleted before the new one is written: it may be loaded, and rewriting it in place breaks that.
    Public Function DownloadFile(ByVal sLocalPath As String, ByVal sRemoteUrl As String, ByVal sUser As String, ByVal sPassword As String) As String
        Try
            Using wc As New WebClient
                wc.Credentials = New NetworkCredential(sUser, sPassword)
                Dim bytes() As Byte = wc.DownloadData(sRemoteUrl)
                File.Delete(sLocalPath)
                File.WriteAllBytes(sLocalPath, bytes)
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Module
