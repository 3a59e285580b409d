Imports System.IO

''' <summary>
''' Liste der gespeicherten Update-Protokolle in strSYSDirectoryProtokolle (Name, Datum, Größe), daneben
''' der Text des gewählten Protokolls.
''' </summary>
Public Class frmProtokolleListe

    ''' <summary>
    ''' The grid is bound to this sorted view, and SelectionChanged takes the file name from the
    ''' view row at the grid's active row index, so both must list the rows in the same order.
    ''' </summary>
    Private dvProtokolle As DataView

    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.FSVPBIcon
    End Sub

    Private Sub frmProtokolleListe_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call ListFill()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from disk on each call. Only files directly in the folder are listed, and
    ''' a missing folder gives an empty list with the count 0.
    ''' </summary>
    Public Sub ListFill()
        Dim dtProtokolle As New DataTable
        dtProtokolle.Columns.Add("Name", GetType(String))
        dtProtokolle.Columns.Add("Datum", GetType(Date))
        dtProtokolle.Columns.Add("Groesse", GetType(String))
        If Directory.Exists(strSYSDirectoryProtokolle) Then
            For Each aktDatei As FileInfo In New DirectoryInfo(strSYSDirectoryProtokolle).GetFiles()
                dtProtokolle.Rows.Add(aktDatei.Name, aktDatei.LastWriteTime, GetFileSize(aktDatei.Length))
            Next
        End If
        ' No row filter is set, and sorting Datum descending puts the most recently written log
        ' first.
        dvProtokolle = New DataView(dtProtokolle, "", "Datum DESC", DataViewRowState.CurrentRows)
        dgProtokolle.DataSource = dvProtokolle
        lblDatensaetze.Text = "Datensätze: " & dtProtokolle.Rows.Count
    End Sub

    Private Sub dgProtokolle_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgProtokolle.InitializeLayout
        e.Layout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        e.Layout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        e.Layout.Bands(0).Columns("Name").Width = 200
        e.Layout.Bands(0).Columns("Datum").Width = 140
        e.Layout.Bands(0).Columns("Datum").Format = "dd.MM.yyyy HH:mm:ss"
        e.Layout.Bands(0).Columns("Groesse").Header.Caption = "Größe"
    End Sub

    Private Sub dgProtokolle_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgProtokolle.SelectionChanged
        ' With no active row the text box is emptied, so it does not keep showing the previous
        ' log.
        If dgProtokolle.ActiveRow Is Nothing Then
            txtProtokoll.Text = ""
        Else
            ' Reads the whole file at once, with its path built from the folder and the Name
            ' column of the view row.
            txtProtokoll.Text = File.ReadAllText(Path.Combine(strSYSDirectoryProtokolle, dvProtokolle(dgProtokolle.ActiveRow.Index)("Name")))
        End If
    End Sub

End Class
