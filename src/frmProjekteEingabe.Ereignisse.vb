' Loads one project's header and its position rows into this entry window, lets the user edit
' them, and saves, prints or exports them. Loading runs once, from the first tick of timStart, on
' read connections that are closed again when it ends. Saving starts at the toolbar:
' Datenschreiben writes the header, then DatenschreibenProjektDaten replays each position row's
' Status on a write connection that is open only for that call. The enabled state of the Save tool
' acts as the unsaved-changes flag, which FormClosing reads. bolAufbau keeps change events from
' setting that flag while the form is being built.
Imports System.Data.OleDb

Partial Public Class frmProjekteEingabe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set after every save attempt whose header write succeeded; on a close with no pending
    ''' changes it makes the project list refresh and show this project.
    ''' </summary>
    Private bolAktGeaendert As Boolean = False
    ''' <summary>
    ''' True while loading; ProjektGeaendert and cmSIDPruefbuchZ_ValueChanged ignore events until
    ''' timStart_Tick clears it.
    ''' </summary>
    Private bolAufbau As Boolean = True
    ''' <summary>
    ''' Lets the loading block in timStart_Tick run on the first tick only.
    ''' </summary>
    Private bolFirstStart As Boolean = True
    Private strXMLONLVDatenBase64 As String = ""
    Private strXMLONLVSchemaBase64 As String = ""
    Private bolHasHG As Boolean = False
    Private bolHasOG As Boolean = False

#Region "Windows Form Designer generated code "

#Region "Local Windows Form Declarations"

    ''' <summary>
    ''' Writes one control's value into drAkt, using the column named by the control's name minus
    ''' its three-letter prefix. The prefix picks the conversion, e.g. txdLVMenge with text "12"
    ''' stores 12.0 in LVMenge. Controls with the prefixes txr, dtp or dtt are matched but write
    ''' nothing, and unknown prefixes are skipped.
    ''' </summary>
    Private Sub DatenschreibenControl(ByRef aktSteuerelement As Control, ByRef drAkt As DataRow)
        Dim aktSteuerelementName As String
        Dim aktSteuerelementTyp As String
        Dim aktSpaltenname As String

        aktSteuerelementName = aktSteuerelement.Name.ToString
        ' Substring(0, 3) would throw on a shorter name, so such controls are skipped.
        If aktSteuerelementName.Length < 3 Then
            Exit Sub
        End If
        aktSteuerelementTyp = aktSteuerelementName.Substring(0, 3)

        Select Case aktSteuerelementTyp
            Case "txt"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                ' Empty text is stored as an empty string, not as DBNull.
                If aktSteuerelement.Text = "" Then
                    drAkt.Item(aktSpaltenname) = ""
                Else
                    drAkt.Item(aktSpaltenname) = aktSteuerelement.Text()
                End If
            Case "txr"
            Case "txd"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                If aktSteuerelement.Text = "" Then
                    drAkt.Item(aktSpaltenname) = 0
                Else
                    ' CDbl parses with the current culture; text that is not numeric throws, and
                    ' the exception goes back to the caller.
                    drAkt.Item(aktSpaltenname) = CDbl(aktSteuerelement.Text())
                End If
            Case "txi"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                If aktSteuerelement.Text = "" Then
                    drAkt.Item(aktSpaltenname) = 0
                Else
                    ' CShort throws OverflowException above 32767 or below -32768, so a txi field
                    ' only takes values in the Short range.
                    drAkt.Item(aktSpaltenname) = CShort(aktSteuerelement.Text())
                End If
            Case "dtp"
            Case "dtt"
            Case "chk"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                ' The conversion throws if a control with the chk prefix is not a CheckBox.
                Dim chkAktSteuerelement As CheckBox = aktSteuerelement
                If chkAktSteuerelement.Checked = True Then
                    drAkt.Item(aktSpaltenname) = True
                Else
                    drAkt.Item(aktSpaltenname) = False
                End If
            Case "opt"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                ' Only the button whose name ends in "1" writes, and the column is its name
                ' without that digit. For example, optArt1 checked stores 1 in Art and unchecked
                ' stores 2. At least one character must follow the prefix, or Substring(-1, 1)
                ' throws.
                If aktSpaltenname.Substring(aktSpaltenname.Length - 1, 1) = "1" Then
                    aktSpaltenname = aktSpaltenname.Substring(0, aktSpaltenname.Length - 1)
                    Dim optAktSteuerelement As RadioButton = aktSteuerelement
                    If optAktSteuerelement.Checked = True Then
                        drAkt.Item(aktSpaltenname) = 1
                    Else
                        drAkt.Item(aktSpaltenname) = 2
                    End If
                End If
            Case "cmb"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                Dim cmbAktSteuerelement As Infragistics.Win.UltraWinEditors.UltraComboEditor = aktSteuerelement
                ' cmb stores the editor's Value (the item's data value), while cmt stores the
                ' visible text; both treat empty text as "nothing chosen".
                If cmbAktSteuerelement.Text <> "" Then
                    drAkt.Item(aktSpaltenname) = cmbAktSteuerelement.Value
                Else
                    drAkt.Item(aktSpaltenname) = DBNull.Value
                End If
            Case "cmt"
                aktSpaltenname = aktSteuerelementName.Substring(3, aktSteuerelementName.Length - 3)
                Dim cmbAktSteuerelement As Infragistics.Win.UltraWinEditors.UltraComboEditor = aktSteuerelement
                If cmbAktSteuerelement.Text <> "" Then
                    drAkt.Item(aktSpaltenname) = cmbAktSteuerelement.Text()
                Else
                    drAkt.Item(aktSpaltenname) = ""
                End If
            ' Recursing here reaches fields inside panels and tabs. A container with any other
            ' prefix is skipped together with all its children.
            Case "pan", "tab"
                For Each subSteuerelement As Control In aktSteuerelement.Controls
                    DatenschreibenControl(subSteuerelement, drAkt)
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Pushes the position rows to the database according to their Status column, and returns True
    ''' only if every row went through. The caller must open myConnUserData first. There is no
    ''' transaction, so rows written before an exception stay written; the exception is shown and
    ''' False is returned.
    ''' </summary>
    Private Function DatenschreibenProjektDaten() As Boolean
        Dim bolReturn As Boolean = False
        Dim drAkt As DataRow
        Dim strSQL As String
        Dim dsAkt As DataSet
        Dim myCommand As OleDbCommand
        Dim myDBAdapter As OleDbDataAdapter
        Dim myDBBuilder As OleDbCommandBuilder
        Dim new_row As DataRow

        Try
            ' First pass: each deleted position is removed from the database and marked Deleted in
            ' the local table.
            For Each drAkt In dsProjektDaten.Tables("staProjekteDaten").Rows
                Select Case drAkt.Item("Status").ToString
                    Case "Gelöscht"
                        strSQL = "DELETE staProjekteDaten WHERE IDProjektDaten=?;"
                        myCommand = New OleDbCommand(strSQL, myConnUserData)
                        ' OleDb binds "?" placeholders by position; the parameter name is only a
                        ' label.
                        myCommand.Parameters.AddWithValue("IDProjektDaten", drAkt.Item("IDProjektDaten"))
                        myCommand.ExecuteNonQuery()
                        myCommand.Dispose()
                        drAkt.Delete()
                End Select
            Next
            ' AcceptChanges drops the rows marked Deleted from Rows, so the second pass only sees
            ' rows that still exist.
            dsProjektDaten.Tables("staProjekteDaten").AcceptChanges()


            For Each drAkt In dsProjektDaten.Tables("staProjekteDaten").Rows
                Select Case drAkt.Item("Status").ToString
                    Case "Neu"
                        ' The SELECT fills dsAkt only to give the table its columns; the new row
                        ' is then added to that table and inserted.
                        strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Importiert, Validieren, Aenderung, AenderungVon"
                        strSQL = strSQL & " FROM staProjekteDaten"
                        strSQL = strSQL & " WHERE IDProjektDaten = ''"
                        dsAkt = New DataSet
                        myCommand = New OleDbCommand(strSQL, myConnUserData)
                        dsAkt.Tables.Add("staProjekteDaten")
                        myDBAdapter = New OleDbDataAdapter(myCommand)
                        myDBAdapter.Fill(dsAkt, "staProjekteDaten")
                        myDBAdapter.Dispose()
                        myCommand.Dispose()
                        ' HGBezeichnung and OGBezeichnung are in the column list but are not
                        ' assigned below.
                        new_row = dsAkt.Tables("staProjekteDaten").NewRow
                        new_row.BeginEdit()
                        new_row.Item("IDProjektDaten") = drAkt.Item("IDProjektDaten")
                        new_row.Item("IDProjekt") = drAkt.Item("IDProjekt")
                        new_row.Item("HG") = drAkt.Item("HG")
                        new_row.Item("OG") = drAkt.Item("OG")
                        new_row.Item("LG") = drAkt.Item("LG")
                        new_row.Item("ULG") = drAkt.Item("ULG")
                        new_row.Item("Pos") = drAkt.Item("Pos")
                        new_row.Item("FPos") = drAkt.Item("FPos")
                        new_row.Item("LGULFPos") = drAkt.Item("LGULFPos")
                        new_row.Item("Bezeichnung") = drAkt.Item("Bezeichnung")
                        new_row.Item("Herkunftskennzeichen") = drAkt.Item("Herkunftskennzeichen")
                        new_row.Item("Einheit") = drAkt.Item("Einheit")
                        new_row.Item("Normalposition") = drAkt.Item("Normalposition")
                        new_row.Item("Leistungsteil") = drAkt.Item("Leistungsteil")
                        new_row.Item("LVMenge") = drAkt.Item("LVMenge")
                        new_row.Item("Zeile") = drAkt.Item("Zeile")
                        new_row.Item("Pruefgut") = drAkt.Item("Pruefgut")
                        new_row.Item("Pruefart") = drAkt.Item("Pruefart")
                        new_row.Item("Kurzbeschreibung") = drAkt.Item("Kurzbeschreibung")
                        new_row.Item("Beschreibung") = drAkt.Item("Beschreibung")
                        new_row.Item("Haeufigkeit") = drAkt.Item("Haeufigkeit")
                        new_row.Item("Veranlassung") = drAkt.Item("Veranlassung")
                        new_row.Item("Durchführung") = drAkt.Item("Durchführung")
                        new_row.Item("Kostentragung") = drAkt.Item("Kostentragung")
                        new_row.Item("Grundlagen") = drAkt.Item("Grundlagen")
                        new_row.Item("Hilfsmittel") = drAkt.Item("Hilfsmittel")
                        new_row.Item("Dokumentation") = drAkt.Item("Dokumentation")
                        new_row.Item("Bemerkung") = drAkt.Item("Bemerkung")
                        new_row.Item("Importiert") = drAkt.Item("Importiert")
                        new_row.Item("Validieren") = drAkt.Item("Validieren")
                        new_row.Item("Aenderung") = drAkt.Item("Aenderung")
                        new_row.Item("AenderungVon") = drAkt.Item("AenderungVon")
                        new_row.EndEdit()
                        dsAkt.Tables("staProjekteDaten").Rows.Add(new_row)
                        ' A second adapter with the same SELECT text lets OleDbCommandBuilder
                        ' build the INSERT and UPDATE statements from it.
                        myDBAdapter = New OleDbDataAdapter(strSQL, myConnUserData)
                        myDBBuilder = New OleDbCommandBuilder(myDBAdapter)
                        myDBAdapter.InsertCommand = myDBBuilder.GetInsertCommand()
                        ' GetUpdateCommand needs key column information for the selected table; if
                        ' the database returns none, it throws and the save returns False.
                        myDBAdapter.UpdateCommand = myDBBuilder.GetUpdateCommand()
                        ' The row is in the Added state, so Update sends exactly one INSERT.
                        myDBAdapter.Update(dsAkt, "staProjekteDaten")
                        dsAkt.Tables("staProjekteDaten").AcceptChanges()
                        myDBBuilder.Dispose()
                        myDBAdapter.Dispose()
                        dsAkt.Dispose()
                    Case "Bearbeitet"
                        ' An edited position: its stored row is loaded by id, every field except
                        ' the id is overwritten, and Update sends an UPDATE for it.
                        strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Importiert, Validieren, Aenderung, AenderungVon"
                        strSQL = strSQL & " FROM staProjekteDaten"
                        strSQL = strSQL & " WHERE IDProjektDaten = ?"
                        dsAkt = New DataSet
                        myCommand = New OleDbCommand(strSQL, myConnUserData)
                        myCommand.Parameters.AddWithValue("IDProjektDaten", drAkt.Item("IDProjektDaten"))
                        dsAkt.Tables.Add("staProjekteDaten")
                        myDBAdapter = New OleDbDataAdapter(myCommand)
                        myDBAdapter.Fill(dsAkt, "staProjekteDaten")
                        myDBAdapter.Dispose()
                        myCommand.Dispose()
                        ' If the id no longer exists in the database, Rows(0) throws and the whole
                        ' save ends with False.
                        new_row = dsAkt.Tables("staProjekteDaten").Rows(0)
                        new_row.BeginEdit()
                        new_row.Item("IDProjekt") = drAkt.Item("IDProjekt")
                        new_row.Item("HG") = drAkt.Item("HG")
                        new_row.Item("OG") = drAkt.Item("OG")
                        new_row.Item("LG") = drAkt.Item("LG")
                        new_row.Item("ULG") = drAkt.Item("ULG")
                        new_row.Item("Pos") = drAkt.Item("Pos")
                        new_row.Item("FPos") = drAkt.Item("FPos")
                        new_row.Item("LGULFPos") = drAkt.Item("LGULFPos")
                        new_row.Item("Bezeichnung") = drAkt.Item("Bezeichnung")
                        new_row.Item("Herkunftskennzeichen") = drAkt.Item("Herkunftskennzeichen")
                        new_row.Item("Einheit") = drAkt.Item("Einheit")
                        new_row.Item("Normalposition") = drAkt.Item("Normalposition")
                        new_row.Item("Leistungsteil") = drAkt.Item("Leistungsteil")
                        new_row.Item("LVMenge") = drAkt.Item("LVMenge")
                        new_row.Item("Zeile") = drAkt.Item("Zeile")
                        new_row.Item("Pruefgut") = drAkt.Item("Pruefgut")
                        new_row.Item("Pruefart") = drAkt.Item("Pruefart")
                        new_row.Item("Kurzbeschreibung") = drAkt.Item("Kurzbeschreibung")
                        new_row.Item("Beschreibung") = drAkt.Item("Beschreibung")
                        new_row.Item("Haeufigkeit") = drAkt.Item("Haeufigkeit")
                        new_row.Item("Veranlassung") = drAkt.Item("Veranlassung")
                        new_row.Item("Durchführung") = drAkt.Item("Durchführung")
                        new_row.Item("Kostentragung") = drAkt.Item("Kostentragung")
                        new_row.Item("Grundlagen") = drAkt.Item("Grundlagen")
                        new_row.Item("Hilfsmittel") = drAkt.Item("Hilfsmittel")
                        new_row.Item("Dokumentation") = drAkt.Item("Dokumentation")
                        new_row.Item("Bemerkung") = drAkt.Item("Bemerkung")
                        new_row.Item("Importiert") = drAkt.Item("Importiert")
                        new_row.Item("Validieren") = drAkt.Item("Validieren")
                        new_row.Item("Aenderung") = drAkt.Item("Aenderung")
                        new_row.Item("AenderungVon") = drAkt.Item("AenderungVon")
                        new_row.EndEdit()
                        myDBAdapter = New OleDbDataAdapter(strSQL, myConnUserData)
                        ' The SELECT contains "?", so the value must be supplied here; the builder
                        ' runs this SELECT to read the schema.
                        myDBAdapter.SelectCommand.Parameters.AddWithValue("IDProjektDaten", drAkt.Item("IDProjektDaten"))
                        myDBBuilder = New OleDbCommandBuilder(myDBAdapter)
                        myDBAdapter.InsertCommand = myDBBuilder.GetInsertCommand()
                        myDBAdapter.UpdateCommand = myDBBuilder.GetUpdateCommand()
                        myDBAdapter.Update(dsAkt, "staProjekteDaten")
                        dsAkt.Tables("staProjekteDaten").AcceptChanges()
                        myDBBuilder.Dispose()
                        myDBAdapter.Dispose()
                        dsAkt.Dispose()
                    Case "Gelöscht"
                        strSQL = "DELETE staProjekteDaten WHERE IDProjektDaten=?"
                        myCommand = New OleDbCommand(strSQL, myConnUserData)
                        myCommand.Parameters.AddWithValue("IDProjektDaten", drAkt.Item("IDProjektDaten"))
                        myCommand.ExecuteNonQuery()
                        myCommand.Dispose()
                End Select
            Next
            ' Reached only when every row in both passes succeeded.
            bolReturn = True
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try
        Return bolReturn

    End Function

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

    ''' <summary>
    ''' Die ID des Projekts; der Öffnende setzt sie vor Show.
    ''' </summary>
    Public Property aktSTRIDProjekt() As String
        Get
            Return strIDProjekt
        End Get
        Set(value As String)
            ' strIDProjekt is also handed to the position editor and used to scroll the project
            ' list to this project on close.
            strIDProjekt = value
        End Set
    End Property

    Private Sub MainUltraToolbarsManager_ToolClick(sender As Object, e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick
        ' Dispatches on the tool key; unknown keys do nothing.
        Select Case e.Tool.Key
            Case "frmProjektEingabeMnuProjektSpeichern"
                ' Kopf, dann die Positionen nach ihrem Status; ONLV-Datei und Schema bleiben wie gelesen
                If Datenschreiben() Then
                    ' If Datenschreiben returns False, the positions are not written and the Save
                    ' tool keeps its state.
                    Dim bolGespeichert As Boolean = False
                    Try
                        ' A write connection is opened just for this save. If Open throws,
                        ' bolGespeichert stays False and Save stays enabled.
                        myConnUserData = New OleDbConnection(strConnectionUserWrite)
                        myConnUserData.Open()
                        bolGespeichert = DatenschreibenProjektDaten()
                        myConnUserData.Close()
                        myConnUserData.Dispose()
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    ' Set even when the positions failed, because the header write already
                    ' succeeded.
                    bolAktGeaendert = True
                    ' Positionen nicht gespeichert: Speichern bleibt frei
                    MainUltraToolbarsManager.Tools("frmProjektEingabeMnuProjektSpeichern").SharedProps.Enabled = Not bolGespeichert
                End If
            Case "frmProjektEingabeMnuProjektDrucken", "frmProjektEingabeMnuProjektDruckenA3"
                Me.Cursor = Cursors.WaitCursor
                aktfrmHaupt.Cursor = Cursors.WaitCursor
                ' The A3 key prints the table layout; the other key prints single sheets.
                makePrint(e.Tool.Key = "frmProjektEingabeMnuProjektDruckenA3")
                Me.Cursor = Cursors.Default
                aktfrmHaupt.Cursor = Cursors.Default
            Case "frmProjektEingabeMnuProjektDruckenConfig"
                Dim frmPK As New frmPrintKonfiguration
                frmPK.StartPosition = FormStartPosition.CenterParent
                frmPK.ShowInTaskbar = False
                frmPK.ShowDialog()
                ' Abgebrochen: die gespeicherte Konfiguration gilt wieder
                If Not frmPK.aktBOLGeaendert Then
                    PrintTabelleConfigDatenlesen()
                    DatenUpdatePrintTabelleConfig()
                End If
                frmPK.Dispose()
            Case "frmProjektEingabeMnuProjektExcelExport"
                makeExcelExport()
            Case "frmProjektEingabeMnuBeenden"
                ' Close raises FormClosing, which can cancel it.
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Druckvorschau der Positionen, die der Filter des Grids durchlässt: Einzelblatt oder Tabelle mit den
    ''' Spalten der Druckkonfiguration. Speichern bleibt aus (Export nur über Excel Export).
    ''' </summary>
    Private Sub makePrint(ByVal bolTabelle As Boolean)
        ' With no rows left by the filter, no preview window is opened.
        If dgProjektDaten.Rows.FilteredInRowCount = 0 Then Exit Sub
        Dim frmP As New frmPrint
        Try
            frmP.aktBOLSpeichernErlaubt = False
            frmP.aktBOLDruckenErlaubt = True
            frmP.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            frmP.ShowInTaskbar = False
            frmP.StartPosition = FormStartPosition.CenterParent
            ' Only the Catch branch below turns the main window back on.
            aktfrmHaupt.Enabled = False
            frmP.Cursor = Cursors.WaitCursor
            frmP.Show(Me)
            ' DoEvents lets the preview window paint before the report is built.
            Application.DoEvents()

            ' Kopie mit den Zeilen, die das Grid zeigt; die angebundene Tabelle bleibt unverändert
            Dim dtabDruckdaten As DataTable = dsProjektDaten.Tables("staProjekteDaten").Clone()
            For Each drv As Infragistics.Win.UltraWinGrid.UltraGridRow In dgProjektDaten.Rows
                ' Each grid row that passes the filter is found in the table by its id, and its
                ' first match is imported. The copy keeps the grid's order: if the filter leaves 3
                ' of 10 rows, dtabDruckdaten holds those 3.
                If Not drv.IsFilteredOut Then dtabDruckdaten.ImportRow(dsProjektDaten.Tables("staProjekteDaten").Select("IDProjektDaten='" & drv.Cells("IDProjektDaten").Value.ToString & "'")(0))
            Next
            ' ImportRow keeps each row's RowState, so AcceptChanges marks the copies as Unchanged.
            dtabDruckdaten.AcceptChanges()

            If bolTabelle Then
                ' Die Felder der Druckkonfiguration mit den Breiten der Spalten im Grid; eine Kopie, da modPrint
                ' die Nummernspalte anfügt
                Dim dtBerichtFelder As DataTable = dsPrintTabelleConfig.Tables("tabPrintConfig").Copy()
                dtBerichtFelder.Columns.Add("intBreite", GetType(Integer))
                For Each drF As DataRow In dtBerichtFelder.Rows
                    ' Each strKey must name a column in band 0; otherwise the lookup throws and
                    ' the Catch closes the preview.
                    drF("intBreite") = dgProjektDaten.DisplayLayout.Bands(0).Columns(drF("strKey").ToString).Width
                Next
                Call MakeProjektPruefbuchReportTablle(txtProjektkennung.Text, txsPruefbuch.Text, dtabDruckdaten, dtBerichtFelder, Me, frmP, True)
            Else
                Call MakeProjektPruefbuchReport(txtProjektkennung.Text, txsPruefbuch.Text, dtabDruckdaten, Me, frmP)
            End If
        Catch exp As Exception
            ' The failure is not shown; the preview just closes.
            frmP.Dispose()
            aktfrmHaupt.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Excel Export (nur Premium): die Positionen, die das Grid zeigt, mit den Köpfen der sichtbaren
    ''' Spalten in der Reihenfolge der Anzeige, in eine .xls-Datei, die der Benutzer wählt.
    ''' </summary>
    Private Sub makeExcelExport()
        Using dlgSpeichern As New SaveFileDialog With {.Filter = "Excel-Datei (*.xls)|*.xls", .DefaultExt = "xls"}
            ' Cancelling the dialog writes no file.
            If dlgSpeichern.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

            ' Hidden columns are left out, and the rest follow their on-screen position. For
            ' example, A at position 2, B hidden and C at position 0 give the columns C, A.
            Dim lstSpalten As List(Of Infragistics.Win.UltraWinGrid.UltraGridColumn) = dgProjektDaten.DisplayLayout.Bands(0).Columns.Where(Function(c) Not c.Hidden).OrderBy(Function(c) c.Header.VisiblePosition).ToList()
            Dim xlBuch As New C1.C1Excel.C1XLBook
            Dim xlBlatt As C1.C1Excel.XLSheet = xlBuch.Sheets(0)
            ' Row 0 holds the headers, so data rows start at 1 and intZeile is advanced before
            ' each one is written.
            Dim intZeile As Integer = 0
            For intSpalte As Integer = 0 To lstSpalten.Count - 1
                xlBlatt(0, intSpalte).Value = lstSpalten(intSpalte).Header.Caption
            Next
            For Each drv As Infragistics.Win.UltraWinGrid.UltraGridRow In dgProjektDaten.Rows
                If Not drv.IsFilteredOut Then
                    intZeile = intZeile + 1
                    For intSpalte As Integer = 0 To lstSpalten.Count - 1
                        ' Raw cell values are written, not the grid's display text.
                        xlBlatt(intZeile, intSpalte).Value = drv.Cells(lstSpalten(intSpalte).Key).Value
                    Next
                End If
            Next
            Try
                ' Only the file write is guarded; errors while filling the sheet are not caught
                ' here.
                xlBuch.Save(dlgSpeichern.FileName)
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Nach dem Laden gilt jede Änderung als ungespeichert: "Speichern" wird frei, FormClosing fragt dann nach.
    ''' </summary>
    Private Sub ProjektGeaendert(sender As Object, e As EventArgs) Handles txtBeschreibung.ValueChanged, txtProjektkennung.TextChanged
        ' This only ever enables Save; a successful save or a fresh load turns it off again.
        If Not bolAufbau Then MainUltraToolbarsManager.Tools("frmProjektEingabeMnuProjektSpeichern").SharedProps.Enabled = True
    End Sub

    Private Sub cmSIDPruefbuchZ_ItemNotInList(sender As Object, e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles cmSIDPruefbuchZ.ItemNotInList
        ' Ein leerer Text (kein Zusatz-Prüfbuch) darf das Feld verlassen
        If e.InvalidText = "" Then e.RetainFocus = False
    End Sub

    Private Sub cmSIDPruefbuchZ_ValueChanged(sender As Object, e As EventArgs) Handles cmSIDPruefbuchZ.ValueChanged
        ' Skipped while loading, because timStart_Tick reads and fills the data itself.
        If bolAufbau Then Exit Sub
        ' Order: read the additional data, rebuild the grid, clear the selection, reapply the
        ' print columns, then mark the project as changed.
        DatenlesenProjektZDaten()
        ListfillProjektDaten()
        MakeProjektDatenSelectionClear()
        DatenUpdatePrintTabelleConfig()
        ProjektGeaendert(sender, e)
    End Sub

    ''' <summary>
    ''' Selects the parent tab of the attached ribbon tab "ProjektEingabe" so this window's group is
    ''' shown. Any error, such as a missing tab key, is ignored.
    ''' </summary>
    Public Sub PushRibbonGroup()
        Try
            Dim aktTabPro As Infragistics.Win.UltraWinToolbars.RibbonTab
            Dim aktTab As Infragistics.Win.UltraWinToolbars.RibbonTab
            Dim parentTab As Infragistics.Win.UltraWinToolbars.RibbonTab

            aktTabPro = MainUltraToolbarsManager.Ribbon.Tabs("ProjektEingabe")
            parentTab = aktTabPro.AttachedParentTab
            If Not IsNothing(parentTab) Then
                aktTab = parentTab
                aktTab.Ribbon.SelectedTab = aktTab
            End If
        Catch exc As Exception
        End Try
    End Sub

    Private Sub frmProjekteEingabe_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The first activation after loading clears the grid selection and focuses the project
        ' code. Later activations only bring the ribbon tab forward.
        If bolFirstTime = True Then
            MakeProjektDatenSelectionClear()
            txtProjektkennung.Focus()
            bolFirstTime = False
        Else
            PushRibbonGroup()
        End If
    End Sub

    Private Sub frmProjekteEingabe_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' An enabled save tool is what marks unsaved changes. Answering Yes cancels the close so
        ' the user can still save. Answering No closes without saving.
        ' Application.Exit asks again after the main window has already closed this window; under Mono a
        ' second question would swallow the end of the program.
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub
        ' The question is asked only while Save is enabled; answering No lets the close go ahead.
        If MainUltraToolbarsManager.Tools("frmProjektEingabeMnuProjektSpeichern").SharedProps.Enabled = True Then
            If MsgBox("Sie haben Änderungen an dem Datensatz vorgenommen, wollen Sie diese speichern?", vbQuestion + vbYesNo) = vbYes Then
                e.Cancel = True
            End If
        Else
            ' No pending changes, but a save happened: each open project list reloads, scrolls to
            ' this project and comes to the front.
            If bolAktGeaendert = True Then
                For Each aktform As Form In Application.OpenForms
                    If aktform.Name = "frmProjekteListe" Then
                        Dim frmPL As frmProjekteListe = aktform
                        MakeStart()
                        frmPL.ListFill()
                        frmPL.BringActiveRowIntoView(strIDProjekt)
                        frmPL.BringToFront()
                        frmPL.Select()
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub frmProjekteEingabe_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Reading is done on the timer's first tick instead of here, so the Load event returns
        ' first.
        timStart.Enabled = True
        timStart.Start()

    End Sub

    Private Sub timStart_Tick(sender As Object, e As EventArgs) Handles timStart.Tick
        ' Stopping the timer and clearing the flag first keeps the load from running again if
        ' another tick is already queued.
        If bolFirstStart = True Then
            bolFirstStart = False
            timStart.Stop()
            timStart.Enabled = False
            bolFirstTime = True
            bolAufbau = True
            ' New DataSets replace any earlier ones; the rest of the class reads and fills these.
            dsProjekt = New DataSet
            dsProjektDaten = New DataSet
            dsProjektZDaten = New DataSet
            dsProjektExport = New DataSet
            Me.SuspendLayout()
            Try
                ' The main window stays disabled during loading, and every exit path below turns
                ' it back on.
                aktfrmHaupt.Enabled = False
                Try
                    myConnUserData = New OleDbConnection(strConnectionUserRead)
                    myConnUserData.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    aktfrmHaupt.Enabled = True
                    ' Close is requested from inside the tick; Return skips the remaining setup.
                    Me.Close()
                    Return
                End Try
                Try
                    myConnData = New OleDbConnection(strConnectionRead)
                    myConnData.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    myConnUserData.Dispose()
                    aktfrmHaupt.Enabled = True
                    Me.Close()
                    Return
                End Try
                ' The header is read first, then the positions, and only then is the grid filled.
                ' Both connections must be open while these run.
                Call Datenlesen()
                DatenlesenProjektDaten()
                ListfillProjektDaten()
                Call MakeProjektDatenSelectionClear()
                myConnData.Close()
                myConnData.Dispose()
                myConnUserData.Close()
                myConnUserData.Dispose()
                ' After a load the data counts as saved, so Save starts disabled.
                MainUltraToolbarsManager.Tools("frmProjektEingabeMnuProjektSpeichern").SharedProps.Enabled = False
                ' For any application id other than 13, Excel export stays disabled.
                If intSYSAppIDINTApplication <> 13 Then
                    MainUltraToolbarsManager.Tools("frmProjektEingabeMnuProjektExcelExport").SharedProps.Enabled = False
                End If
            Catch exc As Exception
                MsgBox(exc.Message)
                ' By this point both connections have been created, so disposing them here needs
                ' no null checks.
                myConnData.Dispose()
                myConnUserData.Dispose()
            End Try
            Me.Enabled = True
            Me.Refresh()
            Me.ResumeLayout()
            ' bolAufbau is cleared only after the layout resumes, so only edits from now on count
            ' as changes.
            bolAufbau = False
            aktfrmHaupt.Enabled = True
            Me.BringToFront()
            PushRibbonGroup()
            DatenUpdatePrintTabelleConfig()
        End If
    End Sub

    Private Sub frmProjekteEingabe_Closed(sender As Object, e As EventArgs) Handles Me.Closed

    End Sub

    Private Sub dgProjektDaten_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgProjektDaten.DoubleClickRow
        ' A double-click opens that position in edit mode.
        openProjektDaten(e.Row.Cells("IDProjektDaten").Text)
    End Sub

    Private Sub dgProjektDaten_AfterRowFilterChanged(sender As Object, e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles dgProjektDaten.AfterRowFilterChanged
        ' A filter change clears the selection and updates the row count shown.
        Call MakeProjektDatenSelectionClear()
        lblDatensaetze.Text = "Datensätze: " & dgProjektDaten.Rows.FilteredInRowCount
    End Sub

    Private Sub butNeuProjektDaten_Click(sender As Object, e As EventArgs)
        openProjektDaten()
    End Sub

    Private Sub butEditProjektDaten_Click(sender As Object, e As EventArgs) Handles butEditProjektDaten.Click
        ' Exactly one row must be selected; no selection or several rows only show a message.
        If dgProjektDaten.Selected.Rows.Count <> 1 Then
            MsgBox("Bitte wählen Sie einen Datensatz aus!", vbInformation)
        Else
            openProjektDaten(dgProjektDaten.Selected.Rows(0).Cells("IDProjektDaten").Text)
        End If
    End Sub

    ''' <summary>
    ''' Opens the position editor as a modal dialog with mode 2, for the given id, passing in the
    ''' project id and dsProjektDaten. An empty id opens nothing.
    ''' </summary>
    Private Sub openProjektDaten(Optional strID As String = "")
        If strID <> "" Then
            Dim frmEntryProjektDaten As New frmProjekteDatenEingabe
            frmEntryProjektDaten.aktSTRIDProjekt = strIDProjekt
            frmEntryProjektDaten.aktDSProjektDaten = dsProjektDaten
            If strID <> "" Then
                frmEntryProjektDaten.aktINTArt = 2
                frmEntryProjektDaten.aktSTRIDProjektDaten = strID
            Else
                frmEntryProjektDaten.aktINTArt = 1
            End If
            frmEntryProjektDaten.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            frmEntryProjektDaten.MaximizeBox = False
            frmEntryProjektDaten.MinimizeBox = False
            frmEntryProjektDaten.ShowInTaskbar = False
            frmEntryProjektDaten.ControlBox = False
            frmEntryProjektDaten.StartPosition = FormStartPosition.CenterParent
            frmEntryProjektDaten.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            frmEntryProjektDaten.Dispose()
        End If
    End Sub

    Private Sub butFilter_CheckedChanged(sender As Object, e As EventArgs) Handles butFilter.CheckedChanged
        ' Turning the filter on adds the filter UI to the grid. Turning it off removes the UI and
        ' clears the filters of every band, so all rows show again.
        If butFilter.Checked = True Then
            dgProjektDaten.DisplayLayout.Override.FilterUIProvider = dgProjektDatenFilterUIProvider
            dgProjektDaten.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
        Else
            dgProjektDaten.DisplayLayout.Override.FilterUIProvider = Nothing
            dgProjektDaten.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False
            Dim b As Infragistics.Win.UltraWinGrid.UltraGridBand
            For Each b In dgProjektDaten.DisplayLayout.Bands
                b.ColumnFilters.ClearAllFilters()
            Next b
        End If
        ' The selection is cleared in both cases, because the rows it pointed to may now be
        ' filtered out.
        Call MakeProjektDatenSelectionClear()
    End Sub

#End Region

#End Region

End Class
