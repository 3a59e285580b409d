''' <summary>
''' List of the standard inspection books: the active books of staPruefbuch (the same rows as
''' dtPruefbuch in MakeStart) with LB-VI version and validity. The selected book opens in
''' frmPruefbuchEingabe as a maximised MDI child. frmPruefbuchZListe inherits this list.
''' </summary>
Public Class frmPruefbuchListe

    ' Query and connection of the list; column ID holds the book's key.
    Protected strSqlListe As String = "SELECT IDPruefbuch AS ID, Bezeichnung, LBVIVersion, GueltigAb, GueltigBis FROM staPruefbuch WHERE (nAktiv IS NULL OR nAktiv = 0) ORDER BY Bezeichnung, GueltigAb DESC"
    Protected strConnectionListe As String = strConnectionRead

    Public Sub New()

        InitializeComponent()

        Icon = My.Resources.FSVPBIcon

    End Sub

    Private Sub frmPruefbuchListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim dtListe As New DataTable

        Try
            Using myConnData As New OleDb.OleDbConnection(strConnectionListe), daData As New OleDb.OleDbDataAdapter(strSqlListe, myConnData)
                daData.Fill(dtListe)
            End Using
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try

        dgPruefbuch.DataSource = dtListe

        With dgPruefbuch.DisplayLayout.Bands(0).Columns
            .Item("ID").Hidden = True
            .Item("Bezeichnung").Width = 500
            .Item("LBVIVersion").Header.Caption = "LB VI Version"
            .Item("GueltigAb").Header.Caption = "Gültig ab"
            .Item("GueltigAb").Format = "d"
            .Item("GueltigBis").Header.Caption = "Gültig bis"
            .Item("GueltigBis").Format = "d"
        End With

        lblDatensaetze.Text = "Datensätze: " & dtListe.Rows.Count

    End Sub

    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick

        Select Case e.Tool.Key
            Case "frmPruefbuchListeMnuPruefbuchOeffnen"
                Call butEditPruefbuch_Click(Nothing, Nothing)
            Case "frmPruefbuchListeMnuBeenden"
                Me.Close()
        End Select

    End Sub

    Private Sub butEditPruefbuch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEditPruefbuch.Click

        If dgPruefbuch.Selected.Rows.Count = 1 Then
            Call openPruefbuch(dgPruefbuch.Selected.Rows(0).Cells("ID").Text)
        Else
            MsgBox("Bitte wählen Sie ein Prüfbuch aus!", MsgBoxStyle.Information)
        End If

    End Sub

    Private Sub dgPruefbuch_DoubleClickRow(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles dgPruefbuch.DoubleClickRow

        Call openPruefbuch(e.Row.Cells("ID").Text)

    End Sub

    Private Sub openPruefbuch(ByVal strID As String)

        Dim frmP As Form = NeuesPruefbuchFenster(strID)
        frmP.MdiParent = Me.MdiParent
        frmP.WindowState = FormWindowState.Maximized
        frmP.Show()

    End Sub

    ''' <summary>
    ''' The view of an existing book (mode 2, as frmPruefbuchEingabe expects it).
    ''' </summary>
    Protected Overridable Function NeuesPruefbuchFenster(ByVal strID As String) As Form

        Dim frmPE As New frmPruefbuchEingabe
        frmPE.aktSTRIDPruefbuch = strID
        frmPE.aktINTArt = 2
        Return frmPE

    End Function

    ''' <summary>
    ''' Selects this form's tab in the main window's ribbon while the form is the active MDI child.
    ''' </summary>
    Public Sub PushRibbonGroup()

        Dim aktRibbonTabPar As Infragistics.Win.UltraWinToolbars.RibbonTab = MainUltraToolbarsManager.Ribbon.Tabs("PruefbuchListe").AttachedParentTab
        If Not IsNothing(aktRibbonTabPar) Then
            aktRibbonTabPar.Ribbon.SelectedTab = aktRibbonTabPar
        End If

    End Sub

    Private Sub frmPruefbuchListe_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        PushRibbonGroup()

    End Sub

End Class
