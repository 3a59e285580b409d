Imports System.Reflection
Imports System.Xml

''' <summary>
''' J6, J7, J8, J18: Import einer ONLV-Datei, Projektliste, Projekt bearbeiten, Prüfbuch tauschen. Zwei
''' Prüfbücher im Namespace der Testdateien (Daten/): "Prüfbuch 2022" (neuer, vom Import gewählt) und
''' "Prüfbuch 2020".
''' </summary>
Public Class ProjektTests

    ''' <summary>
    ''' Both IDs are set by Starten: strIDAlt for the older Prüfbuch and strIDNeu for the newer one,
    ''' which the import is expected to choose.
    ''' </summary>
    Private strIDAlt, strIDNeu As String

    <Fact>
    Public Sub ImportPrueftVersionNamespaceUndSchemaUndSpeichertDieVerbundenenZeilen()
        Dim frmH As frmHaupt = Starten()
        Dim strText As String = File.ReadAllText(Daten("lg.onlv"))
        ' Each Meldung call changes one detail of the valid file: lowering 7 to 6 is reported as
        ' an earlier Prüfbuch version, and a different namespace is reported as outside the scope.
        Assert.Contains("Vorversion des Prüfbuches", Meldung(strText.Replace(">7<", ">6<")))
        Assert.Contains("nicht dem Anwendungsbereich", Meldung(strText.Replace("urn:test:a2063", "urn:test:anders")))
        ' The quantity 120 of the Humus position is replaced by text, which breaks the schema
        ' check.
        Assert.Contains("Validierung gegen das Prüfbuch-Schema war NICHT erfolgreich", Meldung(strText.Replace(">120<", ">viel<")))
        ' Scheitert das Schreiben der Positionen: Meldung, der Assistent bleibt offen
        Dim strUser As String = Path.Combine(strSYSDBUserPfad, "RENBEDORPruef7User.fgd")
        ' The trigger aborts every insert into staProjekteDaten, so writing the positions fails
        ' during the import.
        SqlAusfuehren(strUser, "CREATE TRIGGER tgSperre BEFORE INSERT ON staProjekteDaten BEGIN SELECT RAISE(ABORT, 'gesperrt'); END")
        Using frmPA As frmProjektAssistent = Pruefen(strText)
            frmPA.butWeiter.PerformClick()
            ' Or evaluates both sides, so the wizard must report no change and also stay
            ' undisposed.
            Assert.False(frmPA.aktBOLGeaendert Or frmPA.IsDisposed)
            Assert.Single(lstMeldungen)
        End Using
        ' The trigger is dropped and the messages are cleared before the real import.
        SqlAusfuehren(strUser, "DROP TRIGGER tgSperre")
        MeldungenLeeren()

        Dim strID As String = Importieren()
        With GetProjekt(strID)
            Assert.Equal("T1 Brücke Au", .Projektkennung)
            ' Both Prüfbücher share the namespace, and the import picks the newer one, strIDNeu.
            Assert.Equal(strIDNeu, .IDPruefbuch)
            Assert.Equal(strText, .ONLVDatenText)
            ' Only the matched positions are saved, sorted by Bezeichnung: 010102A with Boden and
            ' 010101 with Humus; 010102B has no entry in the Prüfbuch, and Fels has no position in
            ' the file.
            Assert.Equal({"010102A Aushub Kl. 3 Boden", "010101 Humus abtragen Humus"}, Zeilen(.dtDatenProjekt))
        End With
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub ImportLiestDieGliederungMitUndOhneHGOGInDieListe()
        ' Without a top-level grouping, the first three fields are empty; the group rows 01 and
        ' 0101 carry no unit or quantity.
        Assert.Equal({"|||01||Erdarbeiten||", "|||0101||Aushub||", "|||010101||Humus abtragen|m2|120", "|||010102|A|Aushub Kl. 3|m3|40", "|||010102|B|Aushub Kl. 5|m3|8"}, Liste("lg.onlv", False))
        ' OG 02 gehört zu einer anderen LB und fehlt
        Assert.Equal({"101|Straße|Unterbau|01||Erdarbeiten||", "101|Straße|Unterbau|0101||Aushub||", "101|Straße|Unterbau|010101||Humus abtragen|m2|120"}, Liste("hg.onlv", True))
    End Sub

    <Fact>
    Public Sub ProjektOeffnenFilternAendernSpeichernUndWiederOeffnen()
        Dim frmH As frmHaupt = Starten()
        Dim strID As String = Importieren()
        Dim strUser As String = Path.Combine(strSYSDBUserPfad, "RENBEDORPruef7User.fgd")
        ' The supplementary Prüfbuch Z1 is written straight into the user database; its single row
        ' uses 1 rather than 01 for LG, ULG and Pos, yet it later appears right after Humus.
        SqlAusfuehren(strUser, "INSERT INTO staPruefbuchZ (IDPruefbuchZ, Bezeichnung) VALUES ('Z1', 'Winterdienst')")
        SqlAusfuehren(strUser, "INSERT INTO staPruefbuchZDaten (IDPruefbuchZDaten, IDPruefbuchZ, LG, ULG, Pos, Pruefgut, ZWert) VALUES ('ZD1', 'Z1', '1', '1', '1', 'Frost', 'X')")
        Dim frmL As frmProjekteListe = ListeOeffnen(frmH, strID)
        ' Lässt sich die Hauptdatei nicht öffnen: Meldung, das Hauptfenster bleibt bedienbar
        Dim strVerbindung As String = strConnectionRead
        ' Pointing the read connection at a missing subfolder makes opening the project fail; the
        ' saved string is put back afterwards.
        strConnectionRead = strConnectionRead.Replace(strSYSDBPfad, Path.Combine(strSYSDBPfad, "fehlt"))
        Klicken(frmH, "frmProjekteListeMnuProjektOeffnen")
        ' Success means the main window is enabled again and no entry form was left open.
        Assert.True(Warten(Function() frmH.Enabled AndAlso Not frmH.MdiChildren.OfType(Of frmProjekteEingabe).Any()))
        strConnectionRead = strVerbindung
        MeldungenLeeren()
        Dim frmPE As frmProjekteEingabe = ProjektOeffnen(frmH, frmL)
        Assert.Equal("ProjektEingabe", frmH.MainUltraToolbarsManager.Ribbon.SelectedTab.Key)
        Assert.Equal("Prüfbuch 2022", frmPE.txsPruefbuch.Text)
        Assert.Equal(2, frmPE.dgProjektDaten.Rows.Count)

        ' The filter box is found by name inside the grid, and filtering Prüfgut for Boden leaves
        ' one of the two rows.
        frmPE.dgProjektDaten.Controls.Find("txtFilterPruefgut", True)(0).Text = "Boden"
        Assert.Equal("Datensätze: 1", frmPE.lblDatensaetze.Text)
        Dim strDetail As String = ""
        DialogBeantworten(Of frmProjekteDatenEingabe)(Sub(f)
                                                          strDetail = f.txtLG.Text & f.txtULG.Text & f.txtPos.Text & f.txtFPos.Text & " " & f.txtKurzbeschreibung.Text
                                                          f.butBeenden.PerformClick()
                                                      End Sub)
        frmPE.tabGesamt.SelectedTab = frmPE.tabGesamt.Tabs("Ergebnis")
        ' The first row not filtered out is the Boden row, so the detail dialog shows 010102A with
        ' the short description Verdichtung.
        Dim aktRow = frmPE.dgProjektDaten.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).First(Function(r) Not r.IsFilteredOut)
        frmPE.dgProjektDaten.Selected.Rows.Add(aktRow)
        CType(frmPE.Controls.Find("butEditProjektDaten", True)(0), Button).PerformClick()
        Assert.Equal("010102A Verdichtung", strDetail)

        ' Laden zählt nicht als Änderung; Bezeichnung und Beschreibung schon
        Dim toolSpeichern = frmPE.MainUltraToolbarsManager.Tools("frmProjektEingabeMnuProjektSpeichern").SharedProps
        ' Save stays disabled right after loading, and editing the two text boxes enables it.
        Assert.False(toolSpeichern.Enabled)
        frmPE.txtProjektkennung.Text = "Brücke Au, Los 2"
        frmPE.txtBeschreibung.Text = "Nachtrag"
        Assert.True(toolSpeichern.Enabled)
        ' Zusatz-Prüfbuch: eine Zusatzzeile je passender Position, nur im Speicher
        CType(frmPE.Controls.Find("cmSIDPruefbuchZ", True)(0), Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = "Z1"
        Assert.Equal({"Humus", "Frost", "Boden"}, frmPE.dgProjektDaten.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Select(Function(r) r.Cells("Pruefgut").Text))
        ' Eine bearbeitete Zeile (Status) schreibt DatenschreibenProjektDaten zurück
        Dim dsDaten As DataSet = GetType(frmProjekteEingabe).GetField("dsProjektDaten", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmPE)
        With dsDaten.Tables("staProjekteDaten").Select("Pruefgut='Humus'")(0)
            .Item("Bemerkung") = "geprüft"
            .Item("Status") = "Bearbeitet"
        End With
        ' Scheitert das Schreiben des Projekts oder der Positionen: Meldung, Speichern bleibt frei
        For Each strTabelle As String In {"staProjekte", "staProjekteDaten"}
            ' In the first round the trigger blocks updates of staProjekte and in the second those
            ' of staProjekteDaten; each failed save gives one message and leaves Save enabled.
            SqlAusfuehren(strUser, "CREATE TRIGGER tgSperre BEFORE UPDATE ON " & strTabelle & " BEGIN SELECT RAISE(ABORT, 'gesperrt'); END")
            Klicken(frmH, "frmProjektEingabeMnuProjektSpeichern")
            Assert.Single(lstMeldungen)
            Assert.True(toolSpeichern.Enabled)
            SqlAusfuehren(strUser, "DROP TRIGGER tgSperre")
            MeldungenLeeren()
        Next
        ' With no trigger left, the save succeeds and disables Save again.
        Klicken(frmH, "frmProjektEingabeMnuProjektSpeichern")
        Assert.False(toolSpeichern.Enabled)
        Klicken(frmH, "frmProjektEingabeMnuBeenden")
        ' Closing is polled until the form is disposed, and the list row then shows the new
        ' Projektkennung.
        Assert.True(Warten(Function() frmPE.IsDisposed))
        Assert.Equal("Brücke Au, Los 2", frmL.dgProjekte.Selected.Rows(0).Cells("Projektkennung").Text)
        Assert.Equal("ProjekteListe", frmH.MainUltraToolbarsManager.Ribbon.SelectedTab.Key)

        ' After reopening, the form shows the saved text, Z1 by its Bezeichnung and three rows
        ' again, while the stored project keeps the unchanged ONLV text, the Bemerkung and only
        ' two rows.
        frmPE = ProjektOeffnen(frmH, frmL)
        Assert.Equal("Brücke Au, Los 2", frmPE.txtProjektkennung.Text)
        Assert.Equal("Nachtrag", frmPE.txtBeschreibung.Text)
        Assert.Equal("Winterdienst", frmPE.Controls.Find("cmSIDPruefbuchZ", True)(0).Text)
        Assert.Equal(3, frmPE.dgProjektDaten.Rows.Count)
        Assert.Empty(lstMeldungen)
        With GetProjekt(strID)
            Assert.Equal(File.ReadAllText(Daten("lg.onlv")), .ONLVDatenText)
            Assert.Equal("geprüft", .dtDatenProjekt.Select("Pruefgut='Humus'")(0)("Bemerkung"))
            Assert.Equal(2, .dtDatenProjekt.Rows.Count)
        End With
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub HauptfensterSchliessenMitUngespeichertemProjekt()
        Dim frmH As frmHaupt = Starten()
        Dim strID As String = Importieren()
        Dim frmPE As frmProjekteEingabe = ProjektOeffnen(frmH, ListeOeffnen(frmH, strID))
        ' Ja: das Schließen wird abgebrochen, Speichern speichert weiterhin
        frmPE.txtProjektkennung.Text = "Brücke Au, Los 3"
        ' aktMeldungAntwort answers the next question; Yes cancels closing, so both windows stay
        ' open and saving still works.
        aktMeldungAntwort = DialogResult.Yes
        frmH.Close()
        Assert.Single(lstMeldungen)
        Assert.False(frmH.IsDisposed OrElse frmPE.IsDisposed)
        Klicken(frmH, "frmProjektEingabeMnuProjektSpeichern")
        Assert.Equal("Brücke Au, Los 3", GetProjekt(strID).Projektkennung)
        ' Nein: eine Frage, dann endet die Nachrichtenschleife des Hauptfensters (wie im Start) ohne Speichern
        frmPE.txtProjektkennung.Text = "verworfen"
        MeldungenLeeren()
        aktMeldungAntwort = DialogResult.No
        ' The main window runs inside an ApplicationContext, so closing it ends Application.Run.
        Dim aktKontext As New ApplicationContext(frmH)
        ' The close comes from a timer tick, so it happens inside the running message loop.
        Dim timSchliessen As New Timer With {.Interval = 100}
        AddHandler timSchliessen.Tick, Sub()
                                           timSchliessen.Stop()
                                           frmH.Close()
                                       End Sub
        ' Bleibt die Schleife hängen, beendet sie dieser Zeitgeber (ohne Hauptfenster erreicht ihn das Beenden)
        Dim timHaengt As New Timer With {.Interval = 5000}
        AddHandler timHaengt.Tick, Sub()
                                       timHaengt.Stop()
                                       aktKontext.MainForm = Nothing
                                       aktKontext.ExitThread()
                                   End Sub
        Dim aktUhr As Stopwatch = Stopwatch.StartNew()
        timSchliessen.Start()
        timHaengt.Start()
        Application.Run(aktKontext)
        timHaengt.Dispose()
        ' A run under four seconds shows that the loop ended through the close and not through the
        ' five-second timer.
        Assert.True(aktUhr.ElapsedMilliseconds < 4000)
        Assert.Single(lstMeldungen)
        Assert.True(frmPE.IsDisposed)
        ' Answering No discarded the last edit, so the stored Projektkennung is still the value
        ' saved earlier.
        Assert.Equal("Brücke Au, Los 3", GetProjekt(strID).Projektkennung)
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub PruefbuchTauschenErsetztDiePositionen()
        Dim frmH As frmHaupt = Starten()
        Dim strID As String = Importieren()
        Dim frmL As frmProjekteListe = ListeOeffnen(frmH, strID)
        ' Scheitert das Speichern: Meldung, der Assistent bleibt offen; eine Wahl je Aufruf
        Dim strUser As String = Path.Combine(strSYSDBUserPfad, "RENBEDORPruef7User.fgd")
        ' The trigger blocks updates of staProjekte only in the first round; the second round runs
        ' without it and succeeds.
        SqlAusfuehren(strUser, "CREATE TRIGGER tgSperre BEFORE UPDATE ON staProjekte BEGIN SELECT RAISE(ABORT, 'gesperrt'); END")
        Dim bolOffen, bolWahlFrei As Boolean
        For Each bolSperre As Boolean In {True, False}
            DialogBeantworten(Of frmProjektAssistentChange)(Sub(f)
                                                                Dim cmbPruefbuch As Control = f.Controls.Find("cmbIDPruefbuch", True)(0)
                                                                ' Ohne Fenstermanager kommt kein Activated, mit dem der Dialog liest
                                                                GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                                                Assert.True(Warten(Function() cmbPruefbuch.Visible))
                                                                CType(cmbPruefbuch, Infragistics.Win.UltraWinEditors.UltraComboEditor).Value = strIDAlt
                                                                ' bolWahlFrei records whether the combo is still
                                                                ' enabled after the value is set, and both rounds
                                                                ' expect it to be disabled.
                                                                bolWahlFrei = cmbPruefbuch.Enabled
                                                                f.butWeiter.PerformClick()
                                                                bolOffen = f.Visible
                                                                ' When the save fails, the wizard stays open and is
                                                                ' cancelled, so the next round opens a new one.
                                                                If bolOffen Then f.butTab1Abbruch.PerformClick()
                                                            End Sub)
            Klicken(frmH, "frmProjekteListeMnuProjektPruefbuchTauschen")
            Assert.False(bolWahlFrei)
            Assert.Equal(bolSperre, bolOffen)
            Assert.Equal(If(bolSperre, 1, 0), lstMeldungen.Count)
            ' IF EXISTS is needed because the second round has no trigger to drop.
            SqlAusfuehren(strUser, "DROP TRIGGER IF EXISTS tgSperre")
            MeldungenLeeren()
        Next
        Assert.Equal("Prüfbuch 2020", frmL.dgProjekte.Selected.Rows(0).Cells("Pruefbuch").Text)
        With GetProjekt(strID)
            Assert.Equal(strIDAlt, .IDPruefbuch)
            ' The older Prüfbuch's 010102 entry has an empty FPos and matches both 010102A and
            ' 010102B, so both rows now carry Aushub with an empty FPos.
            Assert.Equal({"010102 Aushub Kl. 3 Aushub", "010102 Aushub Kl. 5 Aushub"}, Zeilen(.dtDatenProjekt))
        End With
        HauptfensterSchliessen(frmH)
    End Sub

    ' Hauptfenster auf frischem Ordner mit beiden Prüfbüchern; der Lizenzassistent wird abgebrochen
    Private Function Starten() As frmHaupt
        NeuerDatenordner()
        Dim strXsd As String = File.ReadAllText(Daten("onlv.xsd"))
        ' Both Prüfbücher share the namespace and schema and differ in date; each array holds LG,
        ' ULG, Pos, FPos, Prüfgut and the short description.
        strIDAlt = PruefbuchSpeichern("Prüfbuch 2020", "urn:test:a2063", strXsd, #1/1/2020#, {"01", "01", "02", "", "Aushub", "Böschung"})
        strIDNeu = PruefbuchSpeichern("Prüfbuch 2022", "urn:test:a2063", strXsd, #1/1/2022#, {"01", "01", "01", "", "Humus", "Schichtdicke"}, {"01", "01", "02", "A", "Boden", "Verdichtung"}, {"01", "01", "03", "", "Fels", "fehlt im LV"})
        Return HauptfensterStarten()
    End Function

    ' Der Assistent prüft den Text wie eine gewählte Datei
    Private Shared Function Pruefen(ByVal strText As String) As frmProjektAssistent
        Dim frmPA As New frmProjektAssistent
        ' The form is shown and messages are pumped first; then the private Base64 field is set
        ' and FindPruefbuch is invoked through reflection, instead of a file being chosen.
        frmPA.Show()
        Application.DoEvents()
        GetType(frmProjektAssistent).GetField("strXMLONLVDatenBase64", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frmPA, LoadTextToBase64(strText))
        GetType(frmProjektAssistent).GetMethod("FindPruefbuch", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frmPA, Nothing)
        Return frmPA
    End Function

    ' Meldung einer abgelehnten Datei; "Weiter" darf nicht erscheinen
    Private Shared Function Meldung(ByVal strText As String) As String
        Using frmPA As frmProjektAssistent = Pruefen(strText)
            ' A rejected file hides Weiter, and the message is read before Using disposes the
            ' form.
            Assert.False(frmPA.butWeiter.Visible)
            Return frmPA.txtTab1Meldung.Text
        End Using
    End Function

    Private Shared Function Importieren() As String
        Dim frmPA As frmProjektAssistent = Pruefen(File.ReadAllText(Daten("lg.onlv")))
        ' Weiter saves the project; aktBOLGeaendert confirms this, and aktSTRIDProjekt is the new
        ' project's ID used by GetProjekt.
        frmPA.butWeiter.PerformClick()
        Assert.True(frmPA.aktBOLGeaendert)
        Return frmPA.aktSTRIDProjekt
    End Function

    ' LG ULG Pos FPos, Bezeichnung und Prüfgut der gespeicherten Zeilen
    Private Shared Function Zeilen(ByVal dtDaten As DataTable) As String()
        ' An empty filter sorted by Bezeichnung returns all rows in that order; LG, ULG, Pos and
        ' FPos are joined without separators, for example 010102A Aushub Kl. 3 Boden.
        Return dtDaten.Select("", "Bezeichnung").Select(Function(r) String.Concat(r("LG"), r("ULG"), r("Pos"), r("FPos"), " ", r("Bezeichnung"), " ", r("Pruefgut"))).ToArray()
    End Function

    Private Shared Function Liste(ByVal strDatei As String, ByVal bolEntferntErwartet As Boolean) As String()
        Dim xmlDokument As New XmlDocument
        xmlDokument.Load(Daten(strDatei))
        Dim dtListe As New DataTable
        Dim bolEntfernt As Boolean = False
        ' GetProjektLGULGPOS fills dtListe and sets bolEntfernt when it leaves parts of the file
        ' out, as it does with hg.onlv.
        GetProjektLGULGPOS(xmlDokument, dtListe, bolEntfernt)
        Assert.Equal(bolEntferntErwartet, bolEntfernt)
        Return dtListe.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", {"HGOG", "HGUeberschrift", "OGUeberschrift", "LGULFPos", "FPos", "Bezeichnung", "Einheit", "LVMenge"}.Select(Function(s) r(s)))).ToArray()
    End Function

    ' Öffnet die Liste wie frmHaupt.openFormShow und wählt das Projekt
    Private Shared Function ListeOeffnen(ByVal frmH As frmHaupt, ByVal strID As String) As frmProjekteListe
        MakeStart()
        Dim frmL As New frmProjekteListe With {.MdiParent = frmH, .WindowState = FormWindowState.Maximized}
        frmL.Show()
        ' While no tab is selected, ?. yields Nothing and the comparison is False, so polling
        ' continues.
        Assert.True(Warten(Function() frmH.MainUltraToolbarsManager.Ribbon.SelectedTab?.Key = "ProjekteListe"))
        ' The project's row is made active, so later menu commands act on it.
        frmL.BringActiveRowIntoView(strID)
        Return frmL
    End Function

    Private Shared Function ProjektOeffnen(ByVal frmH As frmHaupt, ByVal frmL As frmProjekteListe) As frmProjekteEingabe
        Klicken(frmH, "frmProjekteListeMnuProjektOeffnen")
        Dim frmPE As frmProjekteEingabe = Nothing
        ' Polling continues until the active child is an entry form with rows loaded and the main
        ' window is enabled; frmPE is assigned inside the lambda, so the last match is returned.
        Assert.True(Warten(Function()
                               frmPE = TryCast(frmH.ActiveMdiChild, frmProjekteEingabe)
                               Return frmPE IsNot Nothing AndAlso frmPE.dgProjektDaten.Rows.Count > 0 AndAlso frmH.Enabled
                           End Function))
        Return frmPE
    End Function

End Class
