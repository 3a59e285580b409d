''' <summary>
''' Holds the program-wide state shared by the other modules: license and machine values, proxy
''' settings read by GetWebRequest, data paths and database connection strings, cached tables and
''' the main form reference. Module fields initialize once, in declaration order, before first use.
''' </summary>
Module modGlobals

    Public intSYSAppLizenznummer As Long
    Public strSYSAppIDAppLizenzen As String
    Public strAKTGuid As String
    Public dblSoftwareVersion As Double = 1
    Public strSYSFSVPruefbuchVersion As String = "1.0.01"

    Public strSYSProxyServer As String
    Public strSYSProxyPassword As String
    Public strSYSProxyUser As String
    Public strSYSProxyDomain As String
    ''' <summary>
    ''' GetWebRequest maps 0-9 to an authentication scheme
    ''' name; any other value leaves the scheme name empty.
    ''' </summary>
    Public intSYSProxyAuthType As Int16 = 0

    Public strSYSMachineID As String
    Public strSYSAppKunde As String
    Public strSYSAppOrt As String
    Public strSYSAppLizenzkey As String
    Public strSYSAppRegistrierkey As String
    Public strSYSAppFreischaltkey As String
    Public intSYSAppLizenzart As Long
    Public bolSYSAppLizenzGueltig As Boolean = False
    Public bolSYSKnotenGetOpen As Boolean
    Public bolSYSSPlashClose As Boolean = False

    Public intSYSAppIDINTApplication As Long
    Public strSYSArbeitsplatz As String

    ''' <summary>
    ''' Settings.xml lives here. The connection strings below copy this path when the module
    ''' initializes, so changing strSYSDBPfad later does not move them.
    ''' </summary>
    Public strSYSDBPfad As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RENBEDORPruef7"
    ''' <summary>
    ''' Opens the shared database read-only with exclusive sharing. The Write variant omits Mode and
    ''' so uses the provider's default access.
    ''' </summary>
    Public strConnectionRead As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBPfad & "\RENBEDORPruef7.fgd';"
    Public strConnectionWrite As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBPfad & "\RENBEDORPruef7.fgd';"
    Public strSYSDBUserPfad As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\RENBEDORPruef7"
    Public strConnectionUserRead As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Mode=Read|Share Exclusive;Data Source='" & strSYSDBUserPfad & "\RENBEDORPruef7User.fgd';"
    Public strConnectionUserWrite As String = "Provider='Microsoft.Jet.OLEDB.4.0';Jet OLEDB:Database Password='<DB_PASSWORD>';Jet OLEDB:Database Locking Mode=0;Data Source='" & strSYSDBUserPfad & "\RENBEDORPruef7User.fgd';"
    ''' <summary>
    ''' Built from the same base folder rather than from strSYSDBPfad, so it stays put if that field
    ''' changes.
    ''' </summary>
    Public strSYSDirectoryProtokolle As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RENBEDORPruef7\Protokolle"

    Public strSYSUpdateDatei As String = "RENBEDORPruefUpdate.exe"
    Public bolSYSInAdminGroup As Boolean = False
    Public bolSYSRunAsAdmin As Boolean = False
    Public bolSYSIsElevated As Boolean = False
    Public strSYSIntegrityLevel As String = ""

    Public dtProxy As DataTable
    Public dtAppLizenzen As DataTable
    Public dtAppLizenzenArtikel As DataTable

    Public dtProjekte As DataTable
    Public dtPruefbuch As DataTable
    Public dsPrintTabelleConfig As DataSet


    ''' <summary>
    ''' Must be set before FormHideShow, GetFormStart or SetFormStart run, because they use it
    ''' without a null check.
    ''' </summary>
    Public aktfrmHaupt As frmHaupt

End Module
