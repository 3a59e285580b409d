Imports System.Runtime.InteropServices
Imports System.Security.Principal

''' <summary>
''' Rechte des Benutzers: Mitglied der Administratoren, als Administrator ausgeführt, erhöht
''' (UAC) und Integritätsstufe. Unter Windows aus dem Prozess-Token, sonst aus dem was die
''' Plattform bietet (WindowsPrincipal, effektive Benutzer-ID).
''' </summary>
Public Class clsCheckUserPrivileges

    ''' <summary>
    ''' Only queries are made on the token, so the query right is the only access requested. The
    ''' three numbers select the elevation type, the elevation flag and the integrity label in
    ''' GetTokenInformation.
    ''' </summary>
    Private Const TOKEN_QUERY As Integer = &H8
    Private Const TokenElevationType As Integer = 18
    Private Const TokenElevation As Integer = 20
    Private Const TokenIntegrityLevel As Integer = 25

    ''' <summary>
    ''' Token functions come from advapi32 and CloseHandle from kernel32, so the Windows branch of
    ''' CheckUserPrivileges only works on Windows.
    ''' </summary>
    Private Declare Function OpenProcessToken Lib "advapi32.dll" (ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
    Private Declare Function GetTokenInformation Lib "advapi32.dll" (ByVal TokenHandle As IntPtr, ByVal TokenInformationClass As Integer, ByVal TokenInformation As IntPtr, ByVal TokenInformationLength As Integer, ByRef ReturnLength As Integer) As Boolean
    Private Declare Function GetSidSubAuthorityCount Lib "advapi32.dll" (ByVal pSid As IntPtr) As IntPtr
    Private Declare Function GetSidSubAuthority Lib "advapi32.dll" (ByVal pSid As IntPtr, ByVal nSubAuthority As Integer) As IntPtr
    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As IntPtr) As Boolean

    ''' <summary>
    ''' These are written only by CheckUserPrivileges. Before the first call they read False and an
    ''' empty integrity level.
    ''' </summary>
    Private bolInAdminGroup As Boolean
    Private bolRunAsAdmin As Boolean
    Private bolIsElevated As Boolean
    Private strIntegrityLevel As String = ""

    Public ReadOnly Property InAdminGroup() As Boolean
        Get
            Return bolInAdminGroup
        End Get
    End Property

    Public ReadOnly Property RunAsAdmin() As Boolean
        Get
            Return bolRunAsAdmin
        End Get
    End Property

    Public ReadOnly Property IsElevated() As Boolean
        Get
            Return bolIsElevated
        End Get
    End Property

    Public ReadOnly Property IntegrityLevel() As String
        Get
            Return strIntegrityLevel
        End Get
    End Property

    ''' <summary>
    ''' The group check runs first. Non-Windows systems then use the effective user ID and return
    ''' early. On Windows the process token can only raise InAdminGroup and sets IsElevated and
    ''' IntegrityLevel.
    ''' </summary>
    Public Sub CheckUserPrivileges()
        Try
            ' Any exception from the principal check counts as not being an administrator.
            bolRunAsAdmin = New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            bolRunAsAdmin = False
        End Try
        ' InAdminGroup starts equal to RunAsAdmin. On Windows it can only be raised to True by a
        ' limited elevation type.
        bolInAdminGroup = bolRunAsAdmin
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then
            ' An effective user ID of 0 is root, which counts as both elevated and administrator
            ' here.
            bolIsElevated = (Mono.Unix.Native.Syscall.geteuid() = 0)
            bolRunAsAdmin = bolRunAsAdmin Or bolIsElevated
            bolInAdminGroup = bolRunAsAdmin
            ' Off Windows the level is only ever "High" or "Medium".
            strIntegrityLevel = If(bolIsElevated, "High", "Medium")
            Exit Sub
        End If

        Dim hToken As IntPtr
        ' If the token cannot be opened, IsElevated and IntegrityLevel keep the values they had
        ' before this call.
        If Not OpenProcessToken(Process.GetCurrentProcess().Handle, TOKEN_QUERY, hToken) Then Exit Sub
        Dim intLaenge As Integer
        ' One 256-byte buffer is reused for all three queries, and each query overwrites it. A
        ' query whose result needs more room returns False, and its step is skipped.
        Dim ptrInfo As IntPtr = Marshal.AllocHGlobal(256)
        Try
            ' Eingeschränktes Token eines Administrators: Mitglied der Gruppe, aber nicht erhöht
            If GetTokenInformation(hToken, TokenElevationType, ptrInfo, 256, intLaenge) Then
                ' The first Int32 of the buffer is the elevation type.
                If CType(Marshal.ReadInt32(ptrInfo), TOKEN_ELEVATION_TYPE) = TOKEN_ELEVATION_TYPE.TokenElevationTypeLimited Then bolInAdminGroup = True
            End If
            If GetTokenInformation(hToken, TokenElevation, ptrInfo, 256, intLaenge) Then
                Dim aktElevation As TOKEN_ELEVATION = Marshal.PtrToStructure(ptrInfo, GetType(TOKEN_ELEVATION))
                bolIsElevated = aktElevation.TokenIsElevated <> 0
            End If
            If GetTokenInformation(hToken, TokenIntegrityLevel, ptrInfo, 256, intLaenge) Then
                Dim aktLabel As TOKEN_MANDATORY_LABEL = Marshal.PtrToStructure(ptrInfo, GetType(TOKEN_MANDATORY_LABEL))
                ' The integrity level is the last sub-authority of the label SID. Its count is a
                ' single byte, so index count - 1 reads the last one.
                Dim intAnzahl As Integer = Marshal.ReadByte(GetSidSubAuthorityCount(aktLabel.Label.Sid))
                Dim intStufe As Integer = Marshal.ReadInt32(GetSidSubAuthority(aktLabel.Label.Sid, intAnzahl - 1))
                ' The first matching bound wins. For example, &H2000 fails "< &H2000" but passes
                ' "< &H3000", giving "Medium". &H3000 gives "High", and &H4000 or more gives
                ' "System".
                Select Case intStufe
                    Case Is < &H1000 : strIntegrityLevel = "Untrusted"
                    Case Is < &H2000 : strIntegrityLevel = "Low"
                    Case Is < &H3000 : strIntegrityLevel = "Medium"
                    Case Is < &H4000 : strIntegrityLevel = "High"
                    Case Else : strIntegrityLevel = "System"
                End Select
            End If
        Finally
            ' Runs even when a read throws, so the buffer is freed and the token handle closed on
            ' every path after OpenProcessToken succeeds.
            Marshal.FreeHGlobal(ptrInfo)
            CloseHandle(hToken)
        End Try
    End Sub

End Class
