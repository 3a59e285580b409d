' Stand-in for the Infragistics grid (written for this program): layout, override, band and column
' settings of an UltraGrid. Settings the grid does not act on only keep their value.
Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGridLayout
        Public ReadOnly Property Override As UltraGridOverride
        Public ReadOnly Property Bands As New BandsCollection
        Public ReadOnly Property GroupByBox As New GroupByBox
        Public Property Appearance As New Appearance
        Public Property ViewStyle As ViewStyle
        Public Property ScrollStyle As ScrollStyle
        Public Property ScrollBounds As ScrollBounds
        Public Property InterBandSpacing As Integer
        Public Property RowConnectorColor As Color
        Public Property RowConnectorStyle As RowConnectorStyle
        Public Property UseFixedHeaders As Boolean

        Friend Sub New(ByVal aktGrid As UltraGrid)
            Override = New UltraGridOverride(aktGrid)
            ' Always creates exactly one band, whatever is bound later, while the library builds
            ' its bands from the structure of the data source; code here reaches columns through
            ' Bands(0).
            Bands.Add(New UltraGridBand(aktGrid))
        End Sub
    End Class

    ' Einstellungen von Layout oder Band; ein Band-Wert ungleich Default geht dem Layout-Wert vor
    Public Class UltraGridOverride
        Private ReadOnly aktGrid As UltraGrid
        Private bolFilter As DefaultableBoolean

        Friend Sub New(ByVal aktGrid As UltraGrid)
            Me.aktGrid = aktGrid
        End Sub

        Public Property AllowRowFiltering As DefaultableBoolean
            Get
                Return bolFilter
            End Get
            Set(ByVal value As DefaultableBoolean)
                bolFilter = value
                aktGrid.Anfordern()
            End Set
        End Property

        Public Property AllowAddNew As AllowAddNew
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowUpdate As DefaultableBoolean
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowColSwapping As AllowColSwapping
        Public Property AllowColSizing As AllowColSizing
        Public Property AllowGroupBy As DefaultableBoolean
        Public Property WrapHeaderText As DefaultableBoolean
        Public Property CellClickAction As CellClickAction
        Public Property HeaderClickAction As HeaderClickAction
        Public Property SelectTypeRow As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property MaxSelectedRows As Integer
        Public Property RowSelectors As DefaultableBoolean
        Public Property RowSizing As RowSizing
        Public Property ColumnAutoSizeMode As ColumnAutoSizeMode
        Public Property FixedHeaderIndicator As FixedHeaderIndicator
        Public Property FilterUIType As FilterUIType
        Public Property FilterUIProvider As SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
        Public Property FilterEvaluationTrigger As FilterEvaluationTrigger
        Public Property FilterOperatorDefaultValue As FilterOperatorDefaultValue
        Public Property FilterOperandStyle As FilterOperandStyle
        Public Property FilterOperatorLocation As FilterOperatorLocation
        Public Property FilterOperatorDropDownItems As FilterOperatorDropDownItems
        Public Property FilterClearButtonLocation As FilterClearButtonLocation
        Public Property FilterRowPrompt As String
        Public Property SpecialRowSeparator As SpecialRowSeparator
        Public Property BorderStyleFilterCell As UIElementBorderStyle
        Public Property BorderStyleFilterRow As UIElementBorderStyle
        Public Property BorderStyleFilterOperator As UIElementBorderStyle
        Public Property RowAlternateAppearance As New Appearance
        Public Property RowAppearance As New Appearance
        Public Property HeaderAppearance As New Appearance
        Public Property CardAreaAppearance As New Appearance
        Public Property RowSelectorAppearance As New Appearance
        Public Property SelectedRowAppearance As New Appearance
        Public Property FilterRowAppearance As New Appearance
        Public Property FilterRowAppearanceActive As New Appearance
        Public Property FilterRowSelectorAppearance As New Appearance
        Public Property FilterRowPromptAppearance As New Appearance
        Public Property FilterCellAppearance As New Appearance
        Public Property FilterCellAppearanceActive As New Appearance
        Public Property FilterOperatorAppearance As New Appearance
        Public Property SpecialRowSeparatorAppearance As New Appearance
    End Class

    Public Class GroupByBox
        Public Property Hidden As Boolean
    End Class

    Public Class BandsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridBand)
    End Class

    Public Class UltraGridBand
        Friend ReadOnly aktGrid As UltraGrid
        Public ReadOnly Property Override As UltraGridOverride
        Public ReadOnly Property Columns As New ColumnsCollection
        Public ReadOnly Property ColumnFilters As ColumnFiltersCollection
        Public Property SpecialRowPromptField As String

        Friend Sub New(ByVal aktGrid As UltraGrid)
            Me.aktGrid = aktGrid
            Override = New UltraGridOverride(aktGrid)
            ColumnFilters = New ColumnFiltersCollection(aktGrid)
        End Sub
    End Class

    ''' <summary>
    ''' Offers only ClearAllFilters, while the library's collection also holds a ColumnFilter for
    ''' each column with its filter conditions, none of which exist in this stub.
    ''' </summary>
    Public Class ColumnFiltersCollection
        Private ReadOnly aktGrid As UltraGrid

        Friend Sub New(ByVal aktGrid As UltraGrid)
            Me.aktGrid = aktGrid
        End Sub

        ' Leert alle Filterfelder der Filterzeile und zeigt alle Zeilen wieder
        Public Sub ClearAllFilters()
            aktGrid.FilterLoeschen(False)
        End Sub
    End Class

    ' Spalten des Bandes, Zugriff über Index oder Key (Spaltenname der Datenquelle)
    Public Class ColumnsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridColumn)

        Default Public Overloads ReadOnly Property Item(ByVal strKey As String) As UltraGridColumn
            Get
                For Each aktCol In Me
                    If String.Equals(aktCol.Key, strKey, StringComparison.OrdinalIgnoreCase) Then Return aktCol
                Next
                Throw New ArgumentException("Spalte '" & strKey & "' nicht vorhanden.")
            End Get
        End Property
    End Class

    ' Spalte über einer DataGridView-Spalte
    Public Class UltraGridColumn
        Friend ReadOnly dgvSpalte As DataGridViewColumn
        Friend ReadOnly aktBand As UltraGridBand
        Friend txtFilter As TextBox
        Public ReadOnly Property Header As UltraGridColumnHeader
        Public Property CellActivation As Activation
        Public Property CellAppearance As New Appearance
        Public Property FilterCellAppearance As New Appearance
        Public Property FilterOperatorAppearance As New Appearance
        Public Property ExcludeFromColumnChooser As ExcludeFromColumnChooser

        Friend Sub New(ByVal dgvSpalte As DataGridViewColumn, ByVal aktBand As UltraGridBand)
            Me.dgvSpalte = dgvSpalte
            Me.aktBand = aktBand
            Header = New UltraGridColumnHeader(dgvSpalte)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return If(dgvSpalte.DataPropertyName = "", dgvSpalte.Name, dgvSpalte.DataPropertyName)
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                Return Not dgvSpalte.Visible
            End Get
            Set(ByVal value As Boolean)
                dgvSpalte.Visible = Not value
            End Set
        End Property

        Public ReadOnly Property IsVisibleInLayout As Boolean
            Get
                Return dgvSpalte.Visible
            End Get
        End Property

        Public Property Width As Integer
            Get
                Return dgvSpalte.Width
            End Get
            Set(ByVal value As Integer)
                dgvSpalte.Width = value
            End Set
        End Property

        Public Property CellMultiLine As DefaultableBoolean
            Get
                ' Reads back only True or Default, so after setting False the getter gives
                ' Default, while the library returns the value that was set.
                Return If(dgvSpalte.DefaultCellStyle.WrapMode = DataGridViewTriState.True, DefaultableBoolean.True, DefaultableBoolean.Default)
            End Get
            Set(ByVal value As DefaultableBoolean)
                dgvSpalte.DefaultCellStyle.WrapMode = If(value = DefaultableBoolean.True, DataGridViewTriState.True, DataGridViewTriState.False)
            End Set
        End Property

        Public Property Format As String
            Get
                Return dgvSpalte.DefaultCellStyle.Format
            End Get
            Set(ByVal value As String)
                dgvSpalte.DefaultCellStyle.Format = value
            End Set
        End Property

        ' Breite nach den angezeigten Zeilen; eine mehrzeilige Spalte bricht ab 300 Pixel um
        Public Sub PerformAutoResize()
            If Not dgvSpalte.Visible Then Return
            aktBand.aktGrid.AutoResizeColumn(dgvSpalte.Index, DataGridViewAutoSizeColumnMode.DisplayedCells)
            If CellMultiLine = DefaultableBoolean.True Then Width = Math.Min(Width, 300)
        End Sub

        ' Bearbeiten nur, wenn die Spalte es erlaubt und AllowUpdate (Band vor Layout) nicht False ist
        Friend ReadOnly Property bolEditierbar As Boolean
            Get
                Return CellActivation = Activation.AllowEdit AndAlso UltraGrid.Wert(aktBand.Override.AllowUpdate, aktBand.aktGrid.DisplayLayout.Override.AllowUpdate) <> DefaultableBoolean.False
            End Get
        End Property
    End Class

    Public Class UltraGridColumnHeader
        Private ReadOnly dgvSpalte As DataGridViewColumn
        Public Property Appearance As New Appearance
        Public Property FixedHeaderIndicator As FixedHeaderIndicator
        Public Property Fixed As Boolean

        Friend Sub New(ByVal dgvSpalte As DataGridViewColumn)
            Me.dgvSpalte = dgvSpalte
        End Sub

        Public Property Caption As String
            Get
                Return dgvSpalte.HeaderText
            End Get
            Set(ByVal value As String)
                dgvSpalte.HeaderText = value
            End Set
        End Property

        Public Property VisiblePosition As Integer
            Get
                Return dgvSpalte.DisplayIndex
            End Get
            Set(ByVal value As Integer)
                dgvSpalte.DisplayIndex = Math.Max(0, Math.Min(value, dgvSpalte.DataGridView.Columns.Count - 1))
            End Set
        End Property
    End Class

    ' Resources.Customizer: hält die übersetzten Texte des Grids
    Public Class Resources
        Public Shared ReadOnly Property Customizer As New Infragistics.Shared.ResourceCustomizer
    End Class

End Namespace

Namespace Infragistics.Win.SupportDialogs.FilterUIProvider
    ' Vom Designer gesetzte Komponente; die Filterzeile des Grids steht für ihre Menüs
    Public Class UltraGridFilterUIProvider
        Inherits System.ComponentModel.Component

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            container.Add(Me)
        End Sub
    End Class
End Namespace
