Imports System.Net

''' <summary>
''' J3: Proxy-Einstellungen speichern und wieder lesen, die Anfrage an den Dienst über den Proxy;
''' J4: die Verbindung zum Dienst testen.
''' </summary>
Public Class ProxyTests

    ' Macht die Anfrage sichtbar, die der Client für den Dienst baut
    Private Class PruefbuchAnfrage
        Inherits RENBEDORPruefbuch
        ''' <summary>
        ''' Calls the protected GetWebRequest of the base client with its configured Url, so the
        ''' test can inspect the proxy, credentials and protocol settings of the request without
        ''' sending it.
        ''' </summary>
        Public Function Anfrage() As HttpWebRequest
            Return GetWebRequest(New Uri(Url))
        End Function
    End Class

    <Fact>
    Public Sub ProxySpeichernLesenUndAnfrageDarueber()
        ' A fresh folder with both database files and an empty dtProxy, so the row counts checked
        ' below come only from this folder's proxy table.
        NeuerDatenordner()
        dtProxy = New DataTable
        Dim frm As New frmOPTKonfiguration
        frm.Show()
        frm.txtSYSProxyServer.Text = "proxy.example:3128"
        frm.txtSYSProxyUser.Text = "hans"
        frm.txtSYSProxyDomain.Text = "FIRMA"
        frm.txtSYSProxyPassword.Text = "geheim"
        ' The confirmation differs on purpose: the save must give exactly one message and write
        ' nothing, which the zero row count after ProxyDatenlesen confirms.
        frm.txtSYSProxyPassword2.Text = "anders"
        frm.butSchreiben.PerformClick()
        Assert.Equal({"Die Passwörter sind nicht ident!"}, lstMeldungen)
        ProxyDatenlesen()
        Assert.Equal(0, dtProxy.Rows.Count)
        frm.txtSYSProxyPassword2.Text = "geheim"
        frm.butSchreiben.PerformClick()
        ' With matching passwords the save succeeds and the dialog closes itself, so IsDisposed is
        ' the success signal.
        Assert.True(frm.IsDisposed)

        ' beim nächsten Start: verschlüsselt in der Tabelle, entschlüsselt im Programm
        strSYSProxyServer = ""
        ' Clearing the globals simulates a restart: the values asserted next can only come back
        ' through ProxyDatenlesen reading the table.
        strSYSProxyPassword = ""
        ProxyDatenlesen()
        ' The column must hold ciphertext, and strDecrypt must turn it back into "geheim", so
        ' storage and the program's decryption match.
        Dim strGespeichert As String = dtProxy.Rows(0)("ProxyPassword")
        Assert.DoesNotContain("geheim", strGespeichert)
        Assert.Equal("geheim", strDecrypt(strGespeichert))
        Assert.Equal("geheim", strSYSProxyPassword)
        Assert.Equal("proxy.example:3128", strSYSProxyServer)
        Assert.Equal(1S, intSYSProxyAuthType)
        Using frm2 As New frmOPTKonfiguration
            frm2.Show()
            ' The confirmation box is filled from the stored password, so saving again without
            ' retyping passes the equality check; auth type 1 is shown as "Basic".
            Assert.Equal("geheim", frm2.txtSYSProxyPassword2.Text)
            Assert.Equal("Basic", frm2.cmbAuthentifizierungstyp.Text)
            frm2.txtSYSProxyUser.Text = "grete"
            ' Only the user changes; the following count of one row shows the existing entry was
            ' updated, not a second one added.
            frm2.butSchreiben.PerformClick()
        End Using
        ProxyDatenlesen()
        Assert.Equal(1, dtProxy.Rows.Count)
        Assert.Equal("grete", strSYSProxyUser)
        ' Speichern scheitert (Tabelle nicht lesbar, dann nicht schreibbar): Meldung, der Dialog bleibt offen
        Dim strDatei As String = Path.Combine(strSYSDBPfad, "RENBEDORPruef7.fgd")
        Using frm3 As New frmOPTKonfiguration
            frm3.Show()
            frm3.txtSYSProxyUser.Text = "fritz"
            ' The renamed table makes the save fail at reading: one message, the dialog stays
            ' open, and the loaded user stays "grete".
            SqlAusfuehren(strDatei, "ALTER TABLE vgProxy RENAME TO vgProxyAlt")
            MeldungenLeeren()
            frm3.butSchreiben.PerformClick()
            Assert.Single(lstMeldungen)
            Assert.False(frm3.IsDisposed)
            Assert.Equal("grete", strSYSProxyUser)
            SqlAusfuehren(strDatei, "ALTER TABLE vgProxyAlt RENAME TO vgProxy")
            ' The table is back, so reading works, but the trigger aborts every UPDATE, covering a
            ' failure at the write step.
            SqlAusfuehren(strDatei, "CREATE TRIGGER tgSperre BEFORE UPDATE ON vgProxy BEGIN SELECT RAISE(ABORT, 'gesperrt'); END")
            MeldungenLeeren()
            frm3.butSchreiben.PerformClick()
            Assert.Single(lstMeldungen)
            Assert.False(frm3.IsDisposed)
            ' The trigger is dropped so the reload and the request check below see a normal table.
            SqlAusfuehren(strDatei, "DROP TRIGGER tgSperre")
        End Using
        ProxyDatenlesen()
        Assert.Equal("grete", strSYSProxyUser)

        Dim aktAnfrage As HttpWebRequest = New PruefbuchAnfrage().Anfrage()
        Dim aktProxy As WebProxy = aktAnfrage.Proxy
        ' The stored "proxy.example:3128" has no scheme and comes back as an http address with a
        ' trailing slash.
        Assert.Equal("http://proxy.example:3128/", aktProxy.Address.ToString())
        Assert.True(aktProxy.BypassProxyOnLocal)
        ' The user name combines domain and user as "FIRMA\grete", and the password is the
        ' decrypted one, not the stored ciphertext.
        Dim aktAnmeldung As NetworkCredential = aktProxy.Credentials.GetCredential(aktProxy.Address, "Basic")
        Assert.Equal("FIRMA\grete", aktAnmeldung.UserName)
        Assert.Equal("geheim", aktAnmeldung.Password)
        Assert.False(aktAnfrage.KeepAlive)
        Assert.Equal(HttpVersion.Version10, aktAnfrage.ProtocolVersion)
    End Sub

    <Fact>
    Public Sub OnlineVerbindungTesten()
        NeuerDatenordner()
        dtProxy = New DataTable
        ProxyDatenlesen()
        Dim aktDienst As Process = DienstStarten()
        Dim lstErgebnisse As New List(Of String)
        ' Registered before ShowDialog, which blocks; the timer fires inside the dialog's message
        ' loop, runs both tests and then cancels, which lets ShowDialog return.
        DialogBeantworten(Of frmRENBEDORPruefbuchTesten)(Sub(f)
                                                             f.butTab1Testen.PerformClick()
                                                             lstErgebnisse.Add(f.txtMeldung.Text)
                                                             aktDienst.Kill()
                                                             ' Waiting for the exit ensures the port is closed
                                                             ' before the second click, so that test must fail.
                                                             aktDienst.WaitForExit()
                                                             f.butTab1Testen.PerformClick()
                                                             lstErgebnisse.Add(f.txtMeldung.Text)
                                                             f.butTab1Abbruch.PerformClick()
                                                         End Sub)
        Using frm As New frmRENBEDORPruefbuchTesten
            frm.ShowDialog()
        End Using
        Assert.Contains("wurde erfolgreich hergestellt", lstErgebnisse(0))
        Assert.Contains("konnte NICHT hergestellt werden", lstErgebnisse(1))
    End Sub

End Class
