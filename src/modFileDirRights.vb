Imports System
Imports System.IO
Imports System.Security.AccessControl
Imports System.Security.Principal

Imports System.Reflection
Imports System.Resources
Imports System.Windows
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors

Imports System.Threading
Imports System.Data.OleDb

Module modFileDirRights

    ''' <summary>
    ''' Grants the built-in Users group Modify on one file or folder by adding an Allow rule to its
    ''' existing access list; on Unix it hands off to SetAccountRightsUnix instead. It returns True
    ''' once the rule is written. On any failure it shows the message in a topmost dialog and
    ''' returns False rather than throwing, so callers must read the result to know whether the
    ''' grant happened.
    ''' </summary>
    Public Function SetAccountRights(ByVal strPath As String) As Boolean

        Dim bolAllDone As Boolean = False

        ' Environment.OSVersion.Platform reports Unix on Unix-like systems, where Windows access
        ' lists are not used, so the permission-bit version runs instead.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return SetAccountRightsUnix(strPath)

        Try

            Dim fSecurity As FileSecurity = File.GetAccessControl(strPath, AccessControlSections.Access)

            Dim id As New SecurityIdentifier("S-1-5-32-545") 'SID = Benutzer

            ' Translating the fixed SID yields the group's account name in the system's own
            ' language, so the rule works on non-English installations; an unmappable SID throws
            ' and lands in the Catch.
            Dim ntAccount As NTAccount = id.Translate(GetType(NTAccount))

            ' Modify covers reading, writing, executing and deleting, but not changing permissions
            ' or taking ownership. No inheritance flags are given, so on a folder the rule applies
            ' to that folder itself and does not spread to its contents.
            Dim frAccessRule As New FileSystemAccessRule(ntAccount, FileSystemRights.Modify, AccessControlType.Allow)

            ' AddAccessRule merges with an existing Allow rule for the same account, so calling
            ' this twice does not create duplicate entries.
            fSecurity.AddAccessRule(frAccessRule)

            ' Nothing changes on disk until this call; it throws if the process may not change
            ' permissions on the path.
            File.SetAccessControl(strPath, fSecurity)

            bolAllDone = True

        Catch ex As Exception
            ' Same topmost-owner pattern as in MakeExtractDB: the dialog is shown in front of
            ' other windows, then the helper form is disposed.
            Dim frm As New System.Windows.Forms.Form()
            frm.TopMost = True
            MessageBox.Show(frm, ex.Message, "Berechtigungen setzen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frm.Dispose()
        End Try

        Return bolAllDone

    End Function

    ''' <summary>
    ''' Unlike SetAccountRights there is no Catch and no platform check, so any failure propagates
    ''' to the caller; account is a name string resolved by the rule constructor.
    ''' </summary>
    Private Sub AddFileSecurity(ByVal fileName As String, ByVal account As String, ByVal rights As FileSystemRights, ByVal controlType As AccessControlType)
        ' Get a FileSecurity object that represents the 
        ' current security settings.
        Dim fSecurity As FileSecurity = File.GetAccessControl(fileName)

        ' Add the FileSystemAccessRule to the security settings.
        Dim fsAccessRule As New FileSystemAccessRule(account, rights, controlType)

        fSecurity.AddAccessRule(fsAccessRule)

        ' Set the new access settings.
        File.SetAccessControl(fileName, fSecurity)
    End Sub

    ''' <summary>
    ''' RemoveAccessRule strips the given rights from matching entries for the account and control
    ''' type; its Boolean result is discarded, and errors propagate to the caller.
    ''' </summary>
    Private Sub RemoveFileSecurity(ByVal fileName As String, ByVal account As String, ByVal rights As FileSystemRights, ByVal controlType As AccessControlType)
        ' Get a FileSecurity object that represents the 
        ' current security settings.
        Dim fSecurity As FileSecurity = File.GetAccessControl(fileName)

        ' Remove the FileSystemAccessRule from the security settings.
        fSecurity.RemoveAccessRule(New FileSystemAccessRule(account, rights, controlType))

        ' Set the new access settings.
        File.SetAccessControl(fileName, fSecurity)
    End Sub


    ''' <summary>
    ''' Holds the rights found for a path: one flag per right shown by MakeAccountRightsTable, plus
    ''' bolInOrdnung and strMeldung, which tell whether the check finished. Because it is a
    ''' Structure it is copied by value, so the Unix helper receives a copy and the caller sees the
    ''' filled copy only through the return value.
    ''' </summary>
    Public Structure AccessRightsDetail

        ''' <summary>
        ''' Combined rights: each is set only when a rule holds every bit of the composite value.
        ''' </summary>
        Dim bolFullControl As Boolean
        Dim bolModify As Boolean
        Dim bolReadAndExecute As Boolean
        Dim bolListDirectory As Boolean
        Dim bolRead As Boolean
        Dim bolWrite As Boolean
        Dim bolTraverse As Boolean

        ''' <summary>
        ''' Single rights; several share their bit with another flag, such as ReadData and
        ''' ListDirectory, so those flags are set together.
        ''' </summary>
        Dim bolReadAttributes As Boolean
        Dim bolReadExtendedAttributes As Boolean
        Dim bolReadData As Boolean
        Dim bolWriteData As Boolean
        Dim bolCreateFiles As Boolean
        Dim bolAppendData As Boolean
        Dim bolExecuteFile As Boolean
        Dim bolCreateDirectories As Boolean
        Dim bolWriteAttributes As Boolean
        Dim bolWriteExtendedAttributes As Boolean

        ''' <summary>
        ''' Delete and permission rights, which the Unix check derives from write access and
        ''' ownership.
        ''' </summary>
        Dim bolDeleteSubdirectoriesAndFiles As Boolean
        Dim bolDelete As Boolean
        Dim bolReadPermissions As Boolean
        Dim bolChangePermissions As Boolean
        Dim bolTakeOwnership As Boolean

        ''' <summary>
        ''' True only when the check ran to its end; when it is False, strMeldung carries the reason
        ''' and the flags may be incomplete.
        ''' </summary>
        Dim bolInOrdnung As Boolean
        Dim strMeldung As String
    End Structure

    ''' <summary>
    ''' Collects the rights granted on a directory into an AccessRightsDetail. Every flag starts
    ''' False and is set once any Allow rule, explicit or inherited and for any identity, contains
    ''' all bits of that right. Deny rules are skipped, so a flag never goes back to False. Failures
    ''' do not throw; their message comes back in strMeldung.
    ''' </summary>
    Public Function CheckAccountRights(ByVal strPath As String) As AccessRightsDetail
        Dim aktAccountRights As New AccessRightsDetail

        ' All flags begin False and the message empty; the Unix branch returns this exact state
        ' when stat fails.
        aktAccountRights.bolFullControl = False
        aktAccountRights.bolModify = False
        aktAccountRights.bolReadAndExecute = False
        aktAccountRights.bolListDirectory = False
        aktAccountRights.bolRead = False
        aktAccountRights.bolWrite = False
        aktAccountRights.bolTraverse = False

        aktAccountRights.bolReadAttributes = False
        aktAccountRights.bolReadExtendedAttributes = False
        aktAccountRights.bolReadData = False
        aktAccountRights.bolWriteData = False
        aktAccountRights.bolCreateFiles = False
        aktAccountRights.bolAppendData = False
        aktAccountRights.bolExecuteFile = False
        aktAccountRights.bolCreateDirectories = False
        aktAccountRights.bolWriteAttributes = False
        aktAccountRights.bolWriteExtendedAttributes = False

        aktAccountRights.bolDeleteSubdirectoriesAndFiles = False
        aktAccountRights.bolDelete = False
        aktAccountRights.bolReadPermissions = False
        aktAccountRights.bolChangePermissions = False
        aktAccountRights.bolTakeOwnership = False

        aktAccountRights.bolInOrdnung = False
        aktAccountRights.strMeldung = ""

        ' The reset structure goes to the Unix version, which fills it from permission bits
        ' instead of access rules.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Return CheckAccountRightsUnix(strPath, aktAccountRights)

        Try

            ' The path is opened as a directory, so the rules read are those of that folder; a
            ' missing path throws and ends in the Catch.
            Dim dirInfo As New DirectoryInfo(strPath)
            Dim dirStc As DirectorySecurity = dirInfo.GetAccessControl()

            Dim authRules As AuthorizationRuleCollection
            ' Both True arguments include explicit and inherited rules, and the NTAccount type
            ' makes identities come back as account names rather than SIDs.
            authRules = dirStc.GetAccessRules(True, True, Type.GetType("System.Security.Principal.NTAccount"))

            Dim accessRule As AccessRule
            Dim fsAccessRule As FileSystemAccessRule

            For Each accessRule In authRules
                ' Every rule taken from a DirectorySecurity is a FileSystemAccessRule, so this
                ' cast holds for each entry.
                fsAccessRule = CType(accessRule, FileSystemAccessRule)

                ' Masking and then comparing with the full value demands every bit of the right. A
                ' FullControl rule therefore sets every flag below. A Modify rule sets Modify,
                ' ReadAndExecute, Read, Write, Delete and the single rights they contain, but not
                ' FullControl, ChangePermissions or TakeOwnership.
                If (fsAccessRule.FileSystemRights And FileSystemRights.FullControl) = FileSystemRights.FullControl Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolFullControl = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.Modify) = FileSystemRights.Modify Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolModify = True
                    End If
                End If

                ' ReadAndExecute is Read plus ExecuteFile, so a rule granting only Read leaves
                ' this False while still setting bolRead.
                If (fsAccessRule.FileSystemRights And FileSystemRights.ReadAndExecute) = FileSystemRights.ReadAndExecute Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolReadAndExecute = True
                    End If
                End If

                ' ReadData and ListDirectory share one bit in FileSystemRights, so this test fills
                ' the folder-listing flag; the same test appears again for bolReadData.
                If (fsAccessRule.FileSystemRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolListDirectory = True
                    End If
                End If

                ' Read is a composite of reading data, attributes, extended attributes and
                ' permissions; if any one of them is missing, this stays False.
                If (fsAccessRule.FileSystemRights And FileSystemRights.Read) = FileSystemRights.Read Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolRead = True
                    End If
                End If

                ' Write combines writing data, appending, and both kinds of attribute writing.
                If (fsAccessRule.FileSystemRights And FileSystemRights.Write) = FileSystemRights.Write Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolWrite = True
                    End If
                End If

                ' ExecuteFile and Traverse share a bit, so this flag and bolExecuteFile below
                ' always match.
                If (fsAccessRule.FileSystemRights And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolTraverse = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.ReadAttributes) = FileSystemRights.ReadAttributes Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolReadAttributes = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.ReadExtendedAttributes) = FileSystemRights.ReadExtendedAttributes Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolReadExtendedAttributes = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.ReadData) = FileSystemRights.ReadData Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolReadData = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.WriteData) = FileSystemRights.WriteData Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolWriteData = True
                    End If
                End If


                ' CreateFiles is the same bit as WriteData, hence the repeated test.
                If (fsAccessRule.FileSystemRights And FileSystemRights.WriteData) = FileSystemRights.WriteData Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolCreateFiles = True
                    End If
                End If


                If (fsAccessRule.FileSystemRights And FileSystemRights.AppendData) = FileSystemRights.AppendData Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolAppendData = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.ExecuteFile) = FileSystemRights.ExecuteFile Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolExecuteFile = True
                    End If
                End If

                ' CreateDirectories is the same bit as AppendData, so this flag follows
                ' bolAppendData.
                If (fsAccessRule.FileSystemRights And FileSystemRights.AppendData) = FileSystemRights.AppendData Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolCreateDirectories = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.WriteAttributes) = FileSystemRights.WriteAttributes Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolWriteAttributes = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.WriteExtendedAttributes) = FileSystemRights.WriteExtendedAttributes Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolWriteExtendedAttributes = True
                    End If
                End If

                ' DeleteSubdirectoriesAndFiles is not part of Modify, so only rules naming it or
                ' FullControl set this flag.
                If (fsAccessRule.FileSystemRights And FileSystemRights.DeleteSubdirectoriesAndFiles) = FileSystemRights.DeleteSubdirectoriesAndFiles Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolDeleteSubdirectoriesAndFiles = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.Delete) = FileSystemRights.Delete Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolDelete = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.ReadPermissions) = FileSystemRights.ReadPermissions Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolReadPermissions = True
                    End If
                End If

                ' ChangePermissions and TakeOwnership come only from FullControl or from rules
                ' that name them directly.
                If (fsAccessRule.FileSystemRights And FileSystemRights.ChangePermissions) = FileSystemRights.ChangePermissions Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolChangePermissions = True
                    End If
                End If

                If (fsAccessRule.FileSystemRights And FileSystemRights.TakeOwnership) = FileSystemRights.TakeOwnership Then
                    If fsAccessRule.AccessControlType = AccessControlType.Allow Then
                        aktAccountRights.bolTakeOwnership = True
                    End If
                End If
                ' The message is cleared on each pass, so it stays empty while rules are read
                ' without error.
                aktAccountRights.strMeldung = ""
            Next
            ' Reached only when the loop has finished; with no rules at all the result is True
            ' with every flag False.
            aktAccountRights.bolInOrdnung = True

        Catch ex As Exception
            ' Flags already set before the exception keep their values, bolInOrdnung stays False,
            ' and the message tells the caller why.
            aktAccountRights.strMeldung = ex.Message
        End Try
        Return aktAccountRights
    End Function


    ''' <summary>
    ''' Ohne ACLs (Linux, macOS): Besitzer und Gruppe erhalten Lesen und Schreiben, alle anderen Lesen
    ''' (Ordner auch Durchsuchen) über die Berechtigungsbits des Dateisystems.
    ''' </summary>
    Private Function SetAccountRightsUnix(ByVal strPath As String) As Boolean
        Dim aktStat As Mono.Unix.Native.Stat
        ' Backslashes become slashes so paths written with Windows separators work with the Unix
        ' calls; the converted path is used for every later step.
        strPath = strPath.Replace("\", "/")
        ' stat supplies the current mode; a nonzero result, such as for a missing path, returns
        ' False without changing anything.
        If Mono.Unix.Native.Syscall.stat(strPath, aktStat) <> 0 Then Return False
        ' The wanted bits are owner and group read and write plus read for others, octal 0664.
        Dim aktModus As Mono.Unix.Native.FilePermissions = Mono.Unix.Native.FilePermissions.S_IRUSR Or Mono.Unix.Native.FilePermissions.S_IWUSR Or Mono.Unix.Native.FilePermissions.S_IRGRP Or Mono.Unix.Native.FilePermissions.S_IWGRP Or Mono.Unix.Native.FilePermissions.S_IROTH
        ' Folders also get execute for everyone, making 0775, because entering and listing a
        ' folder needs that bit.
        If Directory.Exists(strPath) Then aktModus = aktModus Or Mono.Unix.Native.FilePermissions.S_IXUSR Or Mono.Unix.Native.FilePermissions.S_IXGRP Or Mono.Unix.Native.FilePermissions.S_IXOTH
        ' Existing permission bits are kept and the new ones ORed in, so rights are only ever
        ' added: a file at 0600 becomes 0664, and a folder at 0700 becomes 0775. chmod returns 0
        ' on success, which becomes True.
        Return Mono.Unix.Native.Syscall.chmod(strPath, (aktStat.st_mode And Mono.Unix.Native.FilePermissions.ALLPERMS) Or aktModus) = 0
    End Function

    ''' <summary>
    ''' Ohne ACLs: die Rechte des Benutzers aus den Berechtigungsbits (Besitzer, Gruppe oder Andere),
    ''' Rechte ändern und Besitz übernehmen nur als Besitzer.
    ''' </summary>
    Private Function CheckAccountRightsUnix(ByVal strPath As String, ByVal aktAccountRights As AccessRightsDetail) As AccessRightsDetail
        Dim aktStat As Mono.Unix.Native.Stat
        ' When stat fails, the caller's all-False copy is returned with a message naming the path
        ' and with bolInOrdnung still False.
        If Mono.Unix.Native.Syscall.stat(strPath.Replace("\", "/"), aktStat) <> 0 Then
            aktAccountRights.strMeldung = "Der Pfad " & strPath & " ist nicht vorhanden."
            Return aktAccountRights
        End If
        ' ALLPERMS keeps the permission and special bits and drops the file-type part of the mode.
        Dim intBits As Integer = CInt(aktStat.st_mode And Mono.Unix.Native.FilePermissions.ALLPERMS)
        ' Only one class applies: owner first, then the effective group, otherwise others. Only
        ' the effective ids are compared, so supplementary groups are not checked.
        Dim bolBesitzer As Boolean = (aktStat.st_uid = Mono.Unix.Native.Syscall.geteuid())
        If bolBesitzer Then
            ' Shifting moves the chosen class's three bits to the bottom. Example: for mode 0754
            ' the owner gets 7 (rwx); for the group, 0754 >> 3 is 075, whose low bits 5 mean r-x;
            ' others get 4, read only.
            intBits = intBits >> 6
        ElseIf aktStat.st_gid = Mono.Unix.Native.Syscall.getegid() Then
            intBits = intBits >> 3
        End If
        With aktAccountRights
            ' Only the lowest three bits are tested, so the higher bits left over after the shift
            ' do not matter.
            .bolRead = (intBits And 4) <> 0
            .bolWrite = (intBits And 2) <> 0
            .bolTraverse = (intBits And 1) <> 0
            ' Without ACLs the fine-grained rights are copied from the three basic bits: reading
            ' covers data, attributes, listing and permissions.
            .bolReadAttributes = .bolRead : .bolReadExtendedAttributes = .bolRead : .bolReadData = .bolRead
            .bolListDirectory = .bolRead : .bolReadPermissions = .bolRead
            ' Write access stands for creating, appending, attribute changes and both delete
            ' rights.
            .bolWriteData = .bolWrite : .bolCreateFiles = .bolWrite : .bolAppendData = .bolWrite
            .bolCreateDirectories = .bolWrite : .bolWriteAttributes = .bolWrite : .bolWriteExtendedAttributes = .bolWrite
            .bolDelete = .bolWrite : .bolDeleteSubdirectoriesAndFiles = .bolWrite
            .bolExecuteFile = .bolTraverse
            ' Composite rights need both parts, mirroring the masks used on Windows: mode 0644
            ' read as the owner gives Modify but not ReadAndExecute.
            .bolReadAndExecute = .bolRead And .bolTraverse
            .bolModify = .bolRead And .bolWrite
            ' Changing permissions and taking ownership are granted only when the effective user
            ' owns the path.
            .bolChangePermissions = bolBesitzer : .bolTakeOwnership = bolBesitzer
            ' FullControl needs ownership plus read and write, but not execute; a 0600 file
            ' checked by its owner therefore reports full control.
            .bolFullControl = bolBesitzer And .bolModify
            .bolInOrdnung = True
        End With
        Return aktAccountRights
    End Function

    ''' <summary>
    ''' Fills the caller's table with three columns and one row per right, in a fixed order, for
    ''' display. Zulassen and Verweigern are always opposites: Verweigern True only means the right
    ''' was not found, not that a Deny rule exists. bolInOrdnung and strMeldung are not shown, so
    ''' callers must check them separately. The columns are added without a check, so a table that
    ''' already has them makes Columns.Add throw.
    ''' </summary>
    Public Sub MakeAccountRightsTable(ByVal aktAccountRights As AccessRightsDetail, ByRef dtAktDaten As DataTable)

        dtAktDaten.Columns.Add("Berechtigungen", Type.GetType("System.String"))   'Eine Textspalte hinzufügen
        dtAktDaten.Columns.Add("Zulassen", Type.GetType("System.Boolean"))
        dtAktDaten.Columns.Add("Verweigern", Type.GetType("System.Boolean"))

        ' Each row follows the same pattern: NewRow creates a row with the table's schema,
        ' BeginEdit and EndEdit bracket the changes, and Rows.Add attaches it; a row that is never
        ' added does not appear in the table.
        Dim dr As DataRow = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Vollzugriff"
        If aktAccountRights.bolFullControl Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If

        dr.EndEdit()
        ' Row order is display order, with full control first and taking ownership last.
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Ändern"
        If aktAccountRights.bolModify Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Lesen, Ausführen"
        If aktAccountRights.bolReadAndExecute Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Ordnerinhalt anzeigen"
        If aktAccountRights.bolListDirectory Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Lesen"
        If aktAccountRights.bolRead Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Schreiben"
        If aktAccountRights.bolWrite Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        ' One row covers both folder traversal and file execution because they share a flag.
        dr("Berechtigungen") = "Ordner durchsuchen / Datei ausführen"
        If aktAccountRights.bolTraverse Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Attribute (lesen)"
        If aktAccountRights.bolReadAttributes Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Erweiterte Attribute lesen"
        If aktAccountRights.bolReadExtendedAttributes Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Dateien lesen / Daten lesen"
        If aktAccountRights.bolReadData Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Dateien öffnen / Daten schreiben"
        If aktAccountRights.bolWriteData Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)


        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        ' bolCreateFiles mirrors bolWriteData on both platforms, so this row always matches the
        ' one above.
        dr("Berechtigungen") = "Dateien erstellen / Daten schreiben"
        If aktAccountRights.bolCreateFiles Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Dateien öffnen / Daten anhängen"
        If aktAccountRights.bolAppendData Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Anwendungsdatei ausführen"
        If aktAccountRights.bolExecuteFile Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        ' Likewise, bolCreateDirectories mirrors bolAppendData, so this row matches the "Dateien
        ' öffnen / Daten anhängen" row.
        dr("Berechtigungen") = "Ordner erstellen / Daten anhängen"
        If aktAccountRights.bolCreateDirectories Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)
        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Attribute (schreiben)"
        If aktAccountRights.bolWriteAttributes Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Erweiterte Attribute schreiben"
        If aktAccountRights.bolWriteExtendedAttributes Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Unterordner und Dateien löschen"
        If aktAccountRights.bolDeleteSubdirectoriesAndFiles Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Löschen"
        If aktAccountRights.bolDelete Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Berechtigungen (lesen)"
        If aktAccountRights.bolReadPermissions Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        dr("Berechtigungen") = "Berechtigungen (ändern)"
        If aktAccountRights.bolChangePermissions Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

        dr = dtAktDaten.NewRow
        dr.BeginEdit()
        ' Last row; after it the table holds exactly 22 rows, one for each flag of
        ' AccessRightsDetail apart from bolInOrdnung and strMeldung.
        dr("Berechtigungen") = "Besitz (übernehmen)"
        If aktAccountRights.bolTakeOwnership Then
            dr("Zulassen") = True
            dr("Verweigern") = False
        Else
            dr("Zulassen") = False
            dr("Verweigern") = True
        End If
        dr.EndEdit()
        dtAktDaten.Rows.Add(dr)

    End Sub

End Module
