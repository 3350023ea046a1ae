Imports System.Collections.Specialized
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports MODADSYSTUPDT
Imports Xunit

'The jobs of ADSystUpdt, set up as the start program does, against the services that stubs/services.sh starts.
Public Class ADSystUpdtTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own random folder, and
    ''' Dispose deletes it.
    ''' </summary>
    Private ReadOnly sTemp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private frm As ADSystUpdt

    'Configures the component from the start program's App.config, with its start folder in sTemp, and opens the form.
    Private Function Open(Optional ByVal sWebUrl As String = Nothing) As ADSystUpdt
        Dim s As New NameValueCollection
        ' Reads the key/value pairs of the add elements in start.config beside the test binaries;
        ' these are the same keys that Configure reads.
        For Each a As XElement In XDocument.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "start.config")).Descendants("add")
            s(a.@key) = a.@value
        Next
        ' Putting the start path in sTemp keeps error logs out of the build folder; a WebUrl
        ' argument points the service at another address.
        s("StartupPath") = sTemp
        If sWebUrl IsNot Nothing Then s("WebUrl") = sWebUrl
        Start.Program.Configure(s)
        frm = New ADSystUpdt
        frm.Show()
        Return frm
    End Function

    'Refreshes and copies the named files of this build into sTemp as the component folder; returns the listed rows.
    Private Function Listed(ParamArray ByVal sLocal() As String) As DataTable
        ' The component path is set after Open because Configure resets it to the assembly's
        ' folder.
        Open().cmdRefresh.PerformClick()
        sComponentPath = sTemp
        For Each sName As String In sLocal
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sName), Path.Combine(sTemp, sName))
            ' Each copy gets one fixed write time, so Touched can tell whether a download rewrote
            ' it.
            File.SetLastWriteTime(Path.Combine(sTemp, sName), New DateTime(2020, 1, 1))
        Next
        ' The grid shows a DataView; its Table lets a test add or change the rows the download
        ' reads.
        Return CType(frm.DataGridView1.DataSource, DataView).Table
    End Function

    'Downloads row (-1: all) as the Download button and a double-click do.
    Private Sub Download(ByVal row As Integer)
        ' Downloadfiles is private, so it is called through reflection with the row index, where
        ' -1 stands for every row.
        GetType(ADSystUpdt).GetMethod("Downloadfiles", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {row})
    End Sub

    Private Function Touched(ByVal sName As String) As Boolean
        Return File.GetLastWriteTime(Path.Combine(sTemp, sName)) <> New DateTime(2020, 1, 1)
    End Function

    Private Function Vers(ByVal sName As String) As String
        ' FileVersion is Nothing for a file with no version resource, which differs from "missing"
        ' for an absent file.
        If Not File.Exists(Path.Combine(sTemp, sName)) Then Return "missing"
        Return FileVersionInfo.GetVersionInfo(Path.Combine(sTemp, sName)).FileVersion
    End Function

    <Fact>
    Public Sub OpenTitlesTheWindowWithTheComponentVersion()
        ' The title joins the menu text, company, user and component version; the error log is
        ' named after today's date under errors.
        Assert.Equal("Download Latest Updates @ Demo Company (admin) Ver. 1.0.0.0", Open().Text)
        Assert.Equal(sTemp & "\errors\ErrLog_" & Now.ToString("yyyyMMdd") & ".txt", SErrFName)
    End Sub

    <Fact>
    Public Sub CloseAndExitCloseTheWindow()
        ' A new form is opened between the two checks, since the first click disposes the first
        ' one.
        Open().cmdExt.PerformClick()
        Assert.True(frm.IsDisposed)
        Open().ExitToolStripMenuItem.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub EnterInAnEntryControlMovesToTheNext()
        Dim t1 As New TextBox, t2 As New TextBox, active As Control = Nothing, ticks As Integer = 0
        Open().Panel1.Controls.AddRange(New Control() {t1, t2})
        Dim tm As New Timer With {.Interval = 300}
        ' The ticks run inside Application.Run. The first focuses t1 and sends a real Return
        ' through xdotool to the window titled with "Ver". The second reads the active control and
        ' closes the form.
        AddHandler tm.Tick, Sub()
                                ticks += 1
                                If ticks = 1 Then
                                    t1.Focus()
                                    Process.Start("xdotool", "search --name Ver windowfocus --sync key Return").WaitForExit()
                                Else
                                    tm.Stop()
                                    active = frm.ActiveControl
                                    frm.Close()
                                End If
                            End Sub
        tm.Start()
        Application.Run(frm)
        Assert.Same(t2, active)
    End Sub

    <Fact>
    Public Sub RefreshListsTheUpdatesPublishedAfterLastUpdate()
        Open().cmdRefresh.PerformClick()
        Dim names As New List(Of String)
        For Each r As DataGridViewRow In frm.DataGridView1.Rows
            names.Add(r.Cells("fname").Value & " " & r.Cells("fvers").Value)
        Next
        Assert.Equal(New String() {"GLOBALDB_REBUILD.dll 1.1.0.0", "MySql.Data.dll 8.0.31.0", "MODADSYSTUPDT.dll 1.1.0.0"}, names)
        Assert.True(frm.DataGridView1.ReadOnly)
    End Sub

    <Fact>
    Public Sub AWebFailureIsLoggedAndLeavesTheListEmpty()
        ' This path answers with an error page, so the refresh fails and logs its query. Port 1
        ' refuses the connection, so there is no response at all and IsConnectionAvailable gives
        ' False.
        Open("http://127.0.0.1:8088/missing/").cmdRefresh.PerformClick()
        Assert.Equal(0, frm.DataGridView1.Rows.Count)
        Assert.Contains("standard_downloads_cust_", File.ReadAllText(SErrFName))
        GLOBALDB_REBUILD.WebDBFunctions.sWebUrl = "http://127.0.0.1:1/"
        Assert.False(WebModule.IsConnectionAvailable())
    End Sub

    <Fact>
    Public Sub DownloadAllFetchesMissingOlderAndUnversionedFilesOnly()
        'The added row asks 8.0.4.0, below the installed 8.0.31.0 though above it as text; MODADSYSTUPDT.dll has no version.
        Listed("GLOBALDB_REBUILD.dll", "MySql.Data.dll").Rows.Add("MySql.Data.dll", "8.0.4.0", "components", 1)
        File.WriteAllText(Path.Combine(sTemp, "MODADSYSTUPDT.dll"), "no version resource")
        Download(-1)
        Assert.Equal("1.1.0.0", Vers("GLOBALDB_REBUILD.dll"))
        Assert.Equal("1.1.0.0", Vers("MODADSYSTUPDT.dll"))
        Assert.False(Touched("MySql.Data.dll"))
    End Sub

    <Fact>
    Public Sub DownloadOneFetchesThatRowAlone()
        'MySql.Data.dll asks 8.0.100.0, above the installed 8.0.31.0 though below it as text.
        Listed("MySql.Data.dll").Rows(1)("fvers") = "8.0.100.0"
        File.WriteAllText(Path.Combine(sTemp, "GLOBALDB_REBUILD.dll"), "no version resource")
        ' Row 2 is MODADSYSTUPDT.dll, which is absent and so is fetched. GLOBALDB_REBUILD.dll is
        ' unversioned but is not in that row, so it stays as it is.
        Download(2)
        Assert.Equal("1.1.0.0", Vers("MODADSYSTUPDT.dll"))
        Assert.Null(Vers("GLOBALDB_REBUILD.dll"))
        Assert.False(Touched("MySql.Data.dll"))
        Download(1)
        Assert.True(Touched("MySql.Data.dll"))
        Download(0)
        Assert.Equal("1.1.0.0", Vers("GLOBALDB_REBUILD.dll"))
    End Sub

    <Fact>
    Public Sub AFailedFetchReturnsItsMessageAndLeavesNoFile()
        Open()
        Dim sFile As String = Path.Combine(sTemp, "NOTTHERE.dll")
        ' DownloadData throws before any delete or write, so a fetch that fails creates no file.
        Assert.NotEqual("", WebModule.DownloadFile(sFile, MSystem_FTP_HostName & "/" & SWebProjPath & "/components/NOTTHERE.dll", MSystem_FTP_UserName, MSystem_FTP_Password))
        Assert.False(File.Exists(sFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If frm IsNot Nothing Then frm.Dispose()
        Directory.Delete(sTemp, True)
    End Sub
End Class
