' Lets the user choose which print columns are used by ticking the bolAnzeigen flag of each row in
' the tabPrintConfig table, then stores the whole dataset as XML with its schema in one
' staLizenzenNews row per workstation. On the first activation the form binds the table to the
' grid and sets the select-all checkbox from the rows. Grid edits and the checkbox keep each other
' in step, and the bolAufbau flag stops the checkbox handler from rewriting rows while code is
' setting the checkbox. butWeiter stays hidden until something is edited; clicking it saves and,
' on success, sets aktBOLGeaendert and closes.
Imports System.Data.OleDb

Public Class frmPrintKonfiguration

    Private bolAktGeaendert As Boolean = False
    ''' <summary>
    ''' Public so the code that opened the dialog can read it after closing; it becomes True only
    ''' after a successful save in butWeiter_Click, so cancelling leaves it False.
    ''' </summary>
    Public Property aktBOLGeaendert() As Boolean
        Get
            Return bolAktGeaendert
        End Get
        Set(ByVal value As Boolean)
            bolAktGeaendert = value
        End Set
    End Property

    ''' <summary>
    ''' Starts True so that setting chkMarkieren during the first load does not push its state into
    ''' every row; cleared after the load and raised again only around MakeCheckChecked in
    ''' AfterCellUpdate.
    ''' </summary>
    Private bolAufbau As Boolean = True
    ''' <summary>
    ''' Activated fires each time the form regains focus; this flag makes the load and the hiding of
    ''' butWeiter run only once.
    ''' </summary>
    Private bolFirstTime As Boolean = True

    ''' <summary>
    ''' An ArgumentException is swallowed with no message, and any other exception shows only its
    ''' type name; in both cases the steps after the failing one are skipped.
    ''' </summary>
    Private Sub Datenlesen()
        Try
            MakeCheckChecked()
            ListfillPrintTabelleConfig()
        Catch ex As ArgumentException

        Catch ex As Exception
            MsgBox(ex.GetType.ToString)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Ticks the checkbox only if every row has bolAnzeigen True; DBNull counts as not ticked.
    ''' Example: rows True, DBNull, True give unchecked. An empty table leaves it checked. The sort
    ''' order passed to Select does not change the result.
    ''' </summary>
    Private Sub MakeCheckChecked()
        Dim bolAllesChecked As Boolean = True
        For Each RowPrintConfig As DataRow In dsPrintTabelleConfig.Tables("tabPrintConfig").Select("", "intPosition, strBezeichnung")
            If IsDBNull(RowPrintConfig.Item("bolAnzeigen")) Then
                bolAllesChecked = False
            Else
                If RowPrintConfig.Item("bolAnzeigen") = False Then
                    bolAllesChecked = False
                End If
            End If
        Next RowPrintConfig
        chkMarkieren.Checked = bolAllesChecked
    End Sub

    ''' <summary>
    ''' Returns True only when the connection, the read and the update all succeed; each early Exit
    ''' Function returns the default False.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        Dim bolDatenGespeichert As Boolean = False

        ' Marks all grid edits as accepted before serialising; WriteSchema puts the table
        ' structure into the XML, so the table can be rebuilt from the stored text alone.
        dsPrintTabelleConfig.AcceptChanges()
        Dim writer As New System.IO.StringWriter
        dsPrintTabelleConfig.WriteXml(writer, XmlWriteMode.WriteSchema)
        Dim strPrintTabelleConfig As String = writer.ToString
        writer.Dispose()

        Dim cn As OleDbConnection = New OleDbConnection(strConnectionWrite)
        ' If the connection can't be opened, or the row can't be read or written below, the
        ' function leaves with False, so the dialog stays open.
        Try
            cn.Open()
        Catch ex As Exception
            cn.Dispose()
            Exit Function
        End Try

        Dim da As OleDbDataAdapter
        Dim dt As New DataTable

        Dim strSQL As String
        strSQL = "SELECT IDLizenzenNews, Bezeichnung, Inhalt, Von, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staLizenzenNews"
        ' One configuration row per workstation: the name is fixed and AenderungVon must equal the
        ' workstation name. OleDb binds the ? by position, so the parameter name is not used.
        strSQL = strSQL & " WHERE Bezeichnung ='PrintTabelleConfig'" & " AND " & "AenderungVon=?"

        Dim cmd As New OleDbCommand(strSQL, cn)
        ' A Nothing workstation name is sent as an empty string, so it matches only rows whose
        ' AenderungVon is empty, not NULL.
        cmd.Parameters.AddWithValue("@AenderungVon", If(strSYSArbeitsplatz, String.Empty))
        Try
            da = New OleDbDataAdapter(cmd)
            da.Fill(dt)
            da.Dispose()
            cmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "RENBEDOR Prüfbuch")
            ' Without the row nothing can be written, so the dialog stays open as well.
            cn.Dispose()
            Exit Function
        Finally
            da.Dispose()
            cmd.Dispose()
        End Try

        Dim RowPrintConfig As DataRow
        ' Reuses the first stored row if there is one; otherwise it adds a new row with a fresh
        ' GUID key. The row state (Added or Modified) decides whether Update at 111 runs an INSERT
        ' or an UPDATE.
        If dt.Rows.Count > 0 Then
            RowPrintConfig = dt.Rows(0)
        Else
            RowPrintConfig = dt.NewRow
            RowPrintConfig.Item("IDLizenzenNews") = System.Guid.NewGuid.ToString
            RowPrintConfig.Item("Bezeichnung") = "PrintTabelleConfig"
            RowPrintConfig.Item("AenderungVon") = strSYSArbeitsplatz
            dt.Rows.Add(RowPrintConfig)
        End If

        RowPrintConfig.Item("Inhalt") = strPrintTabelleConfig
        RowPrintConfig.Item("Aenderung") = Now()

        ' This unfiltered select is not run by Update. OleDbCommandBuilder uses it to build the
        ' INSERT and UPDATE commands, and the UPDATE needs the table's key column in this list.
        strSQL = "SELECT IDLizenzenNews, Bezeichnung, Inhalt, Von, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staLizenzenNews"
        Try
            da = New OleDb.OleDbDataAdapter(strSQL, cn)
            Dim cb As New OleDbCommandBuilder(da)
            da.InsertCommand = cb.GetInsertCommand
            da.UpdateCommand = cb.GetUpdateCommand
            da.Update(dt)
            dt.AcceptChanges()
            cb.Dispose()
            da.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "RENBEDOR Prüfbuch")
            cn.Dispose()
            Exit Function
        Finally

        End Try
        ' Reached only on success; every failure path above disposes the connection and leaves
        ' before this point.
        cn.Close()
        cn.Dispose()
        dt.Dispose()

        bolDatenGespeichert = True
        Return bolDatenGespeichert

    End Function

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.FSVPBIcon

    End Sub

    ''' <summary>
    ''' Hides butWeiter before loading, so it shows only after an edit made by the user, not by the
    ''' load itself.
    ''' </summary>
    Private Sub frmPrintKonfiguration_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bolFirstTime Then
            bolFirstTime = False
            butWeiter.Visible = False
            Datenlesen()
            bolAufbau = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the checkbox state into every row whose value differs and shows butWeiter only if a
    ''' row changed. DBNull rows are written only when checking. Example: unchecking leaves DBNull
    ''' rows as DBNull and sets True rows to False.
    ''' </summary>
    Private Sub chkMarkieren_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMarkieren.CheckedChanged
        If bolAufbau = True Then
            Exit Sub
        End If
        For Each RowPrintConfig As DataRow In dsPrintTabelleConfig.Tables("tabPrintConfig").Rows
            If IsDBNull(RowPrintConfig.Item("bolAnzeigen")) Then
                If chkMarkieren.Checked = True Then
                    RowPrintConfig.Item("bolAnzeigen") = chkMarkieren.Checked
                    butWeiter.Visible = True
                End If
            Else
                If RowPrintConfig.Item("bolAnzeigen") = True Then
                    If chkMarkieren.Checked = False Then
                        RowPrintConfig.Item("bolAnzeigen") = chkMarkieren.Checked
                        butWeiter.Visible = True
                    End If
                Else
                    If chkMarkieren.Checked = True Then
                        RowPrintConfig.Item("bolAnzeigen") = chkMarkieren.Checked
                        butWeiter.Visible = True
                    End If
                End If
            End If
        Next RowPrintConfig
        ' Refreshes the grid so that rows changed in the table show their new values.
        dgPrintTabelleConfig.Refresh()
    End Sub

    Private Sub frmPrintKonfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub frmPrintKonfiguration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub butTab1Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Abbruch.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' If the save fails, the form stays open and aktBOLGeaendert keeps its value.
    ''' </summary>
    Private Sub butWeiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWeiter.Click
        If Datenschreiben() = True Then
            bolAktGeaendert = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Binds the grid to the table's DefaultView, sorted by intPosition and then by name, so rows
    ''' show in print order. Only the bolAnzeigen cells can be edited, and rows cannot be added or
    ''' deleted.
    ''' </summary>
    Public Sub ListfillPrintTabelleConfig()

        'Konfiguration - Tabelle für Ausdruck
        dsPrintTabelleConfig.Tables("tabPrintConfig").DefaultView.Sort = "intPosition, strBezeichnung"
        ' Commits the rows before binding, so changes made earlier count as the saved baseline.
        dsPrintTabelleConfig.Tables("tabPrintConfig").AcceptChanges()
        dgPrintTabelleConfig.DataSource = dsPrintTabelleConfig.Tables("tabPrintConfig").DefaultView

        With dgPrintTabelleConfig.DisplayLayout.Bands(0)
            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            .Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed
            .Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.False
            ' A header click selects instead of sorting, so users cannot change the intPosition
            ' order.
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select 'nicht sortierbar für Anwender
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            .Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            .Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True

        End With
        Dim objColumns As Infragistics.Win.UltraWinGrid.ColumnsCollection = dgPrintTabelleConfig.DisplayLayout.Bands(0).Columns
        objColumns.Item("intPosition").Hidden = True
        objColumns.Item("strKey").Hidden = True
        objColumns.Item("strBezeichnung").Header.Caption = "Spalte"
        objColumns.Item("strBezeichnung").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
        objColumns.Item("strBezeichnung").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        objColumns.Item("strBezeichnung").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        objColumns.Item("strBezeichnung").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        objColumns.Item("strBezeichnung").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
        objColumns.Item("strBezeichnung").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

        objColumns.Item("bolAnzeigen").Header.Caption = "Drucken"
        objColumns.Item("bolAnzeigen").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
        objColumns.Item("bolAnzeigen").Header.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle
        objColumns.Item("bolAnzeigen").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        objColumns.Item("bolAnzeigen").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        objColumns.Item("bolAnzeigen").CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit

        objColumns.Item("strBezeichnung").Width = 550
        objColumns.Item("bolAnzeigen").Width = 200

        dgPrintTabelleConfig.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree
        dgPrintTabelleConfig.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows

    End Sub

    ''' <summary>
    ''' Refreshes first so pending cell edits are drawn, clears the active row, active cell and all
    ''' selections, then sets the two visible columns back to their fixed widths.
    ''' </summary>
    Private Sub MakeProjektDatenSelectionClear()
        dgPrintTabelleConfig.Refresh()
        dgPrintTabelleConfig.ActiveRow = Nothing
        dgPrintTabelleConfig.ActiveCell = Nothing
        dgPrintTabelleConfig.Selected.Rows.Clear()
        dgPrintTabelleConfig.Selected.Cells.Clear()
        dgPrintTabelleConfig.Selected.Columns.Clear()

        Dim objColumns As Infragistics.Win.UltraWinGrid.ColumnsCollection = dgPrintTabelleConfig.DisplayLayout.Bands(0).Columns
        objColumns.Item("strBezeichnung").Width = 550
        objColumns.Item("bolAnzeigen").Width = 200

        dgPrintTabelleConfig.Refresh()
    End Sub

    ''' <summary>
    ''' Raises bolAufbau while MakeCheckChecked sets the checkbox. Without it, unticking one row
    ''' would uncheck chkMarkieren, and CheckedChanged would then untick every row.
    ''' </summary>
    Private Sub dgPrintTabelleConfig_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles dgPrintTabelleConfig.AfterCellUpdate
        butWeiter.Visible = True
        bolAufbau = True
        MakeCheckChecked()
        bolAufbau = False
    End Sub

    ''' <summary>
    ''' Any text change in the grid shows the save button, even before a cell value is committed.
    ''' </summary>
    Private Sub dgPrintTabelleConfig_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgPrintTabelleConfig.TextChanged
        butWeiter.Visible = True
    End Sub
    ''' <summary>
    ''' Entering edit mode already counts as a change for showing butWeiter.
    ''' </summary>
    Private Sub dgPrintTabelleConfig_AfterEnterEditMode(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgPrintTabelleConfig.AfterEnterEditMode
        butWeiter.Visible = True
    End Sub

    Private Sub dgPrintTabelleConfig_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgPrintTabelleConfig.InitializeLayout
        e.Layout.GroupByBox.Hidden = True
        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        e.Layout.Override.MaxSelectedRows = 0
        ' One click puts a cell into edit mode, so a single click can toggle a bolAnzeigen
        ' checkbox.
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit
        e.Layout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(250, 226, 226)
    End Sub

    Private Sub dgPrintTabelleConfig_InitializeRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) Handles dgPrintTabelleConfig.InitializeRow
    End Sub


End Class
