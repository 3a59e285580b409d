Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Module modOpenFile

    ''' <summary>
    ''' Looks up the extension's ProgID under HKEY_CLASSES_ROOT, then its shell\open\command. Any
    ''' failed lookup exits quietly without opening anything.
    ''' </summary>
    Sub MakeFileOpen(ByVal strFile As String)

        If strFile = "" Then Exit Sub

        Dim posFound As Integer
        Dim strExt As String
        Dim strKey As String
        Dim strOpen As String
        Dim keyRoot As RegistryKey
        Dim keyExt As RegistryKey
        Dim keyOpen As RegistryKey
        ' Without a dot InStrRev gives 0, and Mid then throws, which is caught.
        posFound = InStrRev(strFile, ".")
        Try
            strExt = Mid(strFile, posFound)
        Catch
            Exit Sub
        End Try
        keyRoot = Registry.ClassesRoot
        Try
            keyExt = keyRoot.OpenSubKey(strExt)
            strKey = keyExt.GetValue(vbNullString)

            keyExt.Close()
        Catch
            Exit Sub
        End Try
        Try
            keyOpen = keyRoot.OpenSubKey(strKey & "\shell\open\command")
            strOpen = keyOpen.GetValue(vbNullString)
            keyOpen.Close()
        Catch
            Exit Sub
        End Try
        ' The command is cut before "%1" and the program path is re-quoted, e.g. "C:\App\app.exe"
        ' "%1" becomes "C:\App\app.exe" "file". Arguments after %1 are dropped.
        posFound = InStr(1, strOpen, "%1")
        If posFound > 0 Then
            strOpen = strOpen.Substring(0, posFound - 1)
            strOpen = Replace(strOpen, ControlChars.Quote, "")
            strOpen = ControlChars.Quote & Trim(strOpen) & ControlChars.Quote & " "
        End If
        strOpen = strOpen & " " & ControlChars.Quote & strFile & ControlChars.Quote
        ' Wait is False, so this returns at once, and the timeout is not used.
        Call Shell(strOpen, AppWinStyle.NormalFocus, False, -1)
    End Sub


End Module
