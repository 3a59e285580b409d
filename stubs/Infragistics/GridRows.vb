' Stand-in for the Infragistics grid (written for this program): rows, cells, selection and event
' arguments of an UltraGrid, each a view on the rows of the underlying DataGridView.
Namespace Infragistics.Win.UltraWinGrid

    ' Alle Zeilen in der Reihenfolge der Anzeige (Sortierung der DataView), auch die ausgefilterten
    Public Class RowsCollection
        Implements IEnumerable
        Private ReadOnly dgvZeilen As DataGridViewRowCollection

        Friend Sub New(ByVal dgvZeilen As DataGridViewRowCollection)
            Me.dgvZeilen = dgvZeilen
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return dgvZeilen.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraGridRow
            Get
                ' Each read wraps a new UltraGridRow, so two reads of the same row are not the
                ' same object and Is gives False, while the library hands back the same row object
                ' each time.
                Return New UltraGridRow(dgvZeilen(intIndex))
            End Get
        End Property

        Public ReadOnly Property FilteredInRowCount As Integer
            Get
                Return dgvZeilen.Cast(Of DataGridViewRow).Count(Function(r) r.Visible)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(0, Count).Select(Function(i) Item(i)).GetEnumerator()
        End Function
    End Class

    Public Class UltraGridRow
        Friend ReadOnly dgvZeile As DataGridViewRow

        Friend Sub New(ByVal dgvZeile As DataGridViewRow)
            Me.dgvZeile = dgvZeile
        End Sub

        Public ReadOnly Property Cells(ByVal strKey As String) As UltraGridCell
            Get
                Return New UltraGridCell(Me, CType(dgvZeile.DataGridView, UltraGrid).DisplayLayout.Bands(0).Columns(strKey))
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return dgvZeile.Index
            End Get
        End Property

        Public ReadOnly Property IsFilteredOut As Boolean
            Get
                Return Not dgvZeile.Visible
            End Get
        End Property
    End Class

    Public Class UltraGridCell
        Public ReadOnly Property Row As UltraGridRow
        Public ReadOnly Property Column As UltraGridColumn

        Friend Sub New(ByVal aktRow As UltraGridRow, ByVal aktColumn As UltraGridColumn)
            Row = aktRow
            Column = aktColumn
        End Sub

        ' Wert der gebundenen Zeile; Schreiben geht direkt in die DataRow
        Public Property Value As Object
            Get
                Dim drv = TryCast(Row.dgvZeile.DataBoundItem, DataRowView)
                Return If(drv Is Nothing, Row.dgvZeile.Cells(Column.dgvSpalte.Index).Value, drv(Column.Key))
            End Get
            Set(ByVal value As Object)
                Dim drv = TryCast(Row.dgvZeile.DataBoundItem, DataRowView)
                If drv Is Nothing Then
                    Row.dgvZeile.Cells(Column.dgvSpalte.Index).Value = value
                Else
                    drv.Row(Column.Key) = If(value, DBNull.Value)
                End If
            End Set
        End Property

        ' Angezeigter Text (mit Format der Spalte)
        Public ReadOnly Property Text As String
            Get
                Dim objWert = Value
                If objWert Is Nothing OrElse IsDBNull(objWert) Then Return ""
                If Column.Format <> "" AndAlso TypeOf objWert Is IFormattable Then Return CType(objWert, IFormattable).ToString(Column.Format, Nothing)
                Return objWert.ToString()
            End Get
        End Property
    End Class

    Public Class Selected
        Public ReadOnly Property Rows As SelectedRowsCollection
        Public ReadOnly Property Cells As SelectedCollectionBase
        Public ReadOnly Property Columns As SelectedCollectionBase

        Friend Sub New(ByVal aktGrid As DataGridView)
            Rows = New SelectedRowsCollection(aktGrid)
            Cells = New SelectedCollectionBase(aktGrid)
            ' Columns and Cells are one object whose Clear empties the DataGridView's whole
            ' selection, rows included, while in the library clearing selected columns or cells
            ' leaves selected rows alone.
            Columns = Cells
        End Sub
    End Class

    Public Class SelectedCollectionBase
        Protected ReadOnly aktGrid As DataGridView

        Friend Sub New(ByVal aktGrid As DataGridView)
            Me.aktGrid = aktGrid
        End Sub

        Public Sub Clear()
            aktGrid.ClearSelection()
        End Sub
    End Class

    ' Die in der DataGridView markierten Zeilen
    Public Class SelectedRowsCollection
        Inherits SelectedCollectionBase

        Friend Sub New(ByVal aktGrid As DataGridView)
            MyBase.New(aktGrid)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return aktGrid.SelectedRows.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal intIndex As Integer) As UltraGridRow
            Get
                Return New UltraGridRow(aktGrid.SelectedRows(intIndex))
            End Get
        End Property

        Public Sub Add(ByVal aktRow As UltraGridRow)
            aktRow.dgvZeile.Selected = True
        End Sub
    End Class

    Public Class RowScrollRegion
        Private ReadOnly aktGrid As UltraGrid

        Friend Sub New(ByVal aktGrid As UltraGrid)
            Me.aktGrid = aktGrid
        End Sub

        Public Sub ScrollRowIntoView(ByVal aktRow As UltraGridRow)
            ' Mono rollt nur beim Setzen der aktuellen Zelle (die Zeile wird aktiv), nach den Höhen der Zeilen davor
            If Not aktRow.dgvZeile.Visible OrElse aktRow.dgvZeile.Displayed Then Return
            For i = 0 To aktRow.Index
                aktGrid.ZeileHoeheSetzen(aktGrid.Rows(i))
            Next
            ' The library's ScrollRowIntoView leaves the active row unchanged.
            aktGrid.ActiveRow = aktRow
        End Sub
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Public ReadOnly Property Layout As UltraGridLayout

        Friend Sub New(ByVal aktLayout As UltraGridLayout)
            Layout = aktLayout
        End Sub
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As UltraGridRow

        Friend Sub New(ByVal aktRow As UltraGridRow)
            Row = aktRow
        End Sub
    End Class

    Public Class DoubleClickRowEventArgs
        Inherits InitializeRowEventArgs

        Friend Sub New(ByVal aktRow As UltraGridRow)
            MyBase.New(aktRow)
        End Sub
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Public ReadOnly Property Cell As UltraGridCell

        Friend Sub New(ByVal aktCell As UltraGridCell)
            Cell = aktCell
        End Sub
    End Class

    ''' <summary>
    ''' Carries no data here, while the library's arguments also name the column whose filter
    ''' changed.
    ''' </summary>
    Public Class AfterRowFilterChangedEventArgs
        Inherits EventArgs
    End Class

End Namespace
