''' <summary>
''' J11, J12, J18: Prüfbuchlisten und -ansichten (Standard und Zusatz) als MDI-Kinder des
''' Hauptfensters, hinter der Lizenzprüfung geöffnet wie frmHaupt.openFormShow.
''' </summary>
Public Class PruefbuchTests

    ''' <summary>
    ''' IDs of the two standard books, set by Hauptfenster so tests can open a book directly without
    ''' the list.
    ''' </summary>
    Private strIDHochbau, strIDTiefbau As String

    ' Hauptfenster auf frischem Ordner (Assistent abgebrochen), zwei Bücher und ein Zusatzbuch, MakeStart
    Private Function Hauptfenster() As frmHaupt
        ' No database files are copied in advance; the test data below is inserted only after the
        ' start, into the files the start created.
        NeuerDatenordner(False)
        Dim frmH As frmHaupt = HauptfensterStarten()
        ' Hochbau has three rows, two of them with "prüfen" in the short description, which the
        ' filter test relies on; Tiefbau has two.
        strIDHochbau = PruefbuchSpeichern("Prüfbuch Hochbau", "urn:hochbau", "", #1/1/2020#,
                                          {"1", "1", "1", "", "Beton", "Festigkeit prüfen"}, {"1", "1", "2", "", "Stahl", "Korrosion prüfen"}, {"2", "1", "1", "", "Holz", "Feuchte messen"})
        strIDTiefbau = PruefbuchSpeichern("Prüfbuch Tiefbau", "urn:tiefbau", "", #1/1/2021#,
                                          {"3", "1", "1", "", "Asphalt", "Dicke messen"}, {"3", "2", "1", "", "Kies", "Körnung prüfen"})
        ZPruefbuchSpeichern("Zusatz Brücken", {"1", "1", "1", "Lager", "Lager prüfen", "jährlich"}, {"1", "1", "2", "Fuge", "Fuge reinigen", ""})
        ' After the direct inserts MakeStart runs; the assertion shows dtPruefbuch then holds
        ' exactly the two standard books, without the Zusatzbuch.
        MakeStart()
        Assert.Equal(2, dtPruefbuch.Rows.Count)
        Return frmH
    End Function

    ' Zusatzbuch in der Benutzerdatei; jede Zeile: LG, ULG, Pos, Prüfgut, Kurzbeschreibung, ZWert
    Private Sub ZPruefbuchSpeichern(ByVal strBezeichnung As String, ParamArray arrZeilen()() As String)
        Dim strID As String = Guid.NewGuid().ToString()
        Dim strDatei As String = Path.Combine(strSYSDBUserPfad, "RENBEDORPruef7User.fgd")
        ' Unlike standard books, which go into the main file, the Zusatzbuch goes into the user
        ' file; every row gets Zeile 1.
        SqlAusfuehren(strDatei, "INSERT INTO staPruefbuchZ (IDPruefbuchZ, Bezeichnung, LBVIVersion, GueltigAb) VALUES (?,?,?,?)", strID, strBezeichnung, "7", #3/1/2022#)
        For Each arrZeile() As String In arrZeilen
            SqlAusfuehren(strDatei, "INSERT INTO staPruefbuchZDaten (IDPruefbuchZDaten, IDPruefbuchZ, LG, ULG, Pos, Zeile, Pruefgut, Kurzbeschreibung, ZWert) VALUES (?,?,?,?,?,?,?,?,?)",
                          Guid.NewGuid().ToString(), strID, arrZeile(0), arrZeile(1), arrZeile(2), 1, arrZeile(3), arrZeile(4), arrZeile(5))
        Next
    End Sub

    ' Wie frmHaupt.openFormShow
    Private Function Zeigen(Of T As Form)(ByVal frmH As frmHaupt, ByVal frm As T) As T
        ' MdiParent is set before Show so the form opens as a child of the main window.
        frm.MdiParent = frmH
        frm.WindowState = FormWindowState.Maximized
        frm.Show()
        Return frm
    End Function

    ' Zeile der Liste wählen, Öffnen im Menü; die geöffnete Ansicht
    Private Function Oeffnen(Of T As Form)(ByVal frmH As frmHaupt, ByVal frmL As frmPruefbuchListe, ByVal intZeile As Integer) As T
        ' The menu command acts on the active row, so selecting it here chooses the book to open.
        frmL.dgPruefbuch.ActiveRow = frmL.dgPruefbuch.Rows(intZeile)
        Klicken(frmH, "frmPruefbuchListeMnuPruefbuchOeffnen")
        ' The view may appear only after later message processing, so poll until an MDI child of
        ' type T exists, then return the first one.
        Assert.True(Warten(Function() frmH.MdiChildren.OfType(Of T).Any()))
        Return frmH.MdiChildren.OfType(Of T).First()
    End Function

    Private Function Spalte(ByVal dg As Infragistics.Win.UltraWinGrid.UltraGrid, ByVal strKey As String) As String()
        ' Returns cell texts only of rows the filter row leaves visible, in grid order, so
        ' assertions see what the user sees.
        Return dg.Rows.Cast(Of Infragistics.Win.UltraWinGrid.UltraGridRow).Where(Function(r) Not r.IsFilteredOut).Select(Function(r) r.Cells(strKey).Text).ToArray()
    End Function

    <Fact>
    Public Sub ListeOeffnetDasGewaehlteBuchMitSeinenZeilen()
        Dim frmH As frmHaupt = Hauptfenster()
        Dim frmL As frmPruefbuchListe = Zeigen(frmH, New frmPruefbuchListe)
        Assert.True(Warten(Function() frmL.dgPruefbuch.Rows.Count = 2))
        Assert.Equal({"Prüfbuch Hochbau", "Prüfbuch Tiefbau"}, Spalte(frmL.dgPruefbuch, "Bezeichnung"))
        Assert.Equal("Datensätze: 2", frmL.lblDatensaetze.Text)
        ' Row 1 is Tiefbau, the second entry in the order asserted above.
        Dim frmE As frmPruefbuchEingabe = Oeffnen(Of frmPruefbuchEingabe)(frmH, frmL, 1)
        Assert.True(Warten(Function() frmE.dgPruefbuchDaten.Rows.Count > 0))
        Assert.Equal("Prüfbuch Tiefbau", frmE.txtBezeichnung.Text)
        ' Only Tiefbau's two rows appear, proving the view loads the chosen book's rows and not
        ' all rows.
        Assert.Equal({"Dicke messen", "Körnung prüfen"}, Spalte(frmE.dgPruefbuchDaten, "Kurzbeschreibung"))
        Assert.Equal(FormWindowState.Maximized, frmE.WindowState)
        Klicken(frmH, "frmPruefbuchEingabeMnuBeenden")
        Assert.True(Warten(Function() frmE.IsDisposed))
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub FilterzeileGrenztZeilenUndAnzahlEinUndOeffnetDetails()
        Dim frmH As frmHaupt = Hauptfenster()
        ' Opens Hochbau's view directly by ID, bypassing the list.
        Dim frmE As frmPruefbuchEingabe = Zeigen(frmH, New frmPruefbuchEingabe With {.aktSTRIDPruefbuch = strIDHochbau, .aktINTArt = 2})
        Assert.True(Warten(Function() frmE.lblDatensaetze.Text = "Datensätze: 3"))
        ' Searches nested controls, since the button need not be a direct child of the form.
        Dim butOeffnen As Button = frmE.Controls.Find("butEditPruefbuchDaten", True)(0)
        ' With no active row, the click must give only the selection message.
        butOeffnen.PerformClick()
        Assert.Equal({"Bitte wählen Sie einen Datensatz aus!"}, lstMeldungen.ToArray())
        ' Filtering on "prüfen" keeps "Festigkeit prüfen" (Beton) and "Korrosion prüfen" (Stahl)
        ' and drops "Feuchte messen" (Holz); the count label follows at once.
        frmE.dgPruefbuchDaten.Controls("txtFilterKurzbeschreibung").Text = "prüfen"
        Assert.Equal("Datensätze: 2", frmE.lblDatensaetze.Text)
        Assert.Equal({"Beton", "Stahl"}, Spalte(frmE.dgPruefbuchDaten, "Pruefgut"))
        Dim strDetail As String = ""
        ' The detail dialog is modal, so the handler is registered before the click; it collects
        ' the fields and then closes the dialog.
        DialogBeantworten(Of frmPruefbuchDatenEingabe)(Sub(f)
                                                           strDetail = f.txtLG.Text & f.txtULG.Text & f.txtPos.Text & " " & f.txtPruefgut.Text & ": " & f.txtBeschreibung.Text
                                                           f.butBeenden.PerformClick()
                                                       End Sub)
        ' Stahl is the second row both with and without the filter.
        frmE.dgPruefbuchDaten.ActiveRow = frmE.dgPruefbuchDaten.Rows(1)
        butOeffnen.PerformClick()
        ' LG "1", ULG "1" and Pos "2" are shown as "01", "01", "02"; the description is
        ' "Beschreibung " plus the short text, as stored by PruefbuchSpeichern.
        Assert.Equal("010102 Stahl: Beschreibung Korrosion prüfen", strDetail)
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub ZusatzlisteOeffnetDasZusatzbuch()
        Dim frmH As frmHaupt = Hauptfenster()
        Dim frmL As frmPruefbuchZListe = Zeigen(frmH, New frmPruefbuchZListe)
        Assert.True(Warten(Function() frmL.dgPruefbuch.Rows.Count = 1))
        Dim frmZ As frmPruefbuchZEingabe = Oeffnen(Of frmPruefbuchZEingabe)(frmH, frmL, 0)
        Assert.True(Warten(Function() frmZ.dgPruefbuchDaten.Rows.Count = 2))
        Assert.Equal("Zusatz Brücken", frmZ.txtBezeichnung.Text)
        ' The second row's empty ZWert is shown as an empty cell.
        Assert.Equal({"jährlich", ""}, Spalte(frmZ.dgPruefbuchDaten, "ZWert"))
        ' "jähr" matches only "jährlich", leaving the first row.
        frmZ.dgPruefbuchDaten.Controls("txtFilterZWert").Text = "jähr"
        Assert.Equal("Datensätze: 1", frmZ.lblDatensaetze.Text)
        Assert.Equal({"Lager prüfen"}, Spalte(frmZ.dgPruefbuchDaten, "Kurzbeschreibung"))
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub AktivierenUndSchliessenWaehltDieRegisterkarteDesFensters()
        Dim frmH As frmHaupt = Hauptfenster()
        ' SelectedTab may be Nothing; then the key is Nothing, the comparison is false and Warten
        ' keeps polling.
        Dim fnTab As Func(Of String) = Function() frmH.MainUltraToolbarsManager.Ribbon.SelectedTab?.Key
        Dim frmL As frmPruefbuchListe = Zeigen(frmH, New frmPruefbuchListe)
        Assert.True(Warten(Function() fnTab() = "PruefbuchListe"))
        Dim frmE As frmPruefbuchEingabe = Zeigen(frmH, New frmPruefbuchEingabe With {.aktSTRIDPruefbuch = strIDTiefbau, .aktINTArt = 2})
        ' Also waits for the rows, so loading has finished before activation is switched.
        Assert.True(Warten(Function() fnTab() = "PruefbuchEingabe" AndAlso frmE.dgPruefbuchDaten.Rows.Count = 2))
        frmL.Activate()
        Assert.True(Warten(Function() fnTab() = "PruefbuchListe"))
        frmE.Activate()
        Assert.True(Warten(Function() fnTab() = "PruefbuchEingabe"))
        ' Closing the active view moves the ribbon back to the tab of the remaining child, the
        ' list.
        frmE.Close()
        Assert.True(Warten(Function() fnTab() = "PruefbuchListe"))
        HauptfensterSchliessen(frmH)
    End Sub

End Class
