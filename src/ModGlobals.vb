'Public variables of the component: the program that loads it sets them before it opens ADSystUpdt.
Public Module ModGlobals
    Public sComponentPath As String = ""
    Public sMenudesc As String = ""
    Public sCompName As String = ""
    Public sUserId As String = ""
    Public sStartupPath As String = ""
    Public SErrFName As String = ""
    Public sAccess As String = ""
    Public sCompId As String = ""
    Public seSolutionsid As String = ""
    Public sErrMessage As String = ""
    Public MSystem_FTP_HostName As String = ""
    Public MSystem_FTP_UserName As String = ""
    Public MSystem_FTP_Password As String = ""
    Public SWebProjPath As String = ""
End Module
