Imports System.Reflection
Imports C1.C1Report

''' <summary>
''' J9, J10, J11: Druckvorschau eines Projekts (Einzelblatt, Tabelle, Konfiguration), der Prüfbuchansicht und
''' der Excel Export, an einem Projekt aus Daten/lg.onlv, importiert und geöffnet wie über die Projektliste.
''' </summary>
Public Class DruckTests

    ''' <summary>
    ''' Shared by Starten, ProjektOeffnen, Vorschau and the tests. Each test sets it again through
    ''' Starten, and a test that restarts the window replaces it.
    ''' </summary>
    Private frmH As frmHaupt
    Private strIDPruefbuch As String

    ' Frischer Ordner mit einem Prüfbuch, Hauptfenster; importiert das Projekt über den Assistenten
    Private Function Starten(Optional ByVal intApplication As Integer = 0) As frmProjekteEingabe
        NeuerDatenordner()
        ' Two rows; only the second has the suffix "A". The Boden filter in the tests leaves just
        ' this row.
        strIDPruefbuch = PruefbuchSpeichern("Prüfbuch 2022", "urn:test:a2063", File.ReadAllText(Daten("onlv.xsd")), #1/1/2022#,
                                            {"01", "01", "01", "", "Humus", "Schichtdicke"}, {"01", "01", "02", "A", "Boden", "Verdichtung"})
        frmH = HauptfensterStarten()
        ' Hinter der Lizenzprüfung; 13 = Premium
        intSYSAppIDINTApplication = intApplication
        ' The handler is registered before the wizard opens. The file dialog answer is armed
        ' before butONLVDatenSuchen is clicked, because that click blocks until the dialog is
        ' closed.
        DialogBeantworten(Of frmProjektAssistent)(Sub(f)
                                                      DateiDialogBeantworten(Daten("lg.onlv"))
                                                      f.butONLVDatenSuchen.PerformClick()
                                                      f.butWeiter.PerformClick()
                                                  End Sub)
        ' With True, ProjektOeffnen clicks Neu, and the wizard answered above is expected to open
        ' from that click.
        Return ProjektOeffnen(True)
    End Function

    ' Projektliste wie frmHaupt.openFormShow; Neu (wählt das neue Projekt) oder die erste Zeile wählen, dann Öffnen
    Private Function ProjektOeffnen(Optional ByVal bolNeu As Boolean = False) As frmProjekteEingabe
        ' Reloads the tables, so the list also sees a project imported or saved since the last
        ' start.
        MakeStart()
        Dim frmL As New frmProjekteListe With {.MdiParent = frmH, .WindowState = FormWindowState.Maximized}
        frmL.Show()
        ' Open acts on the selection. Without Neu, the first project row is added to the selected
        ' rows by hand.
        If bolNeu Then Klicken(frmH, "frmProjekteListeMnuProjektNeu") Else frmL.dgProjekte.Selected.Rows.Add(frmL.dgProjekte.Rows(0))
        Klicken(frmH, "frmProjekteListeMnuProjektOeffnen")
        ' The check is true only when the main window is enabled again and the active child is a
        ' project form with data rows. If another child is active, TryCast gives Nothing and If
        ' turns that into 0, so the check is false instead of throwing.
        Assert.True(Warten(Function() frmH.Enabled AndAlso If(TryCast(frmH.ActiveMdiChild, frmProjekteEingabe)?.dgProjektDaten.Rows.Count, 0) > 0))
        Return frmH.ActiveMdiChild
    End Function

    ' Beantwortet den nächsten Dateidialog wie der Benutzer: Unter Mono ist er ein "DialogForm"; Name ins
    ' Namensfeld, dann die Schaltfläche Öffnen/Speichern (AcceptButton)
    Private Shared Sub DateiDialogBeantworten(ByVal strDatei As String)
        ' A modal dialog blocks the code that opened it, but a WinForms timer still ticks inside
        ' its message loop. Polling every 100 ms finds the dialog once it is visible.
        Dim timDialog As New Timer With {.Interval = 100}
        AddHandler timDialog.Tick, Sub()
                                       Dim frmDialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible)
                                       If frmDialog Is Nothing Then Exit Sub
                                       ' Stopped before the click, so one call answers one dialog
                                       ' and not a later one.
                                       timDialog.Dispose()
                                       ' The editable combo box (style DropDown) is the file name
                                       ' field. First throws if the dialog has none.
                                       frmDialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strDatei
                                       CType(frmDialog.AcceptButton, Button).PerformClick()
                                   End Sub
        timDialog.Start()
    End Sub

    ' Klickt das Druckwerkzeug; die offene Vorschau (das Hauptfenster ist gesperrt), ihr Bericht wird geprüft
    Private Sub Vorschau(ByVal strKey As String, ByVal aktPruefung As Action(Of frmPrint, C1Report))
        Klicken(frmH, strKey)
        ' Single fails unless exactly one preview is open. The preview leaves the main window
        ' disabled, so the test keeps running while it is shown.
        Dim frmP As frmPrint = Application.OpenForms.OfType(Of frmPrint).Single()
        Assert.False(frmH.Enabled)
        aktPruefung(frmP, frmP.aktC1Report)
        ' Closing the preview has to enable the main window again. The next assertion checks this.
        frmP.butBeenden.PerformClick()
        Assert.True(frmH.Enabled)
    End Sub

    Private Shared Function Spalte(ByVal c1r As C1Report, ByVal strSpalte As String) As String()
        ' Reads the values in the order of the report's DataView, so a grid filter shows up as
        ' fewer entries.
        Return CType(c1r.DataSource.Recordset, DataView).Cast(Of DataRowView).Select(Function(r) r(strSpalte).ToString()).ToArray()
    End Function

    Private Shared Function Kopf(ByVal c1r As C1Report) As String()
        ' Only the header fields whose names start with "tb", in the order of the section's field
        ' collection.
        Return c1r.Sections("Seitenkopfbereich").Fields.Where(Function(f) f.Name.StartsWith("tb")).Select(Function(f) f.Text).ToArray()
    End Function

    <Fact>
    Public Sub EinzelblattUndTabelleZeigenDieGefiltertenPositionen()
        Dim frmPE As frmProjekteEingabe = Starten()
        ' Excel Export nur mit Premium-Lizenz
        Assert.True(Warten(Function() Not Werkzeug(frmH, "frmProjektEingabeMnuProjektExcelExport").Enabled))
        ' Find also searches nested controls, which reaches the filter box inside the grid.
        frmPE.dgProjektDaten.Controls.Find("txtFilterPruefgut", True)(0).Text = "Boden"
        Vorschau("frmProjektEingabeMnuProjektDrucken", Sub(frmP, c1r)
                                                           Assert.True(frmP.butDrucken.Enabled)
                                                           Assert.False(frmP.butSpeichern.Enabled)
                                                           Assert.Equal("T1 Brücke Au", c1r.Fields("lblProjektkennung").Text)
                                                           Assert.Equal("Prüfbuch Prüfbuch 2022", c1r.Fields("lblPrüfbuch").Text)
                                                           Assert.Equal({"Boden"}, Spalte(c1r, "Pruefgut"))
                                                           ' The number parts are joined with spaces, and the
                                                           ' suffix is added as a fourth part.
                                                           Assert.Equal({"01 01 02 A"}, Spalte(c1r, "Gesamtnummer"))
                                                           Assert.Equal({"LG / ULG / Pos"}, Spalte(c1r, "Gesamtbezeichnung"))
                                                       End Sub)
        frmPE.dgProjektDaten.Controls.Find("txtFilterPruefgut", True)(0).Text = ""
        Vorschau("frmProjektEingabeMnuProjektDruckenA3", Sub(frmP, c1r)
                                                             Assert.Equal("T1 Brücke Au", c1r.Fields("lblProjektkennung").Text)
                                                             ' Spaces are removed before comparing, so only the
                                                             ' digits and the suffix are checked.
                                                             Assert.Equal({"010101", "010102A"}, Spalte(c1r, "Gesamtnummer").Select(Function(s) s.Replace(" ", "")))
                                                             ' With the stored default config, these are the
                                                             ' first seven column headers.
                                                             Assert.Equal({"HG/OG/LG/ULG/Pos", "Bezeichnung", "EH", "LVM", "Prüfgut", "Prüfart", "Kurzbeschreibung"}, Kopf(c1r).Take(7))
                                                             Assert.Contains(c1r.Sections("Detailbereich").Fields, Function(f) f.Name = "fldPruefgut" AndAlso f.Calculated AndAlso f.Text = "Pruefgut")
                                                             ' A3 quer: die Spalten nutzen die ganze Breite
                                                             Assert.Equal(Printing.PaperKind.A3, c1r.Layout.PaperSize)
                                                             Assert.True(c1r.Sections("Detailbereich").Fields.Max(Function(f) f.Left + f.Width) > 20000)
                                                         End Sub)
        ' Lässt der Filter nichts durch, erscheint keine Vorschau
        frmPE.dgProjektDaten.Controls.Find("txtFilterPruefgut", True)(0).Text = "Fels"
        ' "Fels" matches no row, so clicking Drucken opens no preview and does not disable the
        ' main window.
        Klicken(frmH, "frmProjektEingabeMnuProjektDrucken")
        Assert.Empty(Application.OpenForms.OfType(Of frmPrint))
        Assert.True(frmH.Enabled)
        Assert.Empty(lstMeldungen)
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub TabellenKonfigurationGiltNachDemSpeichernAuchBeimNaechstenStart()
        Starten()
        Konfigurieren(Sub(f)
                          ' Clears all marks first, then ticks only two rows. The expected header
                          ' still begins with the number column.
                          f.chkMarkieren.Checked = False
                          For Each dgvZeile As DataGridViewRow In CType(f.dgPrintTabelleConfig, DataGridView).Rows
                              ' Rows are matched by their display text, umlaut included, not by
                              ' the key.
                              If {"Prüfgut", "Kurzbeschreibung"}.Contains(dgvZeile.Cells("strBezeichnung").FormattedValue) Then dgvZeile.Cells("bolAnzeigen").Value = True
                          Next
                          f.butWeiter.PerformClick()
                      End Sub)
        Dim arrKopf() As String = {"HG/OG/LG/ULG/Pos", "Prüfgut", "Kurzbeschreibung"}
        Vorschau("frmProjektEingabeMnuProjektDruckenA3", Sub(frmP, c1r) Assert.Equal(arrKopf, Kopf(c1r)))
        ' Speichern scheitert: Meldung, der Dialog bleibt offen
        Dim strDatei As String = Path.Combine(strSYSDBPfad, "RENBEDORPruef7.fgd")
        ' The print config is kept in staLizenzenNews (see DatenTests). The trigger aborts every
        ' UPDATE there, so saving fails.
        SqlAusfuehren(strDatei, "CREATE TRIGGER tgSperre BEFORE UPDATE ON staLizenzenNews BEGIN SELECT RAISE(ABORT, 'gesperrt'); END")
        Dim bolOffen As Boolean = False
        Konfigurieren(Sub(f)
                          f.chkMarkieren.Checked = True
                          f.butWeiter.PerformClick()
                          ' Read before Abbruch, because Abbruch closes the dialog.
                          bolOffen = Not f.IsDisposed AndAlso f.Visible
                          f.butTab1Abbruch.PerformClick()
                      End Sub)
        Assert.True(bolOffen)
        Assert.Single(lstMeldungen)
        ' The trigger is dropped so later saves work. Clearing the messages lets the final check
        ' see only messages that come after this point.
        SqlAusfuehren(strDatei, "DROP TRIGGER tgSperre")
        MeldungenLeeren()
        ' Abgebrochen: die gespeicherte Auswahl bleibt
        Konfigurieren(Sub(f)
                          f.chkMarkieren.Checked = True
                          f.butTab1Abbruch.PerformClick()
                      End Sub)
        Vorschau("frmProjektEingabeMnuProjektDruckenA3", Sub(frmP, c1r) Assert.Equal(arrKopf, Kopf(c1r)))

        HauptfensterSchliessen(frmH)
        ' A new main window, and ProjektOeffnen runs MakeStart again, so the config has to come
        ' back from the file, not from memory.
        frmH = HauptfensterStarten()
        ProjektOeffnen()
        Vorschau("frmProjektEingabeMnuProjektDruckenA3", Sub(frmP, c1r) Assert.Equal(arrKopf, Kopf(c1r)))
        Assert.Empty(lstMeldungen)
        HauptfensterSchliessen(frmH)
    End Sub

    ' Der Dialog liest bei Activated, das ohne Fenstermanager nicht kommt
    Private Sub Konfigurieren(ByVal aktAktion As Action(Of frmPrintKonfiguration))
        DialogBeantworten(Of frmPrintKonfiguration)(Sub(f)
                                                        ' Form.OnActivated is protected, so reflection calls
                                                        ' it to raise Activated, where the dialog loads its
                                                        ' data.
                                                        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
                                                        aktAktion(f)
                                                    End Sub)
        ' The handler must already be registered, because the click shows the dialog and blocks
        ' until it is closed.
        Klicken(frmH, "frmProjektEingabeMnuProjektDruckenConfig")
    End Sub

    <Fact>
    Public Sub PruefbuchAnsichtZeigtIhreGefiltertenZeilen()
        Starten()
        ' Opened directly as an MDI child for the saved book, without a project.
        Dim frmE As New frmPruefbuchEingabe With {.aktSTRIDPruefbuch = strIDPruefbuch, .aktINTArt = 2, .MdiParent = frmH, .WindowState = FormWindowState.Maximized}
        frmE.Show()
        Assert.True(Warten(Function() frmE.dgPruefbuchDaten.Rows.Count = 2))
        ' "Verdicht" matches only Verdichtung, which leaves the Boden row.
        frmE.dgPruefbuchDaten.Controls("txtFilterKurzbeschreibung").Text = "Verdicht"
        Vorschau("frmPruefbuchEingabeMnuPruefbuchDrucken", Sub(frmP, c1r)
                                                               ' Unlike the project preview, printing is disabled
                                                               ' here and there is no project label.
                                                               Assert.False(frmP.butDrucken.Enabled)
                                                               Assert.Equal("", c1r.Fields("lblProjektkennung").Text)
                                                               Assert.Equal("Prüfbuch Prüfbuch 2022", c1r.Fields("lblPrüfbuch").Text)
                                                               Assert.Equal({"Boden"}, Spalte(c1r, "Pruefgut"))
                                                               ' The expected number has no trailing "A", although
                                                               ' the saved row has one.
                                                               Assert.Equal({"01 01 02"}, Spalte(c1r, "Gesamtnummer"))
                                                           End Sub)
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub ExcelExportSchreibtDieGezeigtenZeilenUndSpalten()
        ' intSYSAppIDINTApplication is a shared global. Finally sets it back to 0, so Premium does
        ' not carry over into other tests.
        Try
            Dim frmPE As frmProjekteEingabe = Starten(13)
            frmPE.dgProjektDaten.Controls.Find("txtFilterPruefgut", True)(0).Text = "Boden"
            Dim strDatei As String = Path.Combine(strSYSDBPfad, "Export.xls")
            ' Armed before the click, because the save dialog blocks the export until it is
            ' answered.
            DateiDialogBeantworten(strDatei)
            Klicken(frmH, "frmProjektEingabeMnuProjektExcelExport")
            Using fs As FileStream = File.OpenRead(strDatei)
                Dim xlBlatt = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
                ' LastRowNum counts from zero, so 1 means the header plus the one filtered row.
                Assert.Equal(1, xlBlatt.LastRowNum)
                Dim arrZeilen = {0, 1}.Select(Function(i) xlBlatt.GetRow(i).Cells.Select(Function(c) c.ToString()).ToArray()).ToArray()
                ' The single blank header belongs to the suffix column ("A" in the data row).
                Assert.Equal({"LG", "ULG", "Pos.", " ", "Bezeichnung", "EH", "LVM", "Prüfgut", "Prüfart", "Kurzbeschreibung"}, arrZeilen(0).Take(10))
                Assert.Equal({"01", "01", "02", "A", "Aushub Kl. 3", "m3", "40", "Boden", "Sichtprüfung", "Verdichtung"}, arrZeilen(1).Take(10))
                ' The sheet has exactly as many columns as the grid shows; hidden grid columns are
                ' not exported.
                Assert.Equal(arrZeilen(0).Length, frmPE.dgProjektDaten.DisplayLayout.Bands(0).Columns.Where(Function(c) Not c.Hidden).Count())
            End Using
            Assert.Empty(lstMeldungen)
            HauptfensterSchliessen(frmH)
        Finally
            intSYSAppIDINTApplication = 0
        End Try
    End Sub

End Class
