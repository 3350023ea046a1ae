'Stand-in for the company's web service, not the real one: answers standard_downloads.php with the rows of
'the data file (args(1)) published after lastupdate (all when it is empty), as DataSet XML with its schema.
'Usage: mono WebStub.exe http://127.0.0.1:8088/ stubs/downloads.xml
Imports System.Net

Module Program
    Sub Main(ByVal args() As String)
        Dim listener As New HttpListener
        listener.Prefixes.Add(args(0))
        listener.Start()
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Try
                If ctx.Request.Url.AbsolutePath = "/standard_downloads.php" Then
                    Dim ds As New DataSet
                    ds.ReadXml(args(1))
                    Dim dt As DataTable = ds.Tables("file").Clone()
                    Dim sLast As String = ctx.Request.QueryString("lastupdate")
                    For Each r As DataRow In ds.Tables("file").Rows
                        If sLast = "" OrElse CDate(r("published")) > CDate(sLast) Then dt.ImportRow(r)
                    Next
                    dt.Columns.Remove("published")
                    dt.WriteXml(ctx.Response.OutputStream, XmlWriteMode.WriteSchema)
                Else
                    ctx.Response.StatusCode = 404
                End If
            Catch ex As Exception
                ctx.Response.StatusCode = 500
            End Try
            ctx.Response.Close()
        Loop
    End Sub
End Module
