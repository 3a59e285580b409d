' Loads a project header and its position rows from OleDb databases into DataSets, adds in-memory
' Zusatz rows from the chosen Zusatz-Prüfbuch, shows the positions in a read-only Infragistics
' grid, and writes the header back. Datenlesen fills the header controls through
' DatenlesenControl; DatenlesenProjektDaten normalises LG, ULG and Pos and then calls
' DatenlesenProjektZDaten; every query goes through TabelleFuellen. ListfillProjektDaten depends
' on the columns that DatenlesenProjektDaten adds, so it must run afterwards.
' DatenUpdatePrintTabelleConfig copies the grid's visible columns into the print configuration
' table. Datenschreiben saves the header row over its own write connection.
Imports C1.C1Excel
Imports C1.Win.C1Report
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports System.Drawing.Printing
Imports Infragistics.Win.Misc
Imports System.Data.OleDb
Imports Infragistics.Win.SupportDialogs.FilterUIProvider
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Shared
Imports System.Xml.Serialization

Partial Public Class frmProjekteEingabe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Binds the position table to the grid and styles it. It expects DatenlesenProjektDaten to
    ''' have run first, because the grid refers to the columns ZWert, bolZWert and Status, and the
    ''' Zusatz check further down needs the staPruefbuchZDaten table.
    ''' </summary>
    Public Sub ListfillProjektDaten()
        '# 20100506 #
        ' ermitteln ob HG oder OG: dann wie Styles anpassen
        Dim datenrowsHG() As DataRow = dsProjektDaten.Tables("staProjekteDaten").Select("HG <> ''")
        If datenrowsHG.Length > 0 Then
            bolHasHG = True
        Else
            bolHasHG = False
        End If
        Dim datenrowsOG() As DataRow = dsProjektDaten.Tables("staProjekteDaten").Select("OG <> ''")
        If datenrowsOG.Length > 0 Then
            bolHasOG = True
        Else
            bolHasOG = False
        End If

        datenrowsHG = Nothing
        datenrowsOG = Nothing

        ' The sort ends with bolZWert, and False sorts before True. Each Zusatz row copies every
        ' other sort key from its source row, so it lands directly after the loaded rows that
        ' share those keys.
        dsProjektDaten.Tables("staProjekteDaten").DefaultView.Sort = "HG, OG, LG, ULG, Pos, FPos, LGULFPos, bolZWert"
        ' AcceptChanges commits all pending edits, including the in-memory column fills and the
        ' Zusatz rows. After binding, RowState shows no change for any row.
        dsProjektDaten.Tables("staProjekteDaten").AcceptChanges()
        ' The grid is bound to the DefaultView, not the table itself, so it follows the sort set
        ' above.
        dgProjektDaten.DataSource = dsProjektDaten.Tables("staProjekteDaten").DefaultView

        '# Header */
        With dgProjektDaten.DisplayLayout.Bands(0)

            ' Users cannot move or swap columns, so they cannot change the header VisiblePosition
            ' values that DatenUpdatePrintTabelleConfig reads.
            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            .Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
            .Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.False
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select

            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None

        End With
        With dgProjektDaten.DisplayLayout.Bands(0).Columns
            ' These key and bookkeeping columns stay in the bound view but are hidden. Hidden
            ' columns fail IsVisibleInLayout, so DatenUpdatePrintTabelleConfig also leaves them
            ' out of the print configuration.
            .Item("IDProjektDaten").Hidden = True
            .Item("IDProjekt").Hidden = True
            .Item("Aenderung").Hidden = True
            .Item("AenderungVon").Hidden = True
            .Item("LGULFPos").Hidden = True
            .Item("Herkunftskennzeichen").Hidden = True
            .Item("Normalposition").Hidden = True
            .Item("Leistungsteil").Hidden = True
            .Item("Zeile").Hidden = True
            ' ZWert starts hidden and is shown again near the end, but only when the
            ' Zusatz-Prüfbuch delivered at least one row.
            .Item("ZWert").Hidden = True

            .Item("bolZWert").Hidden = True
            .Item("Status").Hidden = True
            .Item("Importiert").Hidden = True
            .Item("Validieren").Hidden = True


            ' HG and OG get a visible, centred column only when some row carries a value. Their
            ' Bezeichnung columns are hidden in both branches.
            If bolHasHG = True Then
                .Item("HG").Header.Caption = "HG"
                .Item("HG").Header.Appearance.TextHAlign = HAlign.Center
                .Item("HG").Header.Appearance.TextVAlign = VAlign.Middle
                .Item("HG").CellAppearance.TextHAlign = HAlign.Center
                .Item("HG").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

                .Item("HGBezeichnung").Hidden = True
            Else

                .Item("HG").Hidden = True

                .Item("HGBezeichnung").Hidden = True
            End If

            If bolHasOG = True Then

                .Item("OG").Header.Caption = "OG"
                .Item("OG").Header.Appearance.TextHAlign = HAlign.Center
                .Item("OG").Header.Appearance.TextVAlign = VAlign.Middle
                .Item("OG").CellAppearance.TextHAlign = HAlign.Center
                .Item("OG").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

                .Item("OGBezeichnung").Hidden = True
            Else

                .Item("OG").Hidden = True

                .Item("OGBezeichnung").Hidden = True
            End If

            .Item("LG").Header.Caption = "LG"
            .Item("LG").Header.Appearance.TextHAlign = HAlign.Center
            .Item("LG").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("LG").CellAppearance.TextHAlign = HAlign.Center
            .Item("LG").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("ULG").Header.Caption = "ULG"
            .Item("ULG").Header.Appearance.TextHAlign = HAlign.Center
            .Item("ULG").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("ULG").CellAppearance.TextHAlign = HAlign.Center
            .Item("ULG").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Pos").Header.Caption = "Pos."
            .Item("Pos").Header.Appearance.TextHAlign = HAlign.Center
            .Item("Pos").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Pos").CellAppearance.TextHAlign = HAlign.Center
            .Item("Pos").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("FPos").Header.Caption = " "
            .Item("FPos").Header.Appearance.TextHAlign = HAlign.Center
            .Item("FPos").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("FPos").CellAppearance.TextHAlign = HAlign.Center
            .Item("FPos").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Bezeichnung").Header.Caption = "Bezeichnung"
            .Item("Bezeichnung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Bezeichnung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Bezeichnung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Bezeichnung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            ' Text columns marked CellMultiLine wrap inside the cell. Together with
            ' RowSizing.AutoFree set at the end, each row grows to fit its longest text.
            .Item("Bezeichnung").CellMultiLine = DefaultableBoolean.True

            .Item("Einheit").Header.Caption = "EH"
            .Item("Einheit").Header.Appearance.TextHAlign = HAlign.Center
            .Item("Einheit").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Einheit").CellAppearance.TextHAlign = HAlign.Center
            .Item("Einheit").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("LVMenge").Header.Caption = "LVM"
            .Item("LVMenge").Header.Appearance.TextHAlign = HAlign.Center
            .Item("LVMenge").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("LVMenge").CellAppearance.TextHAlign = HAlign.Center
            .Item("LVMenge").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Pruefgut").Header.Caption = "Prüfgut"
            .Item("Pruefgut").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Pruefgut").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Pruefgut").CellAppearance.TextHAlign = HAlign.Left
            .Item("Pruefgut").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Pruefgut").CellMultiLine = DefaultableBoolean.True

            .Item("Pruefart").Header.Caption = "Prüfart"
            .Item("Pruefart").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Pruefart").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Pruefart").CellAppearance.TextHAlign = HAlign.Left
            .Item("Pruefart").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Pruefart").CellMultiLine = DefaultableBoolean.True

            .Item("Pruefart").CellMultiLine = DefaultableBoolean.True

            .Item("Kurzbeschreibung").Header.Caption = "Kurzbeschreibung"
            .Item("Kurzbeschreibung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Kurzbeschreibung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Kurzbeschreibung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Kurzbeschreibung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Kurzbeschreibung").CellMultiLine = DefaultableBoolean.True

            .Item("Beschreibung").Header.Caption = "Beschreibung"
            .Item("Beschreibung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Beschreibung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Beschreibung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Beschreibung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Beschreibung").CellMultiLine = DefaultableBoolean.True

            .Item("Haeufigkeit").Header.Caption = "Häufigkeit"
            .Item("Haeufigkeit").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Haeufigkeit").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Haeufigkeit").CellAppearance.TextHAlign = HAlign.Left
            .Item("Haeufigkeit").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Veranlassung").Header.Caption = "Veranlassung"
            .Item("Veranlassung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Veranlassung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Veranlassung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Veranlassung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Durchführung").Header.Caption = "Durchführung"
            .Item("Durchführung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Durchführung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Durchführung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Durchführung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Kostentragung").Header.Caption = "Kostentragung"
            .Item("Kostentragung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Kostentragung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Kostentragung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Kostentragung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

            .Item("Grundlagen").Header.Caption = "Grundlagen"
            .Item("Grundlagen").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Grundlagen").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Grundlagen").CellAppearance.TextHAlign = HAlign.Left
            .Item("Grundlagen").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Grundlagen").CellMultiLine = DefaultableBoolean.True

            .Item("Hilfsmittel").Header.Caption = "Hilfsmittel"
            .Item("Hilfsmittel").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Hilfsmittel").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Hilfsmittel").CellAppearance.TextHAlign = HAlign.Left
            .Item("Hilfsmittel").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Hilfsmittel").CellMultiLine = DefaultableBoolean.True

            .Item("Dokumentation").Header.Caption = "Dokumentation"
            .Item("Dokumentation").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Dokumentation").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Dokumentation").CellAppearance.TextHAlign = HAlign.Left
            .Item("Dokumentation").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Dokumentation").CellMultiLine = DefaultableBoolean.True

            .Item("Bemerkung").Header.Caption = "Bemerkung"
            .Item("Bemerkung").Header.Appearance.TextHAlign = HAlign.Left
            .Item("Bemerkung").Header.Appearance.TextVAlign = VAlign.Middle
            .Item("Bemerkung").CellAppearance.TextHAlign = HAlign.Left
            .Item("Bemerkung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            .Item("Bemerkung").CellMultiLine = DefaultableBoolean.True

            ' Tables returns Nothing when staPruefbuchZDaten was never created, so this line
            ' relies on DatenlesenProjektZDaten having run. With at least one Zusatz row, the
            ' hidden ZWert column is shown under the caption Zusatz.
            If dsProjektZDaten.Tables("staPruefbuchZDaten").Rows.Count > 0 Then
                .Item("ZWert").Hidden = False
                .Item("ZWert").Header.Caption = "Zusatz"
                .Item("ZWert").Header.Appearance.TextHAlign = HAlign.Left
                .Item("ZWert").Header.Appearance.TextVAlign = VAlign.Middle
                .Item("ZWert").CellAppearance.TextHAlign = HAlign.Left
                .Item("ZWert").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
                .Item("ZWert").Width = 30
            End If

            ' MakeProjektDatenSelectionClear repeats these widths to restore them after a
            ' selection reset, so change both places together. HG and OG get a width even when
            ' they are hidden.
            .Item("HG").Width = 30
            .Item("OG").Width = 30
            .Item("LG").Width = 30
            .Item("ULG").Width = 30
            .Item("Pos").Width = 30
            .Item("FPos").Width = 30
            .Item("Bezeichnung").Width = 130
            .Item("Einheit").Width = 30
            .Item("LVMenge").Width = 80
            .Item("Pruefgut").Width = 150
            .Item("Pruefart").Width = 100
            .Item("Kurzbeschreibung").Width = 200
            .Item("Beschreibung").Width = 200
            .Item("Haeufigkeit").Width = 180
            .Item("Veranlassung").Width = 30
            .Item("Durchführung").Width = 30
            .Item("Kostentragung").Width = 30
            .Item("Grundlagen").Width = 180
            .Item("Hilfsmittel").Width = 150
            .Item("Dokumentation").Width = 150
            .Item("Bemerkung").Width = 150
            .Item("Aenderung").Width = 70
            .Item("AenderungVon").Width = 200
        End With

        ' AutoFree lets each row size itself to its multi-line content. VisibleRows makes column
        ' auto-sizing measure only the rows currently in view. Row filtering uses the form's
        ' filter UI provider.
        dgProjektDaten.DisplayLayout.Override.RowSizing = RowSizing.AutoFree
        dgProjektDaten.DisplayLayout.Override.ColumnAutoSizeMode = ColumnAutoSizeMode.VisibleRows
        dgProjektDaten.DisplayLayout.Override.FilterUIProvider = dgProjektDatenFilterUIProvider
        dgProjektDaten.DisplayLayout.Override.AllowRowFiltering = DefaultableBoolean.True


    End Sub

    ''' <summary>
    ''' Resets the grid so no row is active or selected, restores the default column widths from
    ''' ListfillProjektDaten, and refreshes the record count label.
    ''' </summary>
    Private Sub MakeProjektDatenSelectionClear()

        dgProjektDaten.Refresh()

        dgProjektDaten.ActiveRow = Nothing
        dgProjektDaten.ActiveCell = Nothing
        dgProjektDaten.Selected.Rows.Clear()
        dgProjektDaten.Selected.Cells.Clear()
        dgProjektDaten.Selected.Columns.Clear()

        '# Header */
        With dgProjektDaten.DisplayLayout.Bands(0).Columns

            .Item("HG").Width = 30
            .Item("OG").Width = 30
            .Item("LG").Width = 30
            .Item("ULG").Width = 30
            .Item("Pos").Width = 30
            .Item("FPos").Width = 30
            .Item("Bezeichnung").Width = 130
            .Item("Einheit").Width = 30
            .Item("LVMenge").Width = 80
            .Item("Pruefgut").Width = 150
            .Item("Pruefart").Width = 100
            .Item("Kurzbeschreibung").Width = 200
            .Item("Beschreibung").Width = 200
            .Item("Haeufigkeit").Width = 180
            .Item("Veranlassung").Width = 30
            .Item("Durchführung").Width = 30
            .Item("Kostentragung").Width = 30
            .Item("Grundlagen").Width = 180
            .Item("Hilfsmittel").Width = 150
            .Item("Dokumentation").Width = 150
            .Item("Bemerkung").Width = 150
            .Item("Aenderung").Width = 70
            .Item("AenderungVon").Width = 200
        End With

        ' FilteredInRowCount counts only the rows that pass the current row filter, Zusatz rows
        ' included. For example, with 40 rows and a filter that keeps 12, the label reads
        ' Datensätze: 12.
        Me.lblDatensaetze.Text = "Datensätze: " & dgProjektDaten.Rows.FilteredInRowCount

        dgProjektDaten.Refresh()

    End Sub

    ''' <summary>
    ''' Runs when the grid's layout is initialised. It sets a single band with no group-by box and
    ''' forbids adding, deleting and editing rows, so the grid is display-only.
    ''' </summary>
    Private Sub dgProjektDaten_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgProjektDaten.InitializeLayout

        e.Layout.GroupByBox.Hidden = True

        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

        ' MaxSelectedRows 0 places no upper limit on the number of selected rows, and a click on
        ' any cell selects its whole row.
        e.Layout.Override.MaxSelectedRows = 0
        e.Layout.Override.CellClickAction = CellClickAction.RowSelect

        ' Every second row gets a pale red background.
        e.Layout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(250, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))

    End Sub

    Private Sub dgProjektDaten_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dgProjektDaten.InitializeRow

    End Sub

    ''' <summary>
    ''' Clears the selection, then scans the grid rows in display order for the first one whose
    ''' IDProjektDaten text equals strID. That row becomes active and selected and is scrolled into
    ''' view. With no match, nothing is selected. Zusatz rows carry fresh GUIDs, so a project row's
    ''' ID never selects its Zusatz copy.
    ''' </summary>
    Private Sub BringActiveRowIntoView(ByVal strID As String)
        Try
            dgProjektDaten.ActiveRow = Nothing
            dgProjektDaten.ActiveCell = Nothing
            dgProjektDaten.Selected.Rows.Clear()
            dgProjektDaten.Selected.Cells.Clear()
            dgProjektDaten.Selected.Columns.Clear()

            Dim i, rowsCount As Long
            rowsCount = dgProjektDaten.Rows.Count
            Dim dgRow As Infragistics.Win.UltraWinGrid.UltraGridRow

            For i = 0 To rowsCount - 1
                dgRow = dgProjektDaten.Rows(i)

                If dgRow.Cells("IDProjektDaten").Value.ToString = strID Then

                    dgProjektDaten.ActiveRow = dgRow
                    dgProjektDaten.Selected.Rows.Add(dgRow)
                    dgProjektDaten.ActiveRowScrollRegion.ScrollRowIntoView(dgRow)

                    Exit For
                End If
            Next


            dgProjektDaten.Refresh()


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Brings tabPrintConfig in line with the columns currently visible in the grid, leaving out
    ''' the six key columns HG to FPos. Rows for columns no longer visible are removed. Existing
    ''' rows get the current position and caption but keep their bolAnzeigen value, and newly
    ''' visible columns are added with bolAnzeigen True.
    ''' </summary>
    Private Sub DatenUpdatePrintTabelleConfig()
        Dim dtTemp As New DataTable

        '# dtTemp wird als Vergleichs-DataTable erstellt und erhält die unterschiedlichen Spalten
        dtTemp = dsPrintTabelleConfig.Tables("tabPrintConfig").Clone()

        Dim ugC As UltraGridColumn, key As String
        Dim intPosition As Int16
        Dim strKey As String, strBezeichnung As String
        Dim newDataRow As DataRow

        ' Only displayed columns reach dtTemp. Each one's intPosition is the header's
        ' VisiblePosition within the band.
        For Each ugC In Me.dgProjektDaten.DisplayLayout.Bands(0).Columns

            If ugC.IsVisibleInLayout = True Then
                key = ugC.Key
                If key = "HG" Or key = "OG" Or key = "LG" Or key = "ULG" Or key = "Pos" Or key = "FPos" Then

                Else
                    intPosition = ugC.Header.VisiblePosition

                    strKey = ugC.Key
                    strBezeichnung = ugC.Header.Caption

                    newDataRow = dtTemp.NewRow()
                    newDataRow("intPosition") = intPosition
                    newDataRow("strKey") = strKey
                    newDataRow("strBezeichnung") = strBezeichnung
                    newDataRow("bolAnzeigen") = True

                    dtTemp.Rows.Add(newDataRow)
                End If
            End If

        Next

        dtTemp.AcceptChanges()

        '# Löschen der tabelleneinträge die nicht mehr dargestellt werden müssen
        Dim dr As DataRow
        ' The loop runs over the array that Select returns, not over the Rows collection, so
        ' deleting rows does not disturb it. AcceptChanges below then removes the deleted rows for
        ' good.
        For Each dr In dsPrintTabelleConfig.Tables("tabPrintConfig").Select("", "intPosition")

            Dim drArray() As DataRow = dtTemp.Select("strKey='" & dr("strKey").ToString & "'")
            If drArray.Length = 0 Then
                dr.Delete()
            End If

        Next

        ' Committing here removes the deleted rows before the update loop, so its Select calls see
        ' only keys still in use.
        dsPrintTabelleConfig.Tables("tabPrintConfig").AcceptChanges()

        '# Datenupdate in Tabelle
        For Each dr2 As DataRow In dtTemp.Rows

            ' Rows are matched by strKey alone, and only the first match is updated. Example: the
            ' configuration holds Pruefgut and Bemerkung while the grid shows Pruefgut and ZWert.
            ' Bemerkung was already dropped, Pruefgut gets its new position and caption, and ZWert
            ' is added.
            Dim drArray() As DataRow = dsPrintTabelleConfig.Tables("tabPrintConfig").Select("strKey='" & dr2("strKey").ToString & "'")
            If drArray.Length > 0 Then
                With drArray(0)
                    .Item("intPosition") = dr2("intPosition")
                    .Item("strBezeichnung") = dr2("strBezeichnung")
                End With
            Else
                Dim drNeu As DataRow = dsPrintTabelleConfig.Tables("tabPrintConfig").NewRow
                With drNeu
                    .Item("intPosition") = dr2("intPosition")
                    .Item("strKey") = dr2("strKey")
                    .Item("strBezeichnung") = dr2("strBezeichnung")
                    ' New columns start out printed; existing rows keep whatever bolAnzeigen value
                    ' they had.
                    .Item("bolAnzeigen") = True
                End With
                dsPrintTabelleConfig.Tables("tabPrintConfig").Rows.Add(drNeu)
            End If

        Next

        ' After this commit every row of the print configuration is Unchanged.
        dsPrintTabelleConfig.Tables("tabPrintConfig").AcceptChanges()

    End Sub

    ''' <summary>
    ''' Liest den Projektkopf (staProjekt) in die Steuerelemente, die Datenschreiben wieder schreibt, dazu
    ''' die Prüfbuch-Bezeichnung, die Änderung und die Zusatz-Prüfbücher für cmSIDPruefbuchZ.
    ''' </summary>
    Private Sub Datenlesen()
        Dim strSql As String
        ' strIDProjekt fills the single ? parameter. The column list matches the one
        ' Datenschreiben gives its command builder.
        strSql = "SELECT IDProjekt, IDPruefbuch, IDPruefbuchZ, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
        strSql = strSql & " FROM staProjekte"
        strSql = strSql & " WHERE IDProjekt=?"
        TabelleFuellen(dsProjekt, "staProjekt", strSql, myConnUserData, strIDProjekt)

        ' Ohne Projektzeile wirft Rows(0); timStart_Tick zeigt die Meldung
        Dim dr As DataRow = dsProjekt.Tables("staProjekt").Rows(0)
        ' Visits the controls directly on the fill panel, and DatenlesenControl descends into
        ' containers. This loop must run before the Prüfbuch query, because that query reads
        ' txtIDPruefbuch, which this loop fills.
        For Each aktSteuerelement As Control In frmProjekteEingabe_Fill_Panel.ClientArea.Controls
            DatenlesenControl(aktSteuerelement, dr)
        Next
        ' Datenschreiben schreibt Datei und Schema unverändert zurück
        strXMLONLVDatenBase64 = dr("ONLVDaten").ToString
        strXMLONLVSchemaBase64 = dr("ONLVSchema").ToString
        lblAenderung.Text = dr("Aenderung").ToString
        lblAenderungVon.Text = dr("AenderungVon").ToString

        ' The Prüfbuch name is read over myConnData, not the user data connection. If no row
        ' matches, txsPruefbuch keeps its previous text.
        TabelleFuellen(dsProjekt, "staPruefbuch", "SELECT Bezeichnung FROM staPruefbuch WHERE IDPruefbuch=?", myConnData, txtIDPruefbuch.Text)
        If dsProjekt.Tables("staPruefbuch").Rows.Count > 0 Then txsPruefbuch.Text = dsProjekt.Tables("staPruefbuch").Rows(0)("Bezeichnung").ToString

        TabelleFuellen(dsProjektZDaten, "staPruefbuchZ", "SELECT IDPruefbuchZ, Bezeichnung FROM staPruefbuchZ ORDER BY Bezeichnung", myConnUserData)
        ' The combo lists every Zusatz-Prüfbuch, sorted by name. Value is set last, after
        ' DataSource, so that it can pick the matching entry.
        cmSIDPruefbuchZ.DisplayMember = "Bezeichnung"
        cmSIDPruefbuchZ.ValueMember = "IDPruefbuchZ"
        cmSIDPruefbuchZ.DataSource = dsProjektZDaten.Tables("staPruefbuchZ")
        cmSIDPruefbuchZ.Value = dr("IDPruefbuchZ")
    End Sub

    ''' <summary>
    ''' Gegenstück zu DatenschreibenControl: "txt" und der Spaltenname; Panels und Tabs rekursiv.
    ''' </summary>
    Private Sub DatenlesenControl(ByRef aktSteuerelement As Control, ByRef drAkt As DataRow)
        ' A control named txtProjektkennung is loaded from the column Projektkennung. If the rest
        ' of a txt control's name is not a column, Item throws. Controls with other prefixes are
        ' ignored, and pan and tab containers are searched recursively at any depth.
        Dim strName As String = aktSteuerelement.Name
        If strName.StartsWith("txt") Then
            aktSteuerelement.Text = drAkt.Item(strName.Substring(3)).ToString
        ElseIf strName.StartsWith("pan") OrElse strName.StartsWith("tab") Then
            For Each aktPan As Control In aktSteuerelement.Controls
                DatenlesenControl(aktPan, drAkt)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Liest die Positionen des Projekts. LG, ULG und Pos werden zweistellig wie im Prüfbuch; dazu kommen
    ''' die Spalten nur im Speicher: Status ("Neu", "Bearbeitet", "Gelöscht" für
    ''' DatenschreibenProjektDaten, geladen ""), ZWert und bolZWert (Zusatzzeilen).
    ''' </summary>
    Private Sub DatenlesenProjektDaten()
        Dim strSql As String
        ' This query fixes the column order of staProjekteDaten; the three in-memory columns are
        ' appended after it.
        strSql = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Importiert, Validieren, Aenderung, AenderungVon"
        strSql = strSql & " FROM staProjekteDaten"
        strSql = strSql & " WHERE IDProjekt=?"
        strSql = strSql & " ORDER BY LG, ULG, Pos, Zeile, LGULFPos"
        ' TabelleFuellen only shows a message on failure, so the code below can run over an empty
        ' table.
        TabelleFuellen(dsProjektDaten, "staProjekteDaten", strSql, myConnUserData, strIDProjekt)

        With dsProjektDaten.Tables("staProjekteDaten")
            ' Columns.Add throws on a duplicate name, so this code may run only once for each
            ' table instance.
            .Columns.Add("ZWert", GetType(String))
            .Columns.Add("bolZWert", GetType(Boolean))
            .Columns.Add("Status", GetType(String))
            For Each drP As DataRow In .Rows
                ' Zweistellig turns, for example, LG 3 into 03. DatenlesenProjektZDaten normalises
                ' its keys the same way, so its string filter finds equal values. FPos is replaced
                ' by its string form, which turns DBNull into an empty string.
                drP("LG") = Zweistellig(drP("LG"))
                drP("ULG") = Zweistellig(drP("ULG"))
                drP("Pos") = Zweistellig(drP("Pos"))
                drP("FPos") = drP("FPos").ToString
                ' Every loaded row starts as a non-Zusatz row with an empty ZWert and an empty
                ' Status.
                drP("ZWert") = ""
                drP("bolZWert") = False
                drP("Status") = ""
            Next
        End With

        ' Zusatz rows are built only after the normalisation above, because their filter compares
        ' against the two-digit values.
        DatenlesenProjektZDaten()
    End Sub

    ''' <summary>
    ''' Liest die Zeilen des gewählten Zusatz-Prüfbuchs und fügt je Zeile und passender Position (LG, ULG,
    ''' Pos, FPos wie beim Import) eine Zusatzzeile mit ihren Prüfdaten, ZWert und bolZWert an. Zusatzzeilen
    ''' werden nicht gespeichert.
    ''' </summary>
    Private Sub DatenlesenProjektZDaten()
        ' Zusatz rows from an earlier call are removed first; without this, choosing another
        ' Zusatz-Prüfbuch would stack rows. The loop walks the array from Select, so the Rows
        ' collection can change during it.
        Dim dtDaten As DataTable = dsProjektDaten.Tables("staProjekteDaten")
        For Each drP As DataRow In dtDaten.Select("bolZWert = True")
            dtDaten.Rows.Remove(drP)
        Next
        ' The Zusatz source table is cleared because TabelleFuellen appends to a table that
        ' already exists.
        If dsProjektZDaten.Tables.Contains("staPruefbuchZDaten") Then dsProjektZDaten.Tables("staPruefbuchZDaten").Clear()

        Dim strSpalten() As String = {"Zeile", "Pruefgut", "Pruefart", "Kurzbeschreibung", "Beschreibung", "Haeufigkeit", "Veranlassung", "Durchführung", "Kostentragung", "Grundlagen", "Hilfsmittel", "Dokumentation", "Bemerkung", "ZWert"}
        ' The key columns plus strSpalten are exactly the columns copied later. Zeile and ZWert
        ' are among them, so each Zusatz row takes its line number and value from the
        ' Zusatz-Prüfbuch.
        Dim strSql As String = "SELECT LG, ULG, Pos, FPos, " & String.Join(", ", strSpalten) & " FROM staPruefbuchZDaten WHERE IDPruefbuchZ=? ORDER BY LG, ULG, Pos, FPos, Zeile"
        ' A separate read connection is opened here and disposed after the query. The combo's
        ' current Value is the query parameter, so the result follows whichever Zusatz-Prüfbuch is
        ' selected. An empty result adds no Zusatz rows.
        Dim aktConn As New OleDbConnection(strConnectionUserRead)
        Try
            aktConn.Open()
            TabelleFuellen(dsProjektZDaten, "staPruefbuchZDaten", strSql, aktConn, cmSIDPruefbuchZ.Value)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        aktConn.Dispose()

        For Each drZ As DataRow In dsProjektZDaten.Tables("staPruefbuchZDaten").Rows
            ' Only loaded rows (bolZWert False) are candidates, matched on the two-digit LG, ULG
            ' and Pos. FPos joins the filter only when the Zusatz row has one, so an empty FPos
            ' covers every FPos of the position. Example: LG 3, ULG 1, Pos 2 and an empty FPos
            ' give LG='03' AND ULG='01' AND Pos='02'.
            Dim strFilter As String = "bolZWert = False AND LG='" & Zweistellig(drZ("LG")) & "' AND ULG='" & Zweistellig(drZ("ULG")) & "' AND Pos='" & Zweistellig(drZ("Pos")) & "'"
            If drZ("FPos").ToString <> "" Then strFilter &= " AND FPos='" & drZ("FPos").ToString.Replace("'", "''") & "'"
            ' Eine Zusatzzeile je Position, nicht je Prüfzeile der Position
            Dim lstPositionen As New List(Of String)
            ' Matches arrive sorted by Zeile and are deduplicated on HG, OG and FPos, so each
            ' combination is copied from its lowest Zeile. Example: the position has an empty FPos
            ' at Zeile 1 and 2 and FPos A at Zeile 1. Two Zusatz rows are added, copied from the
            ' two Zeile 1 rows.
            For Each drP As DataRow In dtDaten.Select(strFilter, "Zeile")
                Dim strPosition As String = drP("HG").ToString & "|" & drP("OG").ToString & "|" & drP("FPos").ToString
                If Not lstPositionen.Contains(strPosition) Then
                    lstPositionen.Add(strPosition)
                    Dim drNeu As DataRow = dtDaten.NewRow
                    ' ItemArray copies every field, keeping the source row's sort keys and Status.
                    ' The Zusatz columns then overwrite the check data. A new GUID string keeps
                    ' IDProjektDaten distinct from the source row.
                    drNeu.ItemArray = drP.ItemArray
                    For Each strSpalte As String In strSpalten
                        drNeu(strSpalte) = drZ(strSpalte)
                    Next
                    drNeu("IDProjektDaten") = Guid.NewGuid.ToString
                    drNeu("bolZWert") = True
                    dtDaten.Rows.Add(drNeu)
                End If
            Next
        Next
        ' Committing marks the Zusatz rows Unchanged, so they do not show up as added rows.
        dtDaten.AcceptChanges()
    End Sub

    ' Zweistellig wie die Prüfbuchzeilen: "5" wird "05", leer bleibt leer
    Private Shared Function Zweistellig(ByVal objWert As Object) As String
        ' Longer values keep only their last two characters, so 123 becomes 23. DBNull gives an
        ' empty string through ToString and so stays empty.
        Return If(objWert.ToString = "", "", Strings.Right("00" & objWert.ToString, 2))
    End Function

    ''' <summary>
    ''' Füllt die Tabelle strTabelle von dsAkt (legt sie an) mit strSql; arrWerte für die "?".
    ''' </summary>
    Private Sub TabelleFuellen(ByVal dsAkt As DataSet, ByVal strTabelle As String, ByVal strSql As String, ByVal aktConn As OleDbConnection, ParamArray arrWerte() As Object)
        ' OleDb binds parameters by position, not by name, so arrWerte must follow the order of
        ' the ? marks and the shared name @Wert does not matter. Nothing is sent as an empty
        ' string, while DBNull passes through unchanged.
        Dim dbcommand As New OleDbCommand(strSql, aktConn)
        For Each objWert As Object In arrWerte
            dbcommand.Parameters.AddWithValue("@Wert", If(objWert, ""))
        Next
        Dim daData As New OleDbDataAdapter(dbcommand)
        Try
            ' A missing table is created empty. Fill then adds the columns and appends rows to any
            ' already there, so callers must clear the table when they need a fresh result. Fill
            ' opens a closed connection and closes it again. Failures are only shown in a message
            ' box, so callers carry on with whatever the table holds.
            If Not dsAkt.Tables.Contains(strTabelle) Then dsAkt.Tables.Add(strTabelle)
            daData.Fill(dsAkt, strTabelle)
        Catch exp As Exception
            MsgBox(exp.Message)
        Finally
            daData.Dispose()
            dbcommand.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the header row of staProjekt. It returns True only when the database update completes.
    ''' </summary>
    Private Function Datenschreiben() As Boolean

        Try
            ' A new write connection replaces the myConnUserData field; this function closes and
            ' disposes it at the end.
            myConnUserData = New OleDbConnection(strConnectionUserWrite)
            myConnUserData.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' If the connection cannot be opened, the form is closed and the function returns its
            ' default of False.
            Me.Close()
            Exit Function
        End Try

        Datenschreiben = False
        Try

            If Me.txtProjektkennung.Text = "" Then
                MsgBox("Bitte tragen Sie eine Bezeichnung ein!", MsgBoxStyle.Critical)
                Me.txtProjektkennung.Focus()
                ' Exit Try skips the save but still reaches the connection cleanup, so the
                ' function returns False.
                Exit Try
            End If

            '# staProjekte
            Dim dr As DataRow
            dr = dsProjekt.Tables("staProjekt").Rows(0)
            ' BeginEdit and EndEdit bundle all the control values into one change to the row that
            ' Datenlesen loaded.
            dr.BeginEdit()

            Dim ctr As Control
            For Each ctr In Me.frmProjekteEingabe_Fill_Panel.ClientArea.Controls

                DatenschreibenControl(ctr, dr)

            Next

            ' The combo's Text decides what is stored: an empty text stores DBNull, otherwise the
            ' selected Value is written.
            If Me.cmSIDPruefbuchZ.Text <> "" Then
                dr("IDPruefbuchZ") = Me.cmSIDPruefbuchZ.Value
            Else
                dr("IDPruefbuchZ") = DBNull.Value
            End If

            dr("ONLVDaten") = Me.strXMLONLVDatenBase64
            dr("ONLVSchema") = Me.strXMLONLVSchemaBase64

            dr.EndEdit()

            Dim strSelectCmd As String
            ' The SELECT has no WHERE clause because it only tells OleDbCommandBuilder the table
            ' and columns. The builder derives the UPDATE and INSERT commands from it and needs
            ' the key column IDProjekt in the list. Update then sends only the rows of staProjekt
            ' whose RowState shows an addition or modification.
            strSelectCmd = "SELECT IDProjekt, IDPruefbuch, IDPruefbuchZ, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
            strSelectCmd = strSelectCmd & " FROM staProjekte"

            Dim daUserDataTemp As OleDbDataAdapter = New OleDbDataAdapter(strSelectCmd, myConnUserData)

            Dim cbPTemp As OleDbCommandBuilder = New OleDbCommandBuilder(daUserDataTemp)

            daUserDataTemp.InsertCommand = cbPTemp.GetInsertCommand
            daUserDataTemp.UpdateCommand = cbPTemp.GetUpdateCommand

            daUserDataTemp.Update(dsProjekt, "staProjekt")
            dsProjekt.Tables("staProjekt").AcceptChanges()

            cbPTemp.Dispose()
            daUserDataTemp.Dispose()

            ' Reached only when validation and Update both succeeded. Any exception shows its
            ' message, and the function keeps False.
            Datenschreiben = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' The connection is closed on every path once it has opened, including the validation
        ' exit.
        myConnUserData.Close()
        myConnUserData.Dispose()

    End Function

End Class
