Imports System.IO
Imports System.Data
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Imports System.Diagnostics

Public Class ADSystUpdt
    Dim Dt As DataTable
    Dim mQuery As String
    ''' <summary>
    ''' Add, edit, delete and print permission flags, set in the Load handler from the first four
    ''' characters of sAccess.
    ''' </summary>
    Dim AlowAdd As Boolean
    Dim AlowEdt As Boolean
    Dim AlowDel As Boolean
    Dim AlowPrnt As Boolean


    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' The key comes from the raw message's WParam rather than keyData, so it carries no
        ' modifier bits and Shift+Enter or Ctrl+Enter also match Enter.
        Dim key = CType(msg.WParam.ToInt32(), System.Windows.Forms.Keys)
        If key = Keys.Enter Then
            ' The match is on the exact type name in upper case, so a control of a derived type,
            ' such as MaskedTextBox, does not match and goes to Case Else.
            Select Case ActiveControl.GetType().Name.ToUpper()
                Case "NumericUpDown".ToUpper()
                    ' Sending Tab moves focus to the next control in tab order. Returning True
                    ' marks Enter as handled, so the focused control never receives it.
                    SendKeys.Send("{tab}")
                    Return True
                Case "TextBox".ToUpper()
                    SendKeys.Send("{tab}")
                    Return True
                Case "RadioButton".ToUpper()
                    SendKeys.Send("{tab}")
                    Return True
                Case "DateTimePicker".ToUpper()
                    SendKeys.Send("{tab}")
                    Return True
                Case "ComboBox".ToUpper()
                    SendKeys.Send("{tab}")
                    Return True
                Case "Checkbox".ToUpper()
                    SendKeys.Send("{tab}")
                    Return True
                Case "TabControl".ToUpper()
                    SendKeys.Send("{tab}")
                    Return True
                Case "Splitcontainer".ToUpper()

                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
        ' Reached only from the SplitContainer case, which has no statements: Enter is neither
        ' turned into Tab nor passed to the base handler.
        Return False
    End Function
    Private Sub ADSystUpdt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sfileVers As String = ""
        ' The form's version is read from a DLL named after this assembly in the component folder.
        ' If that file is absent, sfileVers stays empty and the title ends with "Ver. ".
        Dim sFname As String = Me.GetType.Assembly.GetName.Name
        sFname = sFname + ".dll"
        If File.Exists(sComponentPath & "\" & sFname) = True Then
            sfileVers = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & sFname).FileVersion
        End If
        Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") Ver. " & sfileVers
        ' This sets the shared daily error log path that the refresh handler appends to, so the
        ' form must load before any refresh.
        SErrFName = sStartupPath & "\errors\ErrLog_" & Format(Now, "yyyyMMdd") & ".txt"

        ' Mid returns an empty string when sAccess is shorter than the position, so a short access
        ' string leaves the remaining permissions False.
        AlowAdd = Mid(sAccess, 1, 1) = "1"
        AlowEdt = Mid(sAccess, 2, 1) = "1"
        AlowDel = Mid(sAccess, 3, 1) = "1"
        AlowPrnt = Mid(sAccess, 4, 1) = "1"
    End Sub
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        Dim dtweb As New DataTable
        Dim dtSetup As DataTable
        Dim slastupdate As String = ""
        ' The first adsetup row's lastupdate is sent as the lastupdate parameter. It stays an
        ' empty string when the table has no rows or the value is null.
        dtSetup = GLOBALDB_REBUILD.DBFunctions.getdata(GLOBALDB_REBUILD.DBFunctions.dsnCompType, GLOBALDB_REBUILD.DBFunctions.dsnCompStr, "Select * from adsetup ")
        If dtSetup.Rows.Count > 0 Then
            If IsDBNull(dtSetup.Rows(0).Item("lastupdate")) Then
            Else
                slastupdate = dtSetup.Rows(0).Item("lastupdate")
            End If
        End If
        If WebModule.IsConnectionAvailable = True Then
            Try
                Dim squery As String = ""
                squery = "standard_downloads.php?compid=" & sCompId & "&esolutionsid=" & seSolutionsid & "&lastupdate=" & slastupdate
                ' If the connection is down or the call throws, dtweb remains the new empty table,
                ' so binding it below clears the grid instead of keeping old rows.
                dtweb = GLOBALDB_REBUILD.WebDBFunctions.GetDataWeb(squery)
            Catch ex As Exception
                IO.File.AppendAllText(SErrFName, "standard_downloads_cust_" & ex.Message & vbCrLf)
            End Try
        Else
            MsgBox("Internet not connecting........")
        End If
        ' SetupGridView runs after every bind so the header style and selection settings are
        ' reapplied to the newly bound data.
        DataGridView1.DataSource = dtweb.DefaultView

        Call SetupGridView() 'setup DataGridView Style
    End Sub
    Private Sub SetupGridView()
        With DataGridView1.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Font(DataGridView1.Font, FontStyle.Bold)
            .Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        With DataGridView1
            .ReadOnly = True
            ' Rows are sized to the cells currently displayed only, which avoids measuring every
            ' row of a large download list.
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = True

            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .MultiSelect = True
        End With
    End Sub
    Private Sub cmdExt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub
    Private Sub CompanyProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Data Exist to Export!")
        Else
        End If
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

    Private Sub btnDownloads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownloads.Click
        Dim Result
        If DataGridView1.Rows.Count > 0 Then
            Result = MsgBox("Are You Sure, Download ALL files ?", MsgBoxStyle.YesNo, "Question")
            If Result = MsgBoxResult.Yes Then
                ' -1 tells Downloadfiles to process every grid row instead of one selected row.
                Call Downloadfiles(-1)
                MsgBox("Process completed...........")
            End If
        End If
    End Sub
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim Result

        ' A header double-click gives RowIndex -1, which is excluded here. Because And does not
        ' short-circuit, both tests are always evaluated.
        If DataGridView1.Rows.Count > 0 And e.RowIndex >= 0 Then
            Result = MsgBox("Are You Sure, Download Selected file ?", MsgBoxStyle.YesNo, "Question")
            If Result = MsgBoxResult.Yes Then
                Call Downloadfiles(e.RowIndex)
                MsgBox("Process completed...........")
            End If
        End If
    End Sub
    ''' <summary>
    ''' M_rowindex picks one grid row, or any negative value processes all rows. For each row with a
    ''' file name inside the component folder and a non-empty required version, the file is fetched
    ''' when it is missing, has no version, or its version is older.
    ''' </summary>
    Private Sub Downloadfiles(ByVal M_rowindex As Integer)
        Dim sfileVers As String = ""
        Dim sfilename As String = ""
        Dim sPbupdate As String = ""
        Dim svers_required As String = ""
        Dim spath As String = ""
        Dim ICheckVers As Integer = 0
        Dim sFilePath As String

        If DataGridView1.Rows.Count > 0 Then
            '*****************************************************
            ' Check selected row........
            '****************************************************
            sfilename = "" : sfileVers = "" : svers_required = "" : spath = "" : ICheckVers = 0
            ' The single-row branch and the loop below apply the same per-row rules.
            If M_rowindex >= 0 Then
                If IsDBNull(DataGridView1.Rows(M_rowindex).Cells("fname").Value) Then
                Else
                    ' Cell values are converted to strings implicitly by Trim. A null cell skips
                    ' the assignment and leaves the empty default.
                    sfilename = Trim(DataGridView1.Rows(M_rowindex).Cells("fname").Value)
                End If
                If IsDBNull(DataGridView1.Rows(M_rowindex).Cells("fvers").Value) Then
                Else
                    svers_required = Trim(DataGridView1.Rows(M_rowindex).Cells("fvers").Value)
                End If
                If IsDBNull(DataGridView1.Rows(M_rowindex).Cells("path").Value) Then
                Else
                    spath = Trim(DataGridView1.Rows(M_rowindex).Cells("path").Value)
                End If
                If IsDBNull(DataGridView1.Rows(M_rowindex).Cells("ChckVers").Value) Then
                Else
                    ' Val reads leading digits only, so a value like "1x" gives 1 and non-numeric
                    ' text gives 0.
                    ICheckVers = Val(DataGridView1.Rows(M_rowindex).Cells("ChckVers").Value)
                End If

                ' AndAlso keeps IsInComponentFolder from running on an empty name. A name
                ' resolving outside the component folder is skipped without a message.
                If Len(Trim(sfilename)) > 0 AndAlso IsInComponentFolder(sComponentPath & "\" & sfilename) Then
                    sFilePath = sComponentPath & "\" & sfilename
                    If File.Exists(sFilePath) Then
                        sfileVers = FileVersionInfo.GetVersionInfo(sFilePath).FileVersion
                    End If
                    ' Or does not short-circuit, so IsOlderVersion also runs when no local version
                    ' exists. Split of an empty string yields one empty part, which Val reads as
                    ' 0, so no exception is raised.
                    If (Len(Trim(svers_required)) > 0) And (Len(Trim(sfileVers)) <= 0 Or IsOlderVersion(sfileVers, svers_required)) Then
                        sErrMessage = ""
                        ' The remote path is built from the FTP host, web project path, a
                        ' components folder and the file name. The local copy in the component
                        ' folder is the target. A non-empty return is treated as an error message.
                        sErrMessage = WebModule.DownloadFile(sFilePath, MSystem_FTP_HostName & "/" & SWebProjPath & "/components/" & sfilename, MSystem_FTP_UserName, MSystem_FTP_Password)
                        If Len(Trim(sErrMessage)) > 0 Then
                            MsgBox(sErrMessage)
                        End If
                    End If
                End If
            Else
                '****************************************************
                '****************************************************
                For g = 0 To DataGridView1.Rows.Count - 1
                    ' The values are reset on each row because null cells skip assignment, which
                    ' would otherwise carry values over from the previous row.
                    sfilename = "" : sfileVers = "" : svers_required = "" : spath = "" : ICheckVers = 0
                    If IsDBNull(DataGridView1.Rows(g).Cells("fname").Value) Then
                    Else
                        sfilename = Trim(DataGridView1.Rows(g).Cells("fname").Value)
                    End If
                    If IsDBNull(DataGridView1.Rows(g).Cells("fvers").Value) Then
                    Else
                        svers_required = Trim(DataGridView1.Rows(g).Cells("fvers").Value)
                    End If
                    If IsDBNull(DataGridView1.Rows(g).Cells("path").Value) Then
                    Else
                        spath = Trim(DataGridView1.Rows(g).Cells("path").Value)
                    End If
                    If IsDBNull(DataGridView1.Rows(g).Cells("ChckVers").Value) Then
                    Else
                        ICheckVers = Val(DataGridView1.Rows(g).Cells("ChckVers").Value)
                    End If

                    If Len(Trim(sfilename)) > 0 AndAlso IsInComponentFolder(sComponentPath & "\" & sfilename) Then
                        sFilePath = sComponentPath & "\" & sfilename
                        If File.Exists(sFilePath) Then
                            sfileVers = FileVersionInfo.GetVersionInfo(sFilePath).FileVersion
                        End If
                        If (Len(Trim(svers_required)) > 0) And (Len(Trim(sfileVers)) <= 0 Or IsOlderVersion(sfileVers, svers_required)) Then
                            sErrMessage = ""
                            sErrMessage = WebModule.DownloadFile(sFilePath, MSystem_FTP_HostName & "/" & SWebProjPath & "/components/" & sfilename, MSystem_FTP_UserName, MSystem_FTP_Password)
                            If Len(Trim(sErrMessage)) > 0 Then
                                MsgBox(sErrMessage)
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
    'True when version sVers is below sVersRequired, comparing part by part as numbers.
    Private Function IsOlderVersion(ByVal sVers As String, ByVal sVersRequired As String) As Boolean
        Dim aVers() As String = Split(Trim(sVers), ".")
        Dim aRequired() As String = Split(Trim(sVersRequired), ".")
        ' Missing parts count as 0 and the first unequal part decides. For example, "1.2.10"
        ' against "1.2.9" compares 10 with 9 and returns False, and "1.2" against "1.2.0" is
        ' equal, so it returns False.
        For i As Integer = 0 To Math.Max(aVers.Length, aRequired.Length) - 1
            Dim dVers As Double = If(i < aVers.Length, Val(aVers(i)), 0)
            Dim dRequired As Double = If(i < aRequired.Length, Val(aRequired(i)), 0)
            If dVers <> dRequired Then Return dVers < dRequired
        Next
        Return False
    End Function
    ''' <summary>
    ''' This returns True only when the fully resolved path lies strictly below the component
    ''' folder. With base "C:\App\comp", the name "..\x.dll" resolves to "C:\App\x.dll" and is
    ''' rejected. Invalid path characters raise an exception, which yields False.
    ''' </summary>
    Private Function IsInComponentFolder(ByVal sFilePath As String) As Boolean
        Try
            Dim sBase As String = Path.GetFullPath(sComponentPath & "\")
            ' A trailing separator keeps a sibling folder such as "C:\App\comp2" from passing the
            ' prefix test for "C:\App\comp".
            If Not sBase.EndsWith(Path.DirectorySeparatorChar) Then sBase = sBase & Path.DirectorySeparatorChar
            Dim sFull As String = Path.GetFullPath(sFilePath)
            ' The length test rejects the folder path itself. The comparison ignores case to match
            ' Windows file name rules.
            Return sFull.Length > sBase.Length AndAlso sFull.StartsWith(sBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
