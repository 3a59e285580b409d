''' <summary>
''' Read-only view of one additional ("Zusatz") inspection book of the user file: the header and
''' the rows with their Zusatz value (ZWert) in a filterable grid. A row opens in
''' frmPruefbuchDatenEingabe.
''' </summary>
Public Class frmPruefbuchZEingabe

    ''' <summary>
    ''' Key of the book to show, which must be set before Load. Nothing is queried as an empty
    ''' string and so finds no header and no rows.
    ''' </summary>
    Public Property aktSTRIDPruefbuchZ() As String

    ''' <summary>
    ''' Filled in Load and handed as the same object to every detail dialog opened from the grid.
    ''' </summary>
    Dim dsPruefbuchDaten As New DataSet

    Public Sub New()

        InitializeComponent()

        Icon = My.Resources.FSVPBIcon

    End Sub

    Private Sub frmPruefbuchZEingabe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim dtKopf As New DataTable

        Try
            ' Both queries share this connection, and each Fill opens and closes it as needed.
            Using myConnData As New OleDb.OleDbConnection(strConnectionUserRead)

                Dim daData As New OleDb.OleDbDataAdapter("SELECT Bezeichnung, LBVIVersion, GueltigAb FROM staPruefbuchZ WHERE IDPruefbuchZ=?", myConnData)
                ' OleDb binds the ? placeholders by position, so the parameter name is ignored and
                ' only the order of the Add calls counts.
                daData.SelectCommand.Parameters.AddWithValue("@IDPruefbuchZ", If(aktSTRIDPruefbuchZ, ""))
                daData.Fill(dtKopf)

                ' Table and key named as in the standard book, so frmPruefbuchDatenEingabe shows a row.
                daData = New OleDb.OleDbDataAdapter("SELECT IDPruefbuchZDaten AS IDPruefbuchDaten, LG, ULG, Pos, FPos, ZWert, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung FROM staPruefbuchZDaten WHERE IDPruefbuchZ=? ORDER BY LG, ULG, Pos, FPos, Zeile", myConnData)
                daData.SelectCommand.Parameters.AddWithValue("@IDPruefbuchZ", If(aktSTRIDPruefbuchZ, ""))
                daData.Fill(dsPruefbuchDaten, "staPruefbuchDaten")

            End Using

            ' An unknown key returns no header row. The header fields then stay empty, while the
            ' grid is still bound and laid out.
            If dtKopf.Rows.Count > 0 Then
                txtBezeichnung.Text = dtKopf.Rows(0).Item("Bezeichnung").ToString
                txtLBVIVersion.Text = dtKopf.Rows(0).Item("LBVIVersion").ToString
                ' A null GueltigAb leaves the date picker unchanged.
                If Not IsDBNull(dtKopf.Rows(0).Item("GueltigAb")) Then dtpGueltigAb.Text = CDate(dtKopf.Rows(0).Item("GueltigAb")).ToShortDateString
            End If

            dgPruefbuchDaten.DataSource = dsPruefbuchDaten.Tables("staPruefbuchDaten")

            With dgPruefbuchDaten.DisplayLayout.Bands(0).Columns
                ' The four outline number columns are narrowed to a width of 40.
                For Each strKey As String In {"LG", "ULG", "Pos", "FPos"}
                    .Item(strKey).Width = 40
                Next
                .Item("IDPruefbuchDaten").Hidden = True
                .Item("Pos").Header.Caption = "Pos."
                .Item("FPos").Header.Caption = " "
                .Item("Pruefgut").Header.Caption = "Prüfgut"
                .Item("Pruefart").Header.Caption = "Prüfart"
                .Item("Haeufigkeit").Header.Caption = "Häufigkeit"
                .Item("ZWert").Header.Caption = "Zusatz"
            End With

            ' No filter is set yet, so this counts all loaded rows. AfterRowFilterChanged later
            ' shows only the rows that pass the filter.
            lblDatensaetze.Text = "Datensätze: " & dgPruefbuchDaten.Rows.Count

        Catch exp As Exception
            MsgBox(exp.Message)
        End Try

    End Sub

    Private Sub frmPruefbuchZEingabe_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Clears the active and selected row once the form is first shown, so the edit button asks
        ' for a choice until the user picks a row.
        dgPruefbuchDaten.ActiveRow = Nothing
        dgPruefbuchDaten.Selected.Rows.Clear()

    End Sub

    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick

        If e.Tool.Key = "frmPruefbuchZEingabeMnuBeenden" Then Me.Close()

    End Sub

    Private Sub dgPruefbuchDaten_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles dgPruefbuchDaten.AfterRowFilterChanged

        lblDatensaetze.Text = "Datensätze: " & dgPruefbuchDaten.Rows.FilteredInRowCount

    End Sub

    Private Sub dgPruefbuchDaten_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgPruefbuchDaten.DoubleClickRow

        Call openPruefbuchDaten(e.Row.Cells("IDPruefbuchDaten").Text)

    End Sub

    Private Sub butEditPruefbuchDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEditPruefbuchDaten.Click

        ' Exactly one selected row is needed. None or several rows show the hint instead.
        If dgPruefbuchDaten.Selected.Rows.Count = 1 Then
            Call openPruefbuchDaten(dgPruefbuchDaten.Selected.Rows(0).Cells("IDPruefbuchDaten").Text)
        Else
            MsgBox("Bitte wählen Sie einen Datensatz aus!", MsgBoxStyle.Information)
        End If

    End Sub

    Private Sub openPruefbuchDaten(ByVal strID As String)

        ' Opened as a fixed modal dialog without a control box, centred on this form. Using
        ' disposes it once ShowDialog returns.
        Using frmPD As New frmPruefbuchDatenEingabe With {.aktDSPruefbuchDaten = dsPruefbuchDaten, .aktINTArt = 2, .aktSTRIDPruefbuchDaten = strID,
                .FormBorderStyle = FormBorderStyle.FixedSingle, .MaximizeBox = False, .MinimizeBox = False, .ShowInTaskbar = False, .ControlBox = False, .StartPosition = FormStartPosition.CenterParent}
            frmPD.ShowDialog()
        End Using

    End Sub

    ''' <summary>
    ''' Selects this form's tab in the main window's ribbon while the form is the active MDI child.
    ''' </summary>
    Public Sub PushRibbonGroup()

        ' Uses the tab key PruefbuchZEingabe. When that tab has no attached parent tab, nothing is
        ' selected.
        Dim aktRibbonTabPar As Infragistics.Win.UltraWinToolbars.RibbonTab = MainUltraToolbarsManager.Ribbon.Tabs("PruefbuchZEingabe").AttachedParentTab
        If Not IsNothing(aktRibbonTabPar) Then
            aktRibbonTabPar.Ribbon.SelectedTab = aktRibbonTabPar
        End If

    End Sub

    ''' <summary>
    ''' Runs on each activation, so switching back to this child reselects its tab.
    ''' </summary>
    Private Sub frmPruefbuchZEingabe_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        PushRibbonGroup()

    End Sub

End Class
