''' <summary>
''' Liste der Projekte (dtProjekte) mit Filterzeile. Das Menüband legt ein Projekt mit dem Import-Assistenten
''' an, öffnet das gewählte Projekt (frmProjekteEingabe) oder tauscht sein Prüfbuch.
''' </summary>
Public Class frmProjekteListe

    Public Sub New()

        InitializeComponent()

        ' Assigning the icon after InitializeComponent replaces whatever icon the designer code
        ' set.
        Icon = My.Resources.FSVPBIcon

    End Sub

    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick

        ' Tool keys are matched as literal strings; a key not listed here does nothing.
        Select Case e.Tool.Key

            Case "frmProjekteListeMnuProjektNeu"

                AssistentZeigen(New frmProjektAssistent)

            Case "frmProjekteListeMnuProjektOeffnen"

                ' AuswahlPruefen lets this run only with exactly one selected row, so Rows(0) is
                ' that row; the ID is passed as the cell's display text.
                If AuswahlPruefen() Then ProjektOeffnen(dgProjekte.Selected.Rows(0).Cells("IDProjekt").Text)

            Case "frmProjekteListeMnuProjektPruefbuchTauschen"

                If AuswahlPruefen() Then
                    ' The project ID is set before the dialog opens, and AssistentZeigen reads
                    ' aktSTRIDProjekt back afterwards to select the row again.
                    Dim frmPAC As New frmProjektAssistentChange
                    frmPAC.aktSTRIDProjekt = dgProjekte.Selected.Rows(0).Cells("IDProjekt").Text
                    AssistentZeigen(frmPAC)
                End If

            Case "frmProjekteListeMnuBeenden"

                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' Zeigt dtProjekte, das MakeStart jedes Mal neu anlegt, mit der Bezeichnung des Prüfbuchs.
    ''' </summary>
    Public Sub ListFill()

        ' The Contains guard keeps Add from throwing a duplicate-column error when the column
        ' already exists, since ListFill runs on Load and again after each save.
        If Not dtProjekte.Columns.Contains("Pruefbuch") Then dtProjekte.Columns.Add("Pruefbuch", GetType(String))
        For Each drP As DataRow In dtProjekte.Rows
            ' Single quotes in the ID are doubled so the value stays one valid literal in the
            ' Select filter; an ID O'K becomes 'O''K'.
            Dim drPB() As DataRow = dtPruefbuch.Select("IDPruefbuch='" & drP("IDPruefbuch").ToString.Replace("'", "''") & "'")
            ' With no matching Prüfbuch the cell gets an empty string; with several matches the
            ' first one is used.
            drP("Pruefbuch") = If(drPB.Length > 0, drPB(0)("Bezeichnung"), "")
        Next
        ' Writing the lookup values marks every row as Modified; AcceptChanges sets them back to
        ' Unchanged.
        dtProjekte.AcceptChanges()

        dgProjekte.DataSource = dtProjekte.DefaultView

        ' The band's columns exist only once DataSource is bound, so this block must follow the
        ' binding above.
        With dgProjekte.DisplayLayout.Bands(0).Columns
            .Item("IDProjekt").Hidden = True
            .Item("IDPruefbuch").Hidden = True
            .Item("Projektkennung").Header.Caption = "Bezeichnung"
            .Item("Projektkennung").Width = 450
            .Item("Erstelldatum").Header.Caption = "Erstellt am"
            .Item("Erstelldatum").Width = 130
            .Item("Pruefbuch").Header.Caption = "Prüfbuch"
            .Item("Pruefbuch").Width = 350
        End With

        dgProjekte.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
        dgProjekte.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        dgProjekte.DisplayLayout.Override.FilterRowPrompt = "Klicken Sie hier, um Zeilen zu filtern..."

        ' Runs after binding, so the grid starts with no row selected and the count label reflects
        ' the rows just loaded.
        MakeProjekteSelectionClear()

    End Sub

    Private Sub MakeProjekteSelectionClear()

        dgProjekte.ActiveRow = Nothing
        dgProjekte.Selected.Rows.Clear()

        ' FilteredInRowCount counts only rows that pass the filter row; 40 rows with a filter that
        ' leaves 5 shows "Datensätze: 5".
        lblDatensaetze.Text = "Datensätze: " & dgProjekte.Rows.FilteredInRowCount

    End Sub

    ''' <summary>
    ''' Wählt die Zeile des Projekts strID und rollt zu ihr.
    ''' </summary>
    Public Sub BringActiveRowIntoView(ByVal strID As String)

        MakeProjekteSelectionClear()

        For Each aktUGR As Infragistics.Win.UltraWinGrid.UltraGridRow In dgProjekte.Rows
            ' IDs are compared as strings and only the first match is taken; if none matches, the
            ' selection stays cleared.
            If aktUGR.Cells("IDProjekt").Value.ToString = strID Then
                dgProjekte.ActiveRow = aktUGR
                dgProjekte.Selected.Rows.Add(aktUGR)
                dgProjekte.ActiveRowScrollRegion.ScrollRowIntoView(aktUGR)
                Exit For
            End If
        Next

    End Sub

    Private Function AuswahlPruefen() As Boolean

        ' MaxSelectedRows is 1, so the count is 0 or 1 and the message appears only when nothing
        ' is selected.
        If dgProjekte.Selected.Rows.Count = 1 Then Return True
        MsgBox("Bitte wählen Sie einen Datensatz aus!", MsgBoxStyle.Information)
        Return False

    End Function

    ''' <summary>
    ''' Zeigt den Assistenten modal wie frmHaupt.openFormShowDialog. Hat er gespeichert, werden die Daten neu
    ''' geladen und das Projekt gewählt.
    ''' </summary>
    Private Sub AssistentZeigen(ByVal frmAssistent As Object)

        ' The parameter is Object, so these members are resolved late at run time; a form without
        ' aktBOLGeaendert or aktSTRIDProjekt fails only when the call is reached.
        frmAssistent.FormBorderStyle = FormBorderStyle.FixedSingle
        frmAssistent.MaximizeBox = False
        frmAssistent.MinimizeBox = False
        frmAssistent.ShowInTaskbar = False
        frmAssistent.ControlBox = False
        frmAssistent.StartPosition = FormStartPosition.CenterParent
        frmAssistent.ShowDialog()

        ' The data is reloaded first, then the list is refilled, and only then can the row be
        ' found and selected.
        If frmAssistent.aktBOLGeaendert Then
            MakeStart()
            ListFill()
            BringActiveRowIntoView(frmAssistent.aktSTRIDProjekt)
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        frmAssistent.Dispose()

    End Sub

    ''' <summary>
    ''' Öffnet das Projekt als maximiertes MDI-Kind wie frmHaupt.openFormShow; ein schon offenes wird gewählt.
    ''' </summary>
    Private Sub ProjektOeffnen(ByVal strID As String)

        ' MdiParent must be set for this loop; it keeps a second window from opening for the same
        ' project.
        For Each frmAkt As Form In MdiParent.MdiChildren
            If TypeOf frmAkt Is frmProjekteEingabe AndAlso CType(frmAkt, frmProjekteEingabe).aktSTRIDProjekt = strID Then
                frmAkt.Select()
                Exit Sub
            End If
        Next

        Dim frmPE As New frmProjekteEingabe
        frmPE.aktSTRIDProjekt = strID
        frmPE.aktfrmProjekteListe = Me
        frmPE.MdiParent = MdiParent
        frmPE.WindowState = FormWindowState.Maximized
        frmPE.Show()

    End Sub

    ''' <summary>
    ''' Wählt im Menüband des Hauptfensters den Tab dieser Liste, solange er dort gezeigt wird.
    ''' </summary>
    Public Sub PushRibbonGroup()

        ' Any exception here, for example a missing "ProjekteListe" tab, is caught and ignored, so
        ' activation goes on.
        Try
            Dim aktRibbonTabPar As Infragistics.Win.UltraWinToolbars.RibbonTab = MainUltraToolbarsManager.Ribbon.Tabs("ProjekteListe").AttachedParentTab
            ' When the tab is not attached to a parent tab, AttachedParentTab is Nothing and no
            ' tab is selected.
            If Not IsNothing(aktRibbonTabPar) Then aktRibbonTabPar.Ribbon.SelectedTab = aktRibbonTabPar
        Catch exp As Exception
        End Try

    End Sub

    Private Sub frmProjekteListe_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ' Runs on every activation, so switching back to this MDI child selects its tab again.
        PushRibbonGroup()
    End Sub

    Private Sub frmProjekteListe_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ListFill()
    End Sub

    Private Sub dgProjekte_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgProjekte.InitializeLayout

        e.Layout.GroupByBox.Hidden = True
        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        ' One selectable row plus RowSelect clicks give the single full-row selection that
        ' AuswahlPruefen checks for.
        e.Layout.Override.MaxSelectedRows = 1
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(250, 226, 226)

    End Sub

    Private Sub dgProjekte_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgProjekte.DoubleClickRow
        ' The clicked row comes with the event, so no selection check is needed.
        ProjektOeffnen(e.Row.Cells("IDProjekt").Text)
    End Sub

    Private Sub dgProjekte_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles dgProjekte.AfterRowFilterChanged
        ' Clearing on every filter change keeps a row the filter hides from staying selected and
        ' updates the count label.
        MakeProjekteSelectionClear()
    End Sub

End Class
