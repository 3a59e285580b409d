' Shows a form that tests the access rights on the configured data folder and on the data file
' inside it, each on its own tab. Loading the form only starts a timer, and its first tick runs
' MakeDaten, which calls PermissionsLesen once for the folder and once for the file.
' PermissionsLesen writes a timestamped log into the tab's text box, colors the tab green or red
' by whether write access was found, and binds a rights table to the tab's grid. Grid layout is
' set in two steps: shared options in the InitializeLayout handler when data is bound, then
' per-column settings in ListfillDatenpfad.
Option Strict Off
Option Explicit On

Imports Infragistics.Win

Public Class frmDBPfadACLTesten

    Public bolStart As Boolean
    Private bolAufbau As Boolean
    ''' <summary>
    ''' Guards the timer tick so the tests run only once, even if another tick arrives before the
    ''' timer is stopped.
    ''' </summary>
    Private bolFirstTime As Boolean = True

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

    ''' <summary>
    ''' The checks run from the timer rather than from Load, so the form is already shown when they
    ''' start. Any exception from the checks lands in the Catch here, which resets the wait cursor
    ''' that PermissionsLesen may have left and reports the message.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirstTime Then
            bolFirstTime = False
            timStart.Stop()
            timStart.Enabled = False

            Me.SuspendLayout()
            Try
                tabGesamt.Tabs("Lizenzkey").Visible = True
                tabGesamt.Tabs("Lizenzkey").Enabled = True

                MakeDaten()

                Application.DoEvents()
            Catch ex As Exception
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            End Try
            Me.ResumeLayout()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Only arms the timer; the checks themselves run in timStart_Tick.
    ''' </summary>
    Private Sub frmDBPfadACLTesten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        timStart.Enabled = True
        timStart.Start()
    End Sub

    Private Sub frmDBPfadACLTesten_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub butTab1Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Abbruch.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The file path is built by appending to strSYSDBPfad, so the folder setting must have no
    ''' trailing backslash. For example, C:\Daten gives C:\Daten\RENBEDORPruef7.fgd.
    ''' </summary>
    Private Sub MakeDaten()

        'Den Datenpfad testen
        PermissionsLesen(strSYSDBPfad, 1)
        'Die Datendatei testen
        PermissionsLesen(strSYSDBPfad & "\RENBEDORPruef7.fgd", 2)
    End Sub


    ''' <summary>
    ''' intArt selects which tab's controls receive the result: 1 for the folder tab, 2 for the file
    ''' tab. Any other value leaves the three control variables unset, and their first use below
    ''' then throws. Example: PermissionsLesen(path, 2) writes to txtMeldungDatendatei, binds
    ''' dgListeDatendatei and colors tabPermDatenDatei.
    ''' </summary>
    Private Sub PermissionsLesen(ByVal strAktPfad As String, ByVal intArt As Short)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim txtMeldung As UltraWinEditors.UltraTextEditor
        Dim dgAkt As UltraWinGrid.UltraGrid
        Dim tabAkt As UltraWinTabControl.UltraTabPageControl

        Select Case intArt
            Case 1
                txtMeldung = txtMeldungDatenpfad
                dgAkt = dgListeDatenpfad
                tabAkt = tabPermDatenPfad
            Case 2
                txtMeldung = txtMeldungDatendatei
                dgAkt = dgListeDatendatei
                tabAkt = tabPermDatenDatei
        End Select

        ' Unbinding first keeps an earlier result from showing when no usable rights are found,
        ' since the grid is only rebound in the bolInOrdnung branch.
        dgAkt.DataSource = Nothing

        txtMeldung.Text = Now.ToShortDateString & " " & Now.ToLongTimeString & vbNewLine
        ' The cursor goes back to normal right after this call and the text box is refreshed, so
        ' the tested path is visible before the rights table is built.
        Dim acRight As modFileDirRights.AccessRightsDetail = CheckAccountRights(strAktPfad)
        txtMeldung.Text &= strAktPfad & " wurde getestet." & vbNewLine
        txtMeldung.Refresh()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' When bolInOrdnung is false no table is built and the grid stays empty; the tab is marked
        ' red, the same as for missing write access.
        If acRight.bolInOrdnung Then

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Dim arTabelle As New DataTable
            MakeAccountRightsTable(acRight, arTabelle)
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' Either full control or write permission counts as write access.
            If acRight.bolFullControl Or acRight.bolWrite Then
                'Schreibzugriff 
                txtMeldung.Text &= "Schreibzugriff vorhanden!"
                ' Each branch makes a new Appearance with both gradient colors set alike, so the
                ' tab shows one solid color.
                Dim apr As New Infragistics.Win.Appearance
                apr.BackColor = Color.Green
                apr.BackColor2 = Color.Green
                apr.ForeColor = Color.White
                tabAkt.Tab.Appearance = apr

            Else
                'Schreibzugriff 
                txtMeldung.Text &= "Schreibzugriff NICHT vorhanden!"
                Dim apr As New Infragistics.Win.Appearance
                apr.BackColor = Color.Red
                apr.BackColor2 = Color.Red
                apr.ForeColor = Color.White
                tabAkt.Tab.Appearance = apr
            End If

            ' Binding raises the grid's InitializeLayout, so the shared layout from
            ' dgListe_InitializeLayout is in place before ListfillDatenpfad sets the columns.
            dgAkt.DataSource = arTabelle.DefaultView

            ListfillDatenpfad(dgAkt)
        Else

            'Schreibzugriff 
            txtMeldung.Text &= "Schreibzugriff NICHT vorhanden!"
            Dim apr As New Infragistics.Win.Appearance
            apr.BackColor = Color.Red
            apr.BackColor2 = Color.Red
            apr.ForeColor = Color.White
            tabAkt.Tab.Appearance = apr
        End If

    End Sub

    ''' <summary>
    ''' Expects band 0 to hold the columns Berechtigungen, Zulassen and Verweigern, so it must run
    ''' after the rights table is bound. It locks column moving, swapping and sizing, disables the
    ''' cells, and centers the two flag columns. It also fixes all three headers with no fix
    ''' indicator shown.
    ''' </summary>
    Private Sub ListfillDatenpfad(ByRef dgAkt As Infragistics.Win.UltraWinGrid.UltraGrid)

        With dgAkt.DisplayLayout.Bands(0)
            .Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed
            .Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed

            .Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.None

            .Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
            .Override.WrapHeaderText = Infragistics.Win.DefaultableBoolean.False

            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select

            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        End With

        With dgAkt.DisplayLayout.Bands(0).Columns
            .Item("Berechtigungen").Width = 300
            .Item("Zulassen").Width = 100
            .Item("Verweigern").Width = 100

            .Item("Berechtigungen").Header.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
            .Item("Berechtigungen").Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle

            .Item("Zulassen").Header.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
            .Item("Zulassen").Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle

            .Item("Verweigern").Header.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
            .Item("Verweigern").Header.Appearance.ImageVAlign = Infragistics.Win.VAlign.Middle

            .Item("Berechtigungen").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            .Item("Berechtigungen").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
            .Item("Zulassen").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            .Item("Zulassen").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
            .Item("Verweigern").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
            .Item("Verweigern").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True

            .Item("Berechtigungen").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Item("Zulassen").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Item("Verweigern").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Center

            'Spalte fixieren
            .Item("Berechtigungen").Header.Fixed = True
            .Item("Berechtigungen").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            'Spalte fixieren
            .Item("Zulassen").Header.Fixed = True
            .Item("Zulassen").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
            'Spalte fixieren
            .Item("Verweigern").Header.Fixed = True
            .Item("Verweigern").Header.FixedHeaderIndicator = Infragistics.Win.UltraWinGrid.FixedHeaderIndicator.None
        End With

    End Sub

    ''' <summary>
    ''' Handles both grids, so any change here affects the folder tab and the file tab alike. The
    ''' settings make the grid read only with single-row selection: no add, delete or update, and a
    ''' cell click selects the whole row.
    ''' </summary>
    Private Sub dgListe_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgListeDatendatei.InitializeLayout, dgListeDatenpfad.InitializeLayout

        e.Layout.UseFixedHeaders = True
        e.Layout.GroupByBox.Hidden = True

        'die Optik des Grid festlegen
        e.Layout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand

        e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        'immer nur einen Datensatz markierbar
        e.Layout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single

        e.Layout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        e.Layout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False

        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.MaxSelectedRows = 1
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect

        'alternieren die Zeile
        e.Layout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(&HFA, &HE2, &HE2)

    End Sub

End Class
