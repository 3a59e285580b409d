''' <summary>
''' Lesen und Schreiben der Datenbankdateien durch die Module des Programms, auf Dateien, die
''' MakeExtractDB in einen frischen Ordner geschrieben hat.
''' </summary>
Public Class DatenTests

    ''' <summary>
    ''' Path of the main database file, in a new data folder made for each test. xUnit builds a new
    ''' instance for every Fact, so each test writes to its own files.
    ''' </summary>
    Private ReadOnly strHaupt As String

    ''' <summary>
    ''' Puts the module's shared tables and globals back to an empty state before every test, so
    ''' rows loaded by one test cannot turn up in another.
    ''' </summary>
    Public Sub New()
        strHaupt = Path.Combine(NeuerDatenordner(), "RENBEDORPruef7.fgd")
        ' Wie frmHaupt vor MakeStart
        dtProxy = New DataTable : dtAppLizenzen = New DataTable : dtAppLizenzenArtikel = New DataTable
        dtProjekte = New DataTable : dtPruefbuch = New DataTable : dsPrintTabelleConfig = New DataSet
        strSYSMachineID = GetMachineID()
        ' Ends up in AenderungVon of the rows the tests write (see the staLizenzenNews insert
        ' below).
        strSYSArbeitsplatz = "PC\Tester"
    End Sub

    <Fact>
    Public Sub MakeStartFuelltTabellenUndLiestProxyUndDruck()
        ' Only the password is stored through strEncrypt. The assertions below expect MakeStart to
        ' hand it back as plain text.
        SqlAusfuehren(strHaupt, "INSERT INTO vgProxy (IDProxy, ProxyServer, ProxyUser, ProxyPassword, ProxyDomain, ProxyAuthType) VALUES (?,?,?,?,?,?)",
                      Guid.NewGuid().ToString(), "127.0.0.1:3128", "benutzer", strEncrypt("geheim"), "DOM", 2)
        Dim dsDruck As New DataSet
        With dsDruck.Tables.Add("tabPrintConfig").Columns
            .Add("intPosition", GetType(Short)) : .Add("strKey", GetType(String)) : .Add("strBezeichnung", GetType(String)) : .Add("bolAnzeigen", GetType(Boolean))
        End With
        dsDruck.Tables(0).Rows.Add(1, "Pruefgut", "Prüfgut", True)
        Dim aktSchreiber As New StringWriter
        ' WriteSchema stores the column types (Short, Boolean) together with the rows. That way
        ' the print config read back by MakeStart still has a Boolean bolAnzeigen.
        dsDruck.WriteXml(aktSchreiber, XmlWriteMode.WriteSchema)
        SqlAusfuehren(strHaupt, "INSERT INTO staLizenzenNews (IDLizenzenNews, Bezeichnung, Inhalt, AenderungVon) VALUES (?,?,?,?)",
                      Guid.NewGuid().ToString(), "PrintTabelleConfig", aktSchreiber.ToString(), strSYSArbeitsplatz)
        ' nAktiv gesetzt = nicht aktiv: nur das andere Buch wird geladen
        Dim strIDAlt As String = PruefbuchSpeichern("Buch alt", "urn:test:onlv", ModulTests.strTestXsd, New Date(2020, 1, 1))
        ' Two books with the same namespace. After the UPDATE below, the assertion expects
        ' dtPruefbuch to hold only strID.
        Dim strID As String = PruefbuchSpeichern("Buch", "urn:test:onlv", ModulTests.strTestXsd, New Date(2024, 1, 1))
        SqlAusfuehren(strHaupt, "UPDATE staPruefbuch SET nAktiv = ? WHERE IDPruefbuch = ?", True, strIDAlt)
        ' The project goes into the separate user database, not strHaupt, and points at the book
        ' that is still loaded.
        SqlAusfuehren(Path.Combine(strSYSDBUserPfad, "RENBEDORPruef7User.fgd"), "INSERT INTO staProjekte (IDProjekt, IDPruefbuch, Projektkennung, Erstelldatum) VALUES (?,?,?,?)",
                      Guid.NewGuid().ToString(), strID, "P1", Now)
        ' A licence row with a key but empty Registrierung and Freischaltung. The test expects
        ' MakeStart to read it and mark it not valid.
        SqlAusfuehren(strHaupt, "INSERT INTO staAppLizenzen (IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung) VALUES (?,?,?,?,?,?,?)",
                      Guid.NewGuid().ToString(), 7, "Kunde", "Ort", "ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ", "", "")

        ' An empty return value together with an empty lstMeldungen is what counts as a successful
        ' start here.
        Assert.Equal("", MakeStart())
        Assert.Empty(lstMeldungen)
        Assert.Equal("127.0.0.1:3128", strSYSProxyServer)
        Assert.Equal("benutzer", strSYSProxyUser)
        Assert.Equal("geheim", strSYSProxyPassword)
        Assert.Equal("DOM", strSYSProxyDomain)
        Assert.Equal(2S, intSYSProxyAuthType)
        Assert.Equal({strID}, dtPruefbuch.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("IDPruefbuch"))))
        Assert.Equal("P1", dtProjekte.Rows(0)("Projektkennung"))
        ' Die Lizenz ist gelesen, aber nicht gültig
        Assert.Equal("Kunde", strSYSAppKunde)
        Assert.False(CBool(dtAppLizenzen.Rows(0)("Gueltig")))
        Assert.False(bolSYSAppLizenzGueltig)
        Dim dtDruck As DataTable = dsPrintTabelleConfig.Tables("tabPrintConfig")
        Assert.Equal("Pruefgut", dtDruck.Rows(0)("strKey"))
        Assert.True(CBool(dtDruck.Rows(0)("bolAnzeigen")))
    End Sub

    <Fact>
    Public Sub LizenzSchreibenAendernUndLoeschen()
        Dim aktDetail As New modAppLizenz.AppLizenzDetail With {.AppLizenzkey = "ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ", .AppRegistrierkey = "R", .AppFreischaltkey = "F",
            .intAppLizenznummer = 4711, .intLizenzart = 2, .intApplicationnummer = 13}
        Assert.True(LizenzDatenschreiben("Kunde", "Ort", aktDetail))
        LizenzDatenlesen()
        ' Kept so the test can check below that changing the licence keeps the first activation
        ' date.
        Dim datFreischaltung As Date = dtAppLizenzen.Rows(0)("FreischaltungAm")
        ' Derselbe Schlüssel ändert die Zeile, statt eine neue anzulegen
        aktDetail.AppFreischaltkey = "F2"
        Assert.True(LizenzDatenschreiben("Kunde 2", "Ort", aktDetail))
        LizenzDatenlesen()
        ' A second row here would mean the write inserted instead of updating the row with the
        ' same key.
        Assert.Equal(1, dtAppLizenzen.Rows.Count)
        With dtAppLizenzen.Rows(0)
            Assert.Equal("Kunde 2", .Item("Name"))
            Assert.Equal("F2", .Item("Freischaltung"))
            Assert.Equal(4711, CInt(.Item("AppLizenznummer")))
            ' intLizenzart from the detail is expected in the column IDLizenzart.
            Assert.Equal(2, CInt(.Item("IDLizenzart")))
            Assert.Equal(datFreischaltung, .Item("FreischaltungAm"))
        End With
        Assert.Equal("Kunde 2", strSYSAppKunde)
        ' Deleting also resets strSYSAppKunde, which the check after the next read relies on.
        Assert.True(LizenzLoeschen())
        LizenzDatenlesen()
        Assert.Equal(0, dtAppLizenzen.Rows.Count)
        Assert.Equal("", strSYSAppKunde)
        Assert.Empty(lstMeldungen)
    End Sub

    <Fact>
    Public Sub PruefbuchMitSchemaUndZeilenLesen()
        Dim strID As String = PruefbuchSpeichern("Buch", "urn:test:onlv", ModulTests.strTestXsd, New Date(2024, 1, 1),
                                                  {"02", "01", "01", "", "Dach", "d"}, {"01", "02", "01", "", "Wand", "w"}, {"01", "01", "02", "", "Boden", "b"})
        Dim aktBuch As PruefbuchDetail = GetPruefbuch(strID)
        Assert.Equal("", aktBuch.strMeldung)
        Assert.Equal(strID, aktBuch.IDPruefbuch)
        Assert.Equal("Buch", aktBuch.Bezeichnung)
        Assert.Equal("urn:test:onlv", aktBuch.ONLVSchemaNamespaceUri)
        Assert.Equal(ModulTests.strTestXsd, aktBuch.ONLVSchemaText)
        Assert.Equal(New Date(2024, 1, 1), aktBuch.GueltigAb)
        ' No end date is passed in. The expected GueltigBis lies five years after the given
        ' 2024-01-01.
        Assert.Equal(New Date(2029, 1, 1), aktBuch.GueltigBis)
        Assert.Equal({"Boden", "Wand", "Dach"}, aktBuch.dtDaten.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Pruefgut"))))
        ' Unbekanntes Buch: leer, ohne Zeilen
        aktBuch = GetPruefbuch(Guid.NewGuid().ToString())
        ' An unknown ID gives an empty detail with an empty table, not Nothing and not an
        ' exception.
        Assert.Equal("", aktBuch.IDPruefbuch)
        Assert.Equal(0, aktBuch.dtDaten.Rows.Count)
    End Sub

End Class
