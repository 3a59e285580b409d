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
        ' The command is cut before "%1", e.g. "C:\App\app.exe" /n "%1" becomes
        ' "C:\App\app.exe" /n "file". An unquoted program path is quoted as a whole. Arguments
        ' after %1 are dropped.
        posFound = InStr(1, strOpen, "%1")
        If posFound > 0 Then
            strOpen = strOpen.Substring(0, posFound - 1)
            If strOpen.StartsWith(ControlChars.Quote) Then
                ' Only the quote that opened "%1" goes; the switches stay.
                If strOpen.EndsWith(ControlChars.Quote) Then strOpen = strOpen.Substring(0, strOpen.Length - 1)
            Else
                strOpen = Replace(strOpen, ControlChars.Quote, "")
                strOpen = ControlChars.Quote & Trim(strOpen) & ControlChars.Quote & " "
            End If
        End If
        strOpen = strOpen & " " & ControlChars.Quote & strFile & ControlChars.Quote
        ' Wait is False, so this returns at once, and the timeout is not used. A program that is
        ' gone exits quietly like a failed lookup.
        Try
            Call Shell(strOpen, AppWinStyle.NormalFocus, False, -1)
        Catch
            Exit Sub
        End Try
    End Sub


End Module
