Imports System.Runtime.InteropServices

''' <summary>
''' Seriennummer des Datenträgers eines Pfades: unter Windows die Volume-Seriennummer
''' (GetVolumeInformation), sonst die Kennung des Dateisystems (statvfs f_fsid) des Pfades.
''' </summary>
Public Class clsGetVolumeInformation

    ''' <summary>
    ''' Both name buffers are passed as Nothing with size 0, so only the serial number and flags are
    ''' requested.
    ''' </summary>
    Private Declare Auto Function GetVolumeInformation Lib "kernel32.dll" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As System.Text.StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As System.Text.StringBuilder, ByVal nFileSystemNameSize As Integer) As Boolean

    Private intVolumeSerial As Integer

    Public ReadOnly Property VolumeSerial() As Integer
        Get
            Return intVolumeSerial
        End Get
    End Property

    Public Sub GetInformations(ByVal strPfad As String)
        ' Reset first, so a failed lookup on either platform leaves 0 and not the previous path's
        ' value.
        intVolumeSerial = 0
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
            ' The return value is not checked.
            GetVolumeInformation(strPfad, Nothing, 0, intVolumeSerial, 0, 0, Nothing, 0)
        Else
            Dim aktStat As New Mono.Unix.Native.Statvfs
            ' Backslashes become slashes so GetPathRoot can find the Unix root. A relative path
            ' has no root, gives "", and falls back to "/".
            strPfad = IO.Path.GetPathRoot(strPfad.Replace("\", "/"))
            If Mono.Unix.Native.Syscall.statvfs(If(strPfad = "", "/", strPfad), aktStat) = 0 Then
                ' The mask clears the top bit so CInt cannot overflow. For example, an f_fsid of
                ' &HFFFFFFFF becomes &H7FFFFFFF.
                intVolumeSerial = CInt(aktStat.f_fsid And &H7FFFFFFFUL)
            End If
        End If
    End Sub

End Class
