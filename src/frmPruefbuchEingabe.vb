''' <summary>
''' Loads one staPruefbuch row and its staPruefbuchDaten rows over OLE DB, shows the header row's
''' fields in the panel controls and the detail rows in a filterable, read-only grid, and opens
''' detail entries or prints the filtered rows. Loading does not happen in Load: Load starts
''' timStart, and its first tick creates both datasets, opens the connection, and runs Datenlesen,
''' DatenlesenPruefbuchDaten, ListfillPruefbuchDaten and MakePruefbuchDatenSelectionClear in that
''' order before closing the connection. The caller must set aktSTRIDPruefbuch and aktINTArt before
''' the form loads, because Datenlesen reads both. After loading, the form works only on the
''' in-memory datasets. dsPruefbuchDaten is the shared state: the grid binds to its view, the detail
''' form receives it, and makePrint copies it.
''' </summary>
Public Class frmPruefbuchEingabe
    ''' <summary>
    ''' Created and opened in timStart_Tick and closed and disposed there once all reads are done,
    ''' so it is only usable during the initial load.
    ''' </summary>
    Private myConnData As OleDb.OleDbConnection

    ''' <summary>
    ''' Key of the header row. It is used as the query parameter for both loads and handed to the
    ''' detail form. Datenlesen replaces it with a new GUID when intArt is 1.
    ''' </summary>
    Dim strIDPruefbuch As String
    Public Property aktSTRIDPruefbuch() As String
        Get
            aktSTRIDPruefbuch = strIDPruefbuch
        End Get
        Set(ByVal value As String)
            strIDPruefbuch = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Integer but exposed as Short. The value 1 makes Datenlesen create a new header
    ''' row; any other value loads the existing row into the controls.
    ''' </summary>
    Dim intArt As Integer
    Public Property aktINTArt() As Short
        Get
            aktINTArt = intArt
        End Get
        Set(ByVal value As Short)
            intArt = value
        End Set
    End Property

    Dim bolAktGeaendert As Boolean = False
    Public Property aktBOLGeaendert() As Boolean
        Get
            aktBOLGeaendert = bolAktGeaendert
        End Get
        Set(ByVal value As Boolean)
            bolAktGeaendert = value
        End Set
    End Property

    ''' <summary>
    ''' True while the timer-driven load is running and set False once it has finished.
    ''' </summary>
    Dim bolAufbau As Boolean = True

    ''' <summary>
    ''' Created fresh in timStart_Tick before any read. Datenlesen and DatenlesenPruefbuchDaten add
    ''' their named tables to these datasets before filling them.
    ''' </summary>
    Dim dsPruefbuch As DataSet
    Dim dsPruefbuchDaten As DataSet

    Dim strXMLONLVSchemaBase64 As String = ""

    Dim bolGesperrt As Boolean

    Dim bolHeadclick As Boolean

    Dim strOrg As String

    ''' <summary>
    ''' The icon is assigned after InitializeComponent, so it overrides any icon set by the
    ''' designer.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        Icon = My.Resources.FSVPBIcon

    End Sub

    ''' <summary>
    ''' The fields parallel the columns of staPruefbuchDaten, with the LG, ULG and Pos codes held as
    ''' Short and an extra validation flag.
    ''' </summary>
    Private Structure Pruefblatt
        Dim intLG As Short
        Dim intULG As Short
        Dim intPos As Short
        Dim strLGULFPos As String
        Dim intZeile As Short
        Dim strPruefgut As String
        Dim strPruefart As String
        Dim strKurzbeschreibung As String
        Dim strBeschreibung As String
        Dim strHaeufigkeit As String
        Dim strVeranlassung As String
        Dim strDurchfuehrung As String
        Dim strKostentragung As String
        Dim strGrundlagen As String
        Dim strHilfsmittel As String
        Dim strDokumentation As String
        Dim strBemerkung As String
        Dim bolValidieren As Boolean
    End Structure

    ''' <summary>
    ''' Dispatches on the tool key. Printing is wrapped in wait cursors on both this form and the
    ''' main form; the other key closes the form.
    ''' </summary>
    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick

        Select Case e.Tool.Key

            Case "frmPruefbuchEingabeMnuPruefbuchDrucken"

                Me.Cursor = Cursors.WaitCursor

                aktfrmHaupt.Cursor = Cursors.WaitCursor

                Call makePrint()

                Me.Cursor = Cursors.Default

                aktfrmHaupt.Cursor = Cursors.Default

            Case "frmPruefbuchEingabeMnuBeenden"

                Me.Close()


        End Select

    End Sub

    ''' <summary>
    ''' Does nothing when the grid filter leaves no rows. Otherwise it copies the whole detail table
    ''' and drops every row whose ID is not among the rows still visible in the grid. For example,
    ''' 10 loaded rows with 3 shown after filtering leaves 3 rows in the copy, and that copy is
    ''' passed to MakePruefbuchReport.
    ''' </summary>
    Private Sub makePrint()

        If Not dgPruefbuchDaten.Rows.FilteredInRowCount = 0 Then

            Me.Cursor = Cursors.WaitCursor

            aktfrmHaupt.Cursor = Cursors.WaitCursor

            'Druck starten
            Dim frmP As New frmPrint

            Try
                ' The print window is opened with saving and printing both switched off.
                frmP.aktBOLSpeichernErlaubt = False

                frmP.aktBOLDruckenErlaubt = False

                frmP.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                frmP.MaximizeBox = True
                frmP.MinimizeBox = True
                frmP.ShowInTaskbar = False
                frmP.ControlBox = True

                frmP.StartPosition = FormStartPosition.CenterParent

                ' On the success path this method does not re-enable the main form; only the Catch
                ' branch below does.
                aktfrmHaupt.Enabled = False
                frmP.Cursor = Cursors.WaitCursor

                ' Shown modeless and owned by this form. The two DoEvents calls around Refresh let
                ' the window paint before the copy and report work block the UI thread.
                frmP.Show(Me)

                Application.DoEvents()

                frmP.Refresh()

                Application.DoEvents()

                'Datatable erzeugen für den Druck
                Dim dtabDruckdaten As DataTable

                ' Copy gives a separate table, so the deletions below leave the grid's bound table
                ' and its view untouched.
                dtabDruckdaten = dsPruefbuchDaten.Tables("staPruefbuchDaten").Copy()

                Dim drT As DataRow

                ' ZWert is added as an empty string column for the report. Loeschen is a temporary
                ' flag, first set on every row and later cleared for the rows to keep.
                dtabDruckdaten.Columns.Add("ZWert", Type.GetType("System.String"))
                dtabDruckdaten.Columns.Add("Loeschen", Type.GetType("System.Boolean"))
                For Each drT In dtabDruckdaten.Rows
                    drT.Item("Loeschen") = True
                Next

                ' Commits the flag writes so every row is in the Unchanged state; that lets the
                ' later Delete and AcceptChanges pair remove the flagged rows for good.
                dtabDruckdaten.AcceptChanges()

                'Auf gefilterte Datensätze zurückfiltern
                Dim drv As Infragistics.Win.UltraWinGrid.UltraGridRow
                Dim drT1() As DataRow
                Dim strID As String
                With dgPruefbuchDaten
                    For Each drv In .Rows
                        ' Skips rows hidden by the filter. The ID is matched by a quoted string
                        ' comparison in DataTable.Select, and a grid row with no match in the copy
                        ' is ignored.
                        If drv.IsFilteredOut = False Then
                            strID = drv.Cells("IDPruefbuchDaten").Value.ToString
                            drT1 = dtabDruckdaten.Select("IDPruefbuchDaten='" & strID & "'")
                            If drT1.Length > 0 Then
                                drT = drT1(0)
                                drT.Item("Loeschen") = False
                            End If
                        End If
                    Next
                End With

                ' Select returns an array snapshot, so deleting rows inside the loop does not
                ' disturb the iteration.
                For Each drT In dtabDruckdaten.Select("Loeschen=True")
                    drT.Delete()
                Next
                dtabDruckdaten.AcceptChanges()

                ' The helper flag is removed so the report receives only the data columns plus
                ' ZWert.
                dtabDruckdaten.Columns.Remove("Loeschen")
                dtabDruckdaten.AcceptChanges()

                ' The report title comes from txtBezeichnung. This form and the already visible
                ' print window are passed along with the filtered table.
                Call MakePruefbuchReport(txtBezeichnung.Text, dtabDruckdaten, Me, frmP, False)

                Me.Cursor = Cursors.Default

                aktfrmHaupt.Cursor = Cursors.Default


            Catch exp As Exception
                ' On any failure the print window is disposed and the main form is enabled again,
                ' so the application does not stay locked.
                frmP.Dispose()
                MsgBox(exp.Message)

                aktfrmHaupt.Enabled = True

                Me.Cursor = Cursors.Default

                aktfrmHaupt.Cursor = Cursors.Default
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Fills staPruefbuch with at most the row matching strIDPruefbuch. The ? placeholder is
    ''' positional under OLE DB, so the parameter name has no effect, and a Nothing ID is sent as an
    ''' empty string. Errors from the query are shown and then swallowed.
    ''' </summary>
    Private Sub Datenlesen()

        'Pruefbuch
        Dim strSql As String
        strSql = "SELECT IDPruefbuch, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv"
        strSql = strSql & " FROM staPruefbuch"
        strSql = strSql & " WHERE IDPruefbuch=?"

        Dim dbcommand As OleDb.OleDbCommand
        dbcommand = New OleDb.OleDbCommand(strSql, myConnData)
        dbcommand.Parameters.AddWithValue("@IDPruefbuch", If(strIDPruefbuch, ""))

        Dim daData As OleDb.OleDbDataAdapter

        Try

            dsPruefbuch.Tables.Add("staPruefbuch")

            daData = New OleDb.OleDbDataAdapter(dbcommand)

            daData.Fill(dsPruefbuch, "staPruefbuch")

        Catch exp As Exception
            MsgBox(exp.Message)

        Finally

            daData.Dispose()

            dbcommand.Dispose()

        End Try

        'Datenblatt-Dataset
        'Neu?
        Dim dr As DataRow

        ' New mode: a fresh GUID becomes the key and a row holding only that key is added. The
        ' controls are not filled, and because DatenlesenPruefbuchDaten runs afterwards with this
        ' new key, the grid starts empty.
        If intArt = 1 Then

            strIDPruefbuch = System.Guid.NewGuid.ToString

            dr = dsPruefbuch.Tables("staPruefbuch").NewRow()
            dr.BeginEdit()

            dr("IDPruefbuch") = strIDPruefbuch

            dr.EndEdit()

            dsPruefbuch.Tables("staPruefbuch").Rows.Add(dr)

        Else

            'Bestehender Datensatz

            dr = dsPruefbuch.Tables("staPruefbuch").Rows(0)

            'Dateneigenschaften in Control ausgeben
            Dim aktSteuerelement As Control

            ' Only the top-level controls of the fill panel are walked here; DatenlesenControl
            ' recurses into pan and tab containers. Existing mode requires the query to have
            ' returned a row, since Rows(0) throws on an empty table.
            For Each aktSteuerelement In frmPruefbuchEingabe_Fill_Panel.ClientArea.Controls
                Call DatenlesenControl(aktSteuerelement, dr)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Binds a control to a column by naming convention: the first three letters select how the
    ''' value is shown, and the rest of the name is the column name. For example, txtBezeichnung
    ''' shows column Bezeichnung. Names shorter than three characters, and prefixes not listed
    ''' below, are ignored. A name whose column does not exist makes Item throw.
    ''' </summary>
    Private Sub DatenlesenControl(ByRef aktSteuerelement As Control, ByRef drAkt As DataRow)

        Dim strName As String
        Dim strKBez As String
        Dim aktCTL As Control
        Dim aktCHK As CheckBox
        Dim aktRAD As RadioButton
        Dim aktUCM As Infragistics.Win.UltraWinEditors.UltraComboEditor
        Dim rtxtAkt As RichTextBox

        strName = aktSteuerelement.Name.ToString

        If strName.Length < 3 Then
            Exit Sub
        End If

        strKBez = strName.Substring(0, 3)

        Select Case strKBez

            Case "txt"

                strName = strName.Substring(3, strName.Length - 3)

                If IsDBNull(drAkt.Item(strName)) Then
                    aktSteuerelement.Text = ""
                Else
                    aktSteuerelement.Text = drAkt.Item(strName).ToString
                End If

            ' Controls with this prefix are deliberately left unfilled.
            Case "txr"

            ' Val reads only a dot as the decimal separator, so a comma is replaced first. For
            ' example, "12,5" becomes "12.5", then 12.5, then is formatted with two decimals in
            ' the current culture's separator.
            Case "txd"

                strName = strName.Substring(3, strName.Length - 3)

                If IsDBNull(drAkt.Item(strName)) Then
                    ' Assigning the number 0 to Text converts implicitly to the string "0".
                    aktSteuerelement.Text = 0
                Else
                    aktSteuerelement.Text = drAkt.Item(strName)
                    aktSteuerelement.Text = Format(Val(Replace(aktSteuerelement.Text, ",", ".")), "0.00")
                End If

            Case "txi"

                strName = strName.Substring(3, strName.Length - 3)

                If IsDBNull(drAkt.Item(strName)) Then
                    aktSteuerelement.Text = 0
                Else
                    aktSteuerelement.Text = drAkt.Item(strName)
                End If

            ' Shows only the date part in the current culture's short format; a null value leaves
            ' the field empty.
            Case "dtp"

                strName = strName.Substring(3, strName.Length - 3)

                If Not IsDBNull(drAkt.Item(strName)) Then
                    Dim aktdat As Date
                    aktdat = drAkt.Item(strName)
                    aktSteuerelement.Text = aktdat.ToShortDateString
                Else
                    aktSteuerelement.Text = ""
                End If

            Case "chk"

                strName = strName.Substring(3, strName.Length - 3)

                aktCHK = aktSteuerelement

                If IsDBNull(drAkt.Item(strName)) Then
                    aktCHK.Checked = False
                Else
                    ' A null value and any value other than True both leave the box unchecked.
                    If drAkt.Item(strName) = True Then
                        aktCHK.Checked = True
                    Else
                        aktCHK.Checked = False
                    End If
                End If

            ' Radio pairs are named opt<Column>1 and opt<Column>2, and only the "1" button drives
            ' the pair. A value of 1 checks button 1, any other non-null value checks button 2
            ' through FindControl, and null leaves both unchanged. The "2" button's own pass does
            ' nothing.
            Case "opt"

                strName = strName.Substring(3, strName.Length - 3)

                If strName.Substring(strName.Length - 1, 1) = "1" Then

                    strName = strName.Substring(0, strName.Length - 1)

                    aktRAD = aktSteuerelement

                    If Not IsDBNull(drAkt.Item(strName)) Then
                        If drAkt.Item(strName) = 1 Then
                            aktRAD.Checked = True
                        Else
                            aktRAD = FindControl("opt" & strName & "2")
                            aktRAD.Checked = True
                        End If

                    End If

                End If

            ' Sets Value so the editor selects the matching list item; null sets an empty string
            ' instead.
            Case "cmb"

                strName = strName.Substring(3, strName.Length - 3)

                aktUCM = aktSteuerelement

                If Not IsDBNull(drAkt.Item(strName)) Then
                    aktUCM.Value = drAkt.Item(strName)
                Else
                    aktUCM.Value = ""
                End If

            ' Unlike cmb, this sets the displayed Text directly, so the value does not need to
            ' match a list item.
            Case "cmt"

                strName = strName.Substring(3, strName.Length - 3)

                aktUCM = aktSteuerelement

                If Not IsDBNull(drAkt.Item(strName)) Then
                    aktUCM.Text = drAkt.Item(strName)
                Else
                    aktUCM.Text = ""
                End If

            ' Containers carry no column; the same row is applied recursively to their children.
            Case "pan", "tab"

                Dim aktPan As Control

                For Each aktPan In aktSteuerelement.Controls
                    Call DatenlesenControl(aktPan, drAkt)
                Next

        End Select


    End Sub

    ''' <summary>
    ''' Loads every detail row of the current header, sorted by its code columns. The LG, ULG and
    ''' Pos codes are then rewritten as two-digit strings, and AcceptChanges marks those edits as
    ''' unchanged so they are not treated as user changes.
    ''' </summary>
    Private Sub DatenlesenPruefbuchDaten()

        Dim strSql As String
        strSql = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
        strSql = strSql & " FROM staPruefbuchDaten"
        strSql = strSql & " WHERE IDPruefbuch=?"
        strSql = strSql & " ORDER BY LG, ULG, Pos, FPos, Zeile, LGULFPos"

        Dim dbcommand As OleDb.OleDbCommand
        dbcommand = New OleDb.OleDbCommand(strSql, myConnData)
        dbcommand.Parameters.AddWithValue("@IDPruefbuch", If(strIDPruefbuch, ""))

        Dim daData As OleDb.OleDbDataAdapter

        Try

            dsPruefbuchDaten.Tables.Add("staPruefbuchDaten")

            daData = New OleDb.OleDbDataAdapter(dbcommand)

            daData.Fill(dsPruefbuchDaten, "staPruefbuchDaten")

            Dim drP As DataRow
            Dim strAT As String

            strAT = ""

            For Each drP In dsPruefbuchDaten.Tables("staPruefbuchDaten").Rows

                'Ausgabeaufbereitung

                If Not drP.Item("LG").ToString = "" Then
                    ' Prefixes two zeros and keeps the last two characters. For example, 7 becomes
                    ' "007" and then "07", while 123 becomes "00123" and then "23". Empty or null
                    ' values are stored as an empty string.
                    strAT = "00" & drP.Item("LG")
                    drP.Item("LG") = strAT.Substring(strAT.Length - 2, 2)
                Else
                    drP.Item("LG") = ""
                End If

                If Not drP.Item("ULG").ToString = "" Then
                    strAT = "00" & drP.Item("ULG")
                    drP.Item("ULG") = strAT.Substring(strAT.Length - 2, 2)
                Else
                    drP.Item("ULG") = ""
                End If

                If Not drP.Item("Pos").ToString = "" Then
                    strAT = "00" & drP.Item("Pos")
                    drP.Item("Pos") = strAT.Substring(strAT.Length - 2, 2)
                Else
                    drP.Item("Pos") = ""
                End If

                ' FPos is not padded; only empty or null values are normalised to an empty string.
                If Not drP.Item("FPos").ToString = "" Then

                Else
                    drP.Item("FPos") = ""
                End If

            Next

            dsPruefbuchDaten.AcceptChanges()

        Catch exp As Exception
            MsgBox(exp.Message)

        Finally

            daData.Dispose()

            dbcommand.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Binds the grid to the table's DefaultView, sorted the same way as the SQL. It then fixes the
    ''' band so columns cannot be moved, swapped or grouped, hides the key, audit and sort-helper
    ''' columns, and sets captions, alignment and widths. Finally it turns on a filter row.
    ''' </summary>
    Public Sub ListfillPruefbuchDaten()

        Dim aktCOLColumns As Infragistics.Win.UltraWinGrid.ColumnsCollection
        Dim aktBND As Infragistics.Win.UltraWinGrid.UltraGridBand

        dsPruefbuchDaten.Tables("staPruefbuchDaten").DefaultView.Sort = "LG, ULG, Pos, FPos, Zeile, LGULFPos"
        ' Sorting the view and accepting changes happen before binding, so the grid first displays
        ' the rows already in order.
        dsPruefbuchDaten.Tables("staPruefbuchDaten").AcceptChanges()

        ' The grid binds to the view, not a copy, so later changes to staPruefbuchDaten appear in
        ' the grid.
        dgPruefbuchDaten.DataSource = dsPruefbuchDaten.Tables("staPruefbuchDaten").DefaultView

        aktBND = dgPruefbuchDaten.DisplayLayout.Bands(0)

        aktBND.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
        aktBND.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
        aktBND.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
        aktBND.Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.False

        aktBND.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        aktBND.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None

        aktBND = Nothing

        aktCOLColumns = dgPruefbuchDaten.DisplayLayout.Bands(0).Columns
        aktCOLColumns.Item("IDPruefbuchDaten").Hidden = True
        aktCOLColumns.Item("IDPruefbuch").Hidden = True
        aktCOLColumns.Item("Aenderung").Hidden = True
        aktCOLColumns.Item("AenderungVon").Hidden = True
        aktCOLColumns.Item("LGULFPos").Hidden = True
        aktCOLColumns.Item("Zeile").Hidden = True

        aktCOLColumns.Item("LG").Header.Caption = "LG"
        aktCOLColumns.Item("LG").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("LG").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("LG").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("LG").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        ' The "00" format pads numeric cell values to two digits, matching the string padding done
        ' at load time.
        aktCOLColumns.Item("LG").Format = "00"

        aktCOLColumns.Item("ULG").Header.Caption = "ULG"
        aktCOLColumns.Item("ULG").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("ULG").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("ULG").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("ULG").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("ULG").Format = "00"

        aktCOLColumns.Item("Pos").Header.Caption = "Pos."
        aktCOLColumns.Item("Pos").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("Pos").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Pos").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("Pos").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Pos").Format = "00"

        aktCOLColumns.Item("FPos").Header.Caption = " "
        aktCOLColumns.Item("FPos").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("FPos").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("FPos").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        aktCOLColumns.Item("FPos").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None


        aktCOLColumns.Item("Pruefgut").Header.Caption = "Prüfgut"
        aktCOLColumns.Item("Pruefgut").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Pruefgut").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Pruefgut").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Pruefgut").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

        aktCOLColumns.Item("Pruefart").Header.Caption = "Prüfart"
        aktCOLColumns.Item("Pruefart").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Pruefart").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Pruefart").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Pruefart").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Pruefart").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        aktCOLColumns.Item("Kurzbeschreibung").Header.Caption = "Kurzbeschreibung"
        aktCOLColumns.Item("Kurzbeschreibung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Kurzbeschreibung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Kurzbeschreibung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Kurzbeschreibung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Kurzbeschreibung").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        aktCOLColumns.Item("Beschreibung").Header.Caption = "Beschreibung"
        aktCOLColumns.Item("Beschreibung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Beschreibung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Beschreibung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Beschreibung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Beschreibung").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        aktCOLColumns.Item("Haeufigkeit").Header.Caption = "Häufigkeit"
        aktCOLColumns.Item("Haeufigkeit").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Haeufigkeit").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Haeufigkeit").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Haeufigkeit").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

        aktCOLColumns.Item("Veranlassung").Header.Caption = "Veranlassung"
        aktCOLColumns.Item("Veranlassung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Veranlassung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Veranlassung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Veranlassung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

        aktCOLColumns.Item("Durchführung").Header.Caption = "Durchführung"
        aktCOLColumns.Item("Durchführung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Durchführung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Durchführung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Durchführung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

        aktCOLColumns.Item("Kostentragung").Header.Caption = "Kostentragung"
        aktCOLColumns.Item("Kostentragung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Kostentragung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Kostentragung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Kostentragung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None

        aktCOLColumns.Item("Grundlagen").Header.Caption = "Grundlagen"
        aktCOLColumns.Item("Grundlagen").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Grundlagen").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Grundlagen").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Grundlagen").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Grundlagen").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        aktCOLColumns.Item("Hilfsmittel").Header.Caption = "Hilfsmittel"
        aktCOLColumns.Item("Hilfsmittel").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Hilfsmittel").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Hilfsmittel").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Hilfsmittel").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Hilfsmittel").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        aktCOLColumns.Item("Dokumentation").Header.Caption = "Dokumentation"
        aktCOLColumns.Item("Dokumentation").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Dokumentation").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Dokumentation").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Dokumentation").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Dokumentation").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        aktCOLColumns.Item("Bemerkung").Header.Caption = "Bemerkung"
        aktCOLColumns.Item("Bemerkung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Bemerkung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        aktCOLColumns.Item("Bemerkung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        aktCOLColumns.Item("Bemerkung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        aktCOLColumns.Item("Bemerkung").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

        ' The code columns get fixed widths, three text columns are fixed at 90, and the rest fit
        ' their content. MakePruefbuchDatenSelectionClear repeats this exact list, so the two must
        ' be kept in step.
        aktCOLColumns.Item("LG").Width = 50
        aktCOLColumns.Item("ULG").Width = 50
        aktCOLColumns.Item("Pos").Width = 50
        aktCOLColumns.Item("FPos").Width = 30

        aktCOLColumns.Item("Pruefgut").PerformAutoResize()
        aktCOLColumns.Item("Pruefart").PerformAutoResize()
        aktCOLColumns.Item("Kurzbeschreibung").PerformAutoResize()
        aktCOLColumns.Item("Beschreibung").PerformAutoResize()
        aktCOLColumns.Item("Haeufigkeit").PerformAutoResize()
        aktCOLColumns.Item("Veranlassung").Width = 90
        aktCOLColumns.Item("Durchführung").Width = 90
        aktCOLColumns.Item("Kostentragung").Width = 90
        aktCOLColumns.Item("Grundlagen").PerformAutoResize()
        aktCOLColumns.Item("Hilfsmittel").PerformAutoResize()
        aktCOLColumns.Item("Dokumentation").PerformAutoResize()
        aktCOLColumns.Item("Bemerkung").PerformAutoResize()

        ' AutoFree lets each row grow to fit its multi-line cells; auto-sizing measures visible
        ' rows only.
        dgPruefbuchDaten.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
        dgPruefbuchDaten.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows

        dgPruefbuchDaten.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
        dgPruefbuchDaten.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        ' Filters are applied when the user leaves a filter cell and default to the Contains
        ' operator, with the operator selector hidden.
        dgPruefbuchDaten.DisplayLayout.Override.FilterEvaluationTrigger = Infragistics.Win.UltraWinGrid.FilterEvaluationTrigger.OnLeaveCell
        dgPruefbuchDaten.DisplayLayout.Override.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Contains
        dgPruefbuchDaten.DisplayLayout.Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.DropDownList
        dgPruefbuchDaten.DisplayLayout.Override.FilterOperatorLocation = Infragistics.Win.UltraWinGrid.FilterOperatorLocation.Hidden
        dgPruefbuchDaten.DisplayLayout.Override.FilterOperatorDropDownItems = Infragistics.Win.UltraWinGrid.FilterOperatorDropDownItems.All
        dgPruefbuchDaten.DisplayLayout.Override.FilterClearButtonLocation = Infragistics.Win.UltraWinGrid.FilterClearButtonLocation.RowAndCell
        ' Assigned after binding, so it takes effect over the prompt set in
        ' dgPruefbuchDaten_InitializeLayout if that event has already fired.
        dgPruefbuchDaten.DisplayLayout.Override.FilterRowPrompt = "Klicken Sie hier, um Zeilen zu filtern..."

    End Sub

    ''' <summary>
    ''' Clears the active row, active cell and all selections, then reapplies the column widths. The
    ''' label is set to the table's total row count; AfterRowFilterChanged replaces that with the
    ''' filtered count.
    ''' </summary>
    Private Sub MakePruefbuchDatenSelectionClear()

        dgPruefbuchDaten.Refresh()

        dgPruefbuchDaten.ActiveRow = Nothing
        dgPruefbuchDaten.ActiveCell = Nothing

        dgPruefbuchDaten.Selected.Rows.Clear()
        dgPruefbuchDaten.Selected.Cells.Clear()
        dgPruefbuchDaten.Selected.Columns.Clear()

        Dim aktCOLColumns As Infragistics.Win.UltraWinGrid.ColumnsCollection

        'Spaltenbreiten setzen
        aktCOLColumns = dgPruefbuchDaten.DisplayLayout.Bands(0).Columns
        aktCOLColumns.Item("LG").Width = 50
        aktCOLColumns.Item("ULG").Width = 50
        aktCOLColumns.Item("Pos").Width = 50
        aktCOLColumns.Item("FPos").Width = 30

        aktCOLColumns.Item("Pruefgut").PerformAutoResize()
        aktCOLColumns.Item("Pruefart").PerformAutoResize()
        aktCOLColumns.Item("Kurzbeschreibung").PerformAutoResize()
        aktCOLColumns.Item("Beschreibung").PerformAutoResize()
        aktCOLColumns.Item("Haeufigkeit").PerformAutoResize()
        aktCOLColumns.Item("Veranlassung").Width = 90
        aktCOLColumns.Item("Durchführung").Width = 90
        aktCOLColumns.Item("Kostentragung").Width = 90
        aktCOLColumns.Item("Grundlagen").PerformAutoResize()
        aktCOLColumns.Item("Hilfsmittel").PerformAutoResize()
        aktCOLColumns.Item("Dokumentation").PerformAutoResize()
        aktCOLColumns.Item("Bemerkung").PerformAutoResize()

        lblDatensaetze.Text = "Datensätze: " & dsPruefbuchDaten.Tables("staPruefbuchDaten").Rows.Count
        dgPruefbuchDaten.Refresh()

    End Sub

    ''' <summary>
    ''' Styles the filter row and alternating rows and makes the grid read-only: no adding, deleting
    ''' or editing. A click selects the whole row, which butEditPruefbuchDaten relies on.
    ''' </summary>
    Private Sub dgPruefbuchDaten_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgPruefbuchDaten.InitializeLayout

        e.Layout.Override.FilterRowAppearance.BackColor = Color.White
        e.Layout.Override.FilterRowSelectorAppearance.Image = Nothing

        e.Layout.Override.FilterRowAppearanceActive.BackColor = Color.LightGray
        e.Layout.Override.FilterCellAppearanceActive.ForeColor = Color.Red
        e.Layout.Override.FilterCellAppearance.ForeColor = Color.LightGray
        e.Layout.Bands(0).Columns(0).FilterCellAppearance.ForeColor = Color.Pink
        e.Layout.Override.FilterRowPrompt = "Hier klicken um Daten zu filtern..."
        e.Layout.Override.FilterRowPromptAppearance.BackColorAlpha = Infragistics.Win.Alpha.Opaque

        e.Layout.Override.FilterOperatorAppearance.ForeColor = Color.LightGray
        e.Layout.Bands(0).Columns(0).FilterOperatorAppearance.ForeColor = Color.Maroon

        e.Layout.Override.BorderStyleFilterCell = Infragistics.Win.UIElementBorderStyle.Solid
        e.Layout.Override.BorderStyleFilterRow = Infragistics.Win.UIElementBorderStyle.Solid
        e.Layout.Override.BorderStyleFilterOperator = Infragistics.Win.UIElementBorderStyle.Dotted

        ' The filter prompt text is drawn in the area of the first column.
        e.Layout.Bands(0).SpecialRowPromptField = e.Layout.Bands(0).Columns(0).Key
        e.Layout.Override.SpecialRowSeparator = Infragistics.Win.UltraWinGrid.SpecialRowSeparator.FilterRow

        e.Layout.Override.SpecialRowSeparatorAppearance.BackColor = Color.FromArgb(192, 5, 72)


        e.Layout.GroupByBox.Hidden = True

        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

        ' A value of 0 places no limit on the number of selected rows.
        e.Layout.Override.MaxSelectedRows = 0
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

        e.Layout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(250, 226, 226)

    End Sub

    Private Sub dgPruefbuchDaten_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dgPruefbuchDaten.InitializeRow

    End Sub

    ''' <summary>
    ''' Clears the current selection, then searches the top-level rows in order for the matching ID,
    ''' and activates, selects and scrolls to the first match. With no match nothing stays selected,
    ''' and any exception is ignored.
    ''' </summary>
    Private Sub BringActiveRowIntoView(ByVal strID As String)

        Try

            dgPruefbuchDaten.ActiveRow = Nothing
            dgPruefbuchDaten.ActiveCell = Nothing

            dgPruefbuchDaten.Selected.Rows.Clear()
            dgPruefbuchDaten.Selected.Cells.Clear()
            dgPruefbuchDaten.Selected.Columns.Clear()

            Dim lngAkt As Long
            Dim aktUGR As Infragistics.Win.UltraWinGrid.UltraGridRow

            For lngAkt = 0 To dgPruefbuchDaten.Rows.Count - 1

                aktUGR = dgPruefbuchDaten.Rows(lngAkt)

                If aktUGR.Cells("IDPruefbuchDaten").Value.ToString = strID Then
                    dgPruefbuchDaten.ActiveRow = aktUGR
                    dgPruefbuchDaten.Selected.Rows.Add(aktUGR)
                    dgPruefbuchDaten.ActiveRowScrollRegion.ScrollRowIntoView(aktUGR)
                    Exit For
                End If

            Next

            dgPruefbuchDaten.Refresh()

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Finds this form's ribbon tab and selects the parent tab it is attached to. Nothing happens
    ''' when there is no parent, and errors such as a missing tab key are swallowed.
    ''' </summary>
    Public Sub PushRibbonGroup()

        Try

            Dim aktRibbonTab As Infragistics.Win.UltraWinToolbars.RibbonTab
            Dim aktRibbonTabPar As Infragistics.Win.UltraWinToolbars.RibbonTab

            aktRibbonTab = MainUltraToolbarsManager.Ribbon.Tabs("PruefbuchEingabe")

            aktRibbonTabPar = aktRibbonTab.AttachedParentTab

            If Not IsNothing(aktRibbonTabPar) Then
                aktRibbonTabPar.Ribbon.SelectedTab = aktRibbonTabPar
            End If

        Catch exp As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Set True by timStart_Tick just before loading, so only the first activation after loading
    ''' resets the grid and focuses the name field. Activations before that only select the ribbon
    ''' tab.
    ''' </summary>
    Dim bolFirstTime As Boolean

    Private Sub frmPruefbuchEingabe_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If bolFirstTime Then

            MakePruefbuchDatenSelectionClear()

            txtBezeichnung.Focus()

            bolFirstTime = False

            PushRibbonGroup()

        Else

            PushRibbonGroup()

        End If

    End Sub

    Private Sub frmPruefbuchEingabe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' The load is deferred to the timer so the form can show first; the data work then runs in
    ''' timStart_Tick.
    ''' </summary>
    Private Sub frmPruefbuchEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        timStart.Enabled = True
        timStart.Start()

    End Sub

    Dim bolFirstStart As Boolean = True

    ''' <summary>
    ''' bolFirstStart ensures the load runs once even if a second tick is already queued. Both the
    ''' main form and this form are enabled again at the end, whether loading succeeded or not.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timStart.Tick

        If bolFirstStart Then

            bolFirstStart = False

            timStart.Stop()
            timStart.Enabled = False

            bolFirstTime = True
            bolAufbau = True

            dsPruefbuch = New DataSet
            dsPruefbuchDaten = New DataSet

            Me.SuspendLayout()

            Try

                aktfrmHaupt.Enabled = False

                'Datenzugriff

                Try

                    ' If the connection cannot be opened, the form closes, the main form is
                    ' enabled again, and loading stops before any dataset is filled.
                    myConnData = New OleDb.OleDbConnection(strConnectionRead)
                    myConnData.Open()

                Catch exp As Exception

                    MsgBox(exp.Message)

                    Me.Close()

                    aktfrmHaupt.Enabled = True

                    Exit Sub

                End Try

                ' The order matters. Datenlesen may replace strIDPruefbuch before the detail query
                ' uses it, and the grid can only be bound and sized after its table is filled.
                Call Datenlesen()
                Call DatenlesenPruefbuchDaten()

                Call ListfillPruefbuchDaten()
                Call MakePruefbuchDatenSelectionClear()

                ' All reads are complete at this point; everything afterwards works on the
                ' in-memory datasets.
                myConnData.Close()
                myConnData.Dispose()

            Catch exp As Exception
                MsgBox(exp.Message)
                ' Only disposes the connection here; the flags and enabling steps below still run.
                myConnData.Dispose()
            End Try

            Me.Enabled = True

            Me.Refresh()

            Me.ResumeLayout()

            bolAufbau = False

            aktfrmHaupt.Enabled = True

            Me.BringToFront()

            PushRibbonGroup()
        End If

    End Sub

    Private Sub frmPruefbuchEingabe_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

    End Sub

    Private Sub dgPruefbuchDaten_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgPruefbuchDaten.DoubleClickRow

        ' Takes the cell text; an empty ID (the filter row) opens nothing, since the view offers no
        ' new entry.
        If e.Row.Cells("IDPruefbuchDaten").Text = "" Then Exit Sub
        Call openPruefbuchDaten(e.Row.Cells("IDPruefbuchDaten").Text)

    End Sub

    ''' <summary>
    ''' Clearing the selection first sets the label to the total row count, so the filtered count
    ''' must be written after it.
    ''' </summary>
    Private Sub dgPruefbuchDaten_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles dgPruefbuchDaten.AfterRowFilterChanged

        Call MakePruefbuchDatenSelectionClear()
        lblDatensaetze.Text = "Datensätze: " & dgPruefbuchDaten.Rows.FilteredInRowCount

    End Sub


    ''' <summary>
    ''' Opens the detail form in new mode, since an empty ID selects intArt 1.
    ''' </summary>
    Private Sub butNeuPruefbuchDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Call openPruefbuchDaten()

    End Sub

    Private Sub butEditPruefbuchDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEditPruefbuchDaten.Click

        ' Requires exactly one selected row; the ID is taken from that row's cell text.
        If dgPruefbuchDaten.Selected.Rows.Count = 1 Then

            Call openPruefbuchDaten(dgPruefbuchDaten.Selected.Rows(0).Cells("IDPruefbuchDaten").Text)

        Else

            MsgBox("Bitte wählen Sie einen Datensatz aus!", MsgBoxStyle.Information)

        End If

    End Sub

    ''' <summary>
    ''' Passes the header key and the shared detail dataset. A non-empty ID opens the detail form in
    ''' mode 2 for that row, and an empty ID opens it in mode 1. The form is modal with no control
    ''' box and is disposed once it returns.
    ''' </summary>
    Private Sub openPruefbuchDaten(Optional ByVal strID As String = "")

        Dim frmPD As New frmPruefbuchDatenEingabe

        frmPD.aktSTRIDPruefbuch = strIDPruefbuch
        frmPD.aktDSPruefbuchDaten = dsPruefbuchDaten

        If Not strID = "" Then
            frmPD.aktINTArt = 2
            frmPD.aktSTRIDPruefbuchDaten = strID
        Else
            frmPD.aktINTArt = 1
        End If

        'Fenstereigenschaften setzen
        frmPD.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        frmPD.MaximizeBox = False
        frmPD.MinimizeBox = False
        frmPD.ShowInTaskbar = False
        frmPD.ControlBox = False

        frmPD.StartPosition = FormStartPosition.CenterParent

        frmPD.ShowDialog()

        frmPD.Dispose()

    End Sub

    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks up a property of this form by name, ignoring case, through reflection, and returns it
    ''' only if it holds a Control. It returns Nothing when there is no such property or its value
    ''' is not a control.
    ''' </summary>
    Public Overridable Function FindControl(ByVal Name As String) As Control

        Dim fi As System.Reflection.PropertyInfo = Me.GetType().GetProperty(Name, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.IgnoreCase)
        If fi IsNot Nothing Then
            Dim [Object] As Object = fi.GetValue(Me, Nothing)
            If TypeOf [Object] Is Control Then
                Return DirectCast([Object], Control)
            End If
        End If

        Return Nothing
    End Function

End Class
