''' <summary>
''' J1: der Start des Hauptfensters auf einem frischen Datenordner.
''' </summary>
Public Class StartTests

        ''' <summary>
        ''' Covers a first and a second start in one test, because the second relies on the files
        ''' and Settings.xml left by the first.
        ''' </summary>
        <Fact>
    Public Sub ErsterStartLegtDatenAnUndZeigtNurDieFreienRegisterkarten()
        ' No database files are copied in advance, so the checks below prove the start creates
        ' them.
        Dim strOrdner As String = NeuerDatenordner(False)
        Dim frmH As frmHaupt = HauptfensterStarten()
        Assert.True(File.Exists(Path.Combine(strOrdner, "RENBEDORPruef7.fgd")))
        Assert.True(File.Exists(Path.Combine(strOrdner, "RENBEDORPruef7User.fgd")))
        ' Die Gruppe darf die Datenbank schreiben, alle anderen nur lesen
        Dim aktStat As Mono.Unix.Native.Stat
        Mono.Unix.Native.Syscall.stat(Path.Combine(strOrdner, "RENBEDORPruef7.fgd"), aktStat)
        ' Of group-write and all "other" bits, exactly group-write and other-read must be set:
        ' mode 0664 passes, while 0666 fails through other-write.
        Assert.Equal(Mono.Unix.Native.FilePermissions.S_IWGRP Or Mono.Unix.Native.FilePermissions.S_IROTH, aktStat.st_mode And (Mono.Unix.Native.FilePermissions.S_IWGRP Or Mono.Unix.Native.FilePermissions.S_IRWXO))
        Assert.NotNull(dtPruefbuch)
        With frmH.MainUltraToolbarsManager.Ribbon
            Assert.False(.Tabs("Start").Visible)
            Assert.False(.Tabs("Update").Visible)
            Assert.True(.Tabs("Lizenz").Visible)
            Assert.True(.Tabs("RENBEDOR").Visible)
            Assert.True(.Tabs("Info").Visible)
            ' Without a license the Lizenz tab is the selected one.
            Assert.Same(.Tabs("Lizenz"), .SelectedTab)
        End With
        Assert.Matches("^\d{8}$", strSYSMachineID)
        ' Set before closing so the close writes these bounds, which the second start must
        ' restore.
        frmH.Bounds = New Rectangle(20, 30, 900, 600)
        HauptfensterSchliessen(frmH)
        Assert.True(File.Exists(Path.Combine(strOrdner, "Settings.xml")))

        ' Zweiter Start: die Dateien bleiben (Proxy-Eintrag wird gelesen), die Fensterlage auch
        SqlAusfuehren(Path.Combine(strOrdner, "RENBEDORPruef7.fgd"), "INSERT INTO vgProxy (IDProxy, ProxyServer, ProxyAuthType) VALUES (?,?,?)", Guid.NewGuid().ToString(), "proxy.test:3128", 1)
        ' The second start must read the proxy row inserted directly into the kept file.
        frmH = HauptfensterStarten()
        Assert.Equal("proxy.test:3128", strSYSProxyServer)
        Assert.Equal(New Rectangle(20, 30, 900, 600), frmH.Bounds)
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub RechtepruefungUnterscheidetSchreibbarenUndSchreibgeschuetztenOrdner()
        Dim strOrdner As String = NeuerDatenordner()
        Assert.True(CheckAccountRights(strOrdner).bolWrite)
        Dim strGeschuetzt As String = Directory.CreateDirectory(Path.Combine(strOrdner, "nurLesen")).FullName
        ' Owner may only read and list the folder, not write into it.
        Mono.Unix.Native.Syscall.chmod(strGeschuetzt, Mono.Unix.Native.FilePermissions.S_IRUSR Or Mono.Unix.Native.FilePermissions.S_IXUSR)
        Dim aktRechte As AccessRightsDetail = CheckAccountRights(strGeschuetzt)
        Assert.True(aktRechte.bolInOrdnung AndAlso aktRechte.bolRead)
        ' With Or, neither write nor full control may be reported.
        Assert.False(aktRechte.bolWrite Or aktRechte.bolFullControl)
    End Sub

End Class
