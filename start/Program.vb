Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO
Imports MODADSYSTUPDT

'Does the part of the larger program that loads the components: sets what it would set and opens ADSystUpdt.
Public Module Program
    ''' <summary>
    ''' Configure runs before the form is created, so the module variables are already filled when
    ''' ADSystUpdt opens; the settings come from the application's configuration file.
    ''' </summary>
    Public Sub Main()
        Configure(ConfigurationManager.AppSettings)
        Application.Run(New ADSystUpdt)
    End Sub

    ''' <summary>
    ''' Each key missing from s yields Nothing, and in VB Nothing = "" is True, so a missing or
    ''' empty StartupPath falls back to the application's own folder.
    ''' </summary>
    Public Sub Configure(ByVal s As NameValueCollection)
        sCompId = s("CompId")
        sCompName = s("CompName")
        seSolutionsid = s("eSolutionsId")
        sUserId = s("UserId")
        sMenudesc = s("MenuDesc")
        sAccess = s("Access")
        sStartupPath = s("StartupPath")
        If sStartupPath = "" Then sStartupPath = Application.StartupPath
        ' The component path is the folder holding the ADSystUpdt assembly, which can differ from
        ' the start path.
        sComponentPath = Path.GetDirectoryName(GetType(ADSystUpdt).Assembly.Location)
        MSystem_FTP_HostName = s("FtpHost")
        MSystem_FTP_UserName = s("FtpUser")
        MSystem_FTP_Password = s("FtpPassword")
        SWebProjPath = s("WebProjPath")
        GLOBALDB_REBUILD.DBFunctions.dsnCompType = s("CompDbType")
        GLOBALDB_REBUILD.DBFunctions.dsnCompStr = s("CompDb")
        GLOBALDB_REBUILD.WebDBFunctions.sWebUrl = s("WebUrl")
        ' Error logs are written under this folder; CreateDirectory does nothing if it already
        ' exists.
        Directory.CreateDirectory(Path.Combine(sStartupPath, "errors"))
    End Sub
End Module
