' Stand-in for the Infragistics grid (written for this program): UltraGrid as a thin DataGridView subclass.
' DataSource builds the band's columns, the layout settings go to the DataGridView, and a filter row of
' text boxes in the column header area hides the rows whose cell text does not contain the typed text.
Namespace Infragistics.Win.UltraWinGrid

    Public Class UltraGrid
        Inherits DataGridView

        Public Event InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs)
        Public Event InitializeRow(ByVal sender As Object, ByVal e As InitializeRowEventArgs)
        Public Event DoubleClickRow(ByVal sender As Object, ByVal e As DoubleClickRowEventArgs)
        Public Event AfterCellUpdate(ByVal sender As Object, ByVal e As CellEventArgs)
        Public Event AfterEnterEditMode(ByVal sender As Object, ByVal e As EventArgs)
        Public Event AfterRowFilterChanged(ByVal sender As Object, ByVal e As AfterRowFilterChangedEventArgs)

        Public ReadOnly Property DisplayLayout As UltraGridLayout
        Public Shadows ReadOnly Property Rows As RowsCollection
        Public ReadOnly Property Selected As Selected
        Public ReadOnly Property ActiveRowScrollRegion As RowScrollRegion
        Public Property UseAppStyling As Boolean = True

        Private ReadOnly lblPrompt As New Label With {.Name = "lblFilterPrompt", .Visible = False, .BackColor = Color.White, .ForeColor = Color.Gray, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly butFilterLoeschen As New Label With {.Name = "butFilterLoeschen", .Text = "X", .Visible = False, .BorderStyle = BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleCenter}
        Private bolFilterZeile As Boolean
        Private bolAngefordert As Boolean
        Private bolZeilenHoehe As Boolean
        Private bolIntern As Boolean
        Private bolOhneBindung As Boolean
        Private intKopfHoehe As Integer
        Private strFilterStand As String = ""
        Private objEditAlt As Object
        Private cmListe As CurrencyManager
        Private intEditZustand As DataRowState

        Public Sub New()
            DisplayLayout = New UltraGridLayout(Me)
            Rows = New RowsCollection(MyBase.Rows)
            Selected = New Selected(Me)
            ActiveRowScrollRegion = New RowScrollRegion(Me)
            AllowUserToAddRows = False
            BackgroundColor = SystemColors.Window
            AllowUserToDeleteRows = False
            Controls.Add(butFilterLoeschen)
            Controls.Add(lblPrompt)
            AddHandler butFilterLoeschen.Click, Sub() FilterLoeschen(True)
            AddHandler lblPrompt.MouseDown, AddressOf Prompt_MouseDown
        End Sub

        Private ReadOnly Property aktBand As UltraGridBand
            Get
                Return DisplayLayout.Bands(0)
            End Get
        End Property

        ' Band-Wert vor Layout-Wert; Default (0) gibt den Layout-Wert
        Friend Shared Function Wert(Of T)(ByVal objBand As T, ByVal objLayout As T) As T
            Return If(Convert.ToInt32(objBand) <> 0, objBand, objLayout)
        End Function

        ' DataTable, DataView oder DataSet (DataMember oder erste Tabelle)
        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(ByVal value As Object)
                ' A DataSet without DataMember gives only its first table, and only band 0 ever
                ' exists, so related tables show no child bands as they would in Infragistics.
                If TypeOf value Is DataSet AndAlso DataMember = "" Then value = CType(value, DataSet).Tables(0)
                If BindingContext Is Nothing Then BindingContext = New BindingContext
                For Each aktCol In aktBand.Columns
                    If aktCol.txtFilter IsNot Nothing Then aktCol.txtFilter.Dispose()
                Next
                aktBand.Columns.Clear()
                strFilterStand = ""
                If cmListe IsNot Nothing Then RemoveHandler cmListe.ListChanged, AddressOf Liste_ListChanged
                ' Ein später erzeugtes Fenster baute die Spalten neu auf und verlöre ihre Einstellungen
                If Not IsHandleCreated Then CreateHandle()
                MyBase.DataSource = value
                ' Neu aufgebaute Zeilen (Sortieren, neue Daten) werden wieder gefiltert
                cmListe = If(value Is Nothing, Nothing, TryCast(BindingContext(value, DataMember), CurrencyManager))
                If cmListe IsNot Nothing Then AddHandler cmListe.ListChanged, AddressOf Liste_ListChanged
                For Each dgvSpalte As DataGridViewColumn In Columns
                    aktBand.Columns.Add(New UltraGridColumn(dgvSpalte, aktBand))
                Next
                If value IsNot Nothing Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(DisplayLayout))
                ' InitializeRow is raised only here, once per row when DataSource is set; rows
                ' added or changed later get none, while Infragistics raises it for those rows
                ' too.
                If InitializeRowEvent IsNot Nothing Then
                    For Each aktRow As UltraGridRow In Rows
                        RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(aktRow))
                    Next
                End If
                Anwenden()
                Anfordern()
            End Set
        End Property

        Private Sub Liste_ListChanged(ByVal sender As Object, ByVal e As ComponentModel.ListChangedEventArgs)
            Anfordern()
        End Sub

        Public Property ActiveRow As UltraGridRow
            Get
                ' Each read wraps CurrentRow in a new UltraGridRow, so two reads are never the
                ' same object, while Infragistics returns the grid's own row object.
                Return If(CurrentRow Is Nothing, Nothing, New UltraGridRow(CurrentRow))
            End Get
            Set(ByVal value As UltraGridRow)
                Dim dgvSpalte = Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
                CurrentCell = If(value Is Nothing OrElse dgvSpalte Is Nothing, Nothing, value.dgvZeile.Cells(dgvSpalte.Index))
            End Set
        End Property

        Public Property ActiveCell As UltraGridCell
            Get
                ' As with ActiveRow, each read builds new cell and row wrappers, unlike the
                ' persistent cell objects of Infragistics.
                Return If(CurrentCell Is Nothing, Nothing, New UltraGridCell(New UltraGridRow(CurrentRow), SpalteVon(CurrentCell.ColumnIndex)))
            End Get
            Set(ByVal value As UltraGridCell)
                CurrentCell = If(value Is Nothing, Nothing, value.Row.dgvZeile.Cells(value.Column.dgvSpalte.Index))
            End Set
        End Property

        Private Function SpalteVon(ByVal intIndex As Integer) As UltraGridColumn
            Return aktBand.Columns.FirstOrDefault(Function(c) c.dgvSpalte.Index = intIndex)
        End Function

        Public Overrides Property BindingContext As BindingContext
            Get
                Return If(bolOhneBindung, Nothing, MyBase.BindingContext)
            End Get
            Set(ByVal value As BindingContext)
                MyBase.BindingContext = value
            End Set
        End Property

        Public Overrides Sub Refresh()
            Anwenden()
            MyBase.Refresh()
        End Sub

        ' Einstellungen, die nach dem Binden gesetzt werden, greifen spätestens nach dem laufenden Ereignis
        Friend Sub Anfordern()
            If bolAngefordert OrElse Not IsHandleCreated Then Return
            bolAngefordert = True
            BeginInvoke(New MethodInvoker(AddressOf Anwenden))
        End Sub

        ' Überträgt die Einstellungen von Layout und Band auf die DataGridView
        Friend Sub Anwenden()
            bolAngefordert = False
            If IsDisposed Then Return
            Dim ovL = DisplayLayout.Override, ovB = aktBand.Override
            Dim intKlick = Wert(ovB.CellClickAction, ovL.CellClickAction)
            SelectionMode = If(intKlick = CellClickAction.RowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.RowHeaderSelect)
            EditMode = If(intKlick = CellClickAction.Edit, DataGridViewEditMode.EditOnEnter, DataGridViewEditMode.EditOnKeystrokeOrF2)
            MultiSelect = Wert(ovB.MaxSelectedRows, ovL.MaxSelectedRows) <> 1 AndAlso Wert(ovB.SelectTypeRow, ovL.SelectTypeRow) <> SelectType.Single
            RowHeadersVisible = Wert(ovB.RowSelectors, ovL.RowSelectors) <> DefaultableBoolean.False
            AllowUserToResizeColumns = Wert(ovB.AllowColSizing, ovL.AllowColSizing) <> AllowColSizing.None
            AllowUserToDeleteRows = Wert(ovB.AllowDelete, ovL.AllowDelete) = DefaultableBoolean.True
            Dim intZeilen = Wert(ovB.RowSizing, ovL.RowSizing)
            bolZeilenHoehe = intZeilen = RowSizing.AutoFree OrElse intZeilen = RowSizing.AutoFixed
            AlternatingRowsDefaultCellStyle.BackColor = If(ovB.RowAlternateAppearance.BackColor.IsEmpty, ovL.RowAlternateAppearance.BackColor, ovB.RowAlternateAppearance.BackColor)
            Dim intSort = Wert(ovB.HeaderClickAction, ovL.HeaderClickAction)
            For Each aktCol In aktBand.Columns
                aktCol.dgvSpalte.ReadOnly = Not aktCol.bolEditierbar
                aktCol.dgvSpalte.SortMode = If(intSort = HeaderClickAction.SortMulti OrElse intSort = HeaderClickAction.SortSingle, DataGridViewColumnSortMode.Automatic, DataGridViewColumnSortMode.NotSortable)
            Next
            FilterZeileAnwenden(Wert(ovB.AllowRowFiltering, ovL.AllowRowFiltering) = DefaultableBoolean.True)
            If strFilterStand.Replace(vbTab, "") <> "" Then FilterAnwenden(False)
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            Anwenden()
        End Sub

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            Dim aktCol = SpalteVon(e.ColumnIndex)
            If aktCol IsNot Nothing AndAlso Not aktCol.bolEditierbar Then e.Cancel = True
            MyBase.OnCellBeginEdit(e)
            If e.Cancel Then Return
            Dim drv = TryCast(MyBase.Rows(e.RowIndex).DataBoundItem, DataRowView)
            objEditAlt = MyBase.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            intEditZustand = If(drv Is Nothing, DataRowState.Detached, drv.Row.RowState)
            RaiseEvent AfterEnterEditMode(Me, EventArgs.Empty)
        End Sub

        ' Ein Klick auf ein Kontrollkästchen wird sofort übernommen
        Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellContentClick(e)
            If IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then CommitEdit(DataGridViewDataErrorContexts.Commit)
        End Sub

        ' Die Zelle steht schon in der DataRow; Mono übernimmt beim Verlassen auch unveränderte Zellen
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            Dim aktCol = SpalteVon(e.ColumnIndex)
            If e.RowIndex < 0 OrElse aktCol Is Nothing Then Return
            Dim aktCell As New UltraGridCell(Rows(e.RowIndex), aktCol)
            Dim drv = TryCast(MyBase.Rows(e.RowIndex).DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso drv.IsEdit Then drv.EndEdit()
            If Equals(aktCell.Value, objEditAlt) Then
                If drv IsNot Nothing AndAlso intEditZustand = DataRowState.Unchanged Then drv.Row.AcceptChanges()
                Return
            End If
            objEditAlt = aktCell.Value
            intEditZustand = If(drv Is Nothing, DataRowState.Detached, drv.Row.RowState)
            RaiseEvent AfterCellUpdate(Me, New CellEventArgs(aktCell))
        End Sub

        Protected Overrides Sub OnCellMouseDoubleClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseDoubleClick(e)
            If e.RowIndex >= 0 Then RaiseEvent DoubleClickRow(Me, New DoubleClickRowEventArgs(Rows(e.RowIndex)))
        End Sub

        ' Mehrzeilige Zellen mit Umbruch; mit Filterzeile steht der Spaltentitel im oberen Teil des Kopfs
        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.Handled OrElse e.ColumnIndex < 0 Then Return
            Dim rct = e.CellBounds
            If e.RowIndex = -1 AndAlso bolFilterZeile Then
                rct.Height = intKopfHoehe
            ElseIf e.RowIndex < 0 OrElse e.CellStyle.WrapMode <> DataGridViewTriState.True OrElse (IsCurrentCellInEditMode AndAlso CurrentCell.RowIndex = e.RowIndex AndAlso CurrentCell.ColumnIndex = e.ColumnIndex) Then
                Return
            End If
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.ContentForeground)
            Dim colText = If((e.State And DataGridViewElementStates.Selected) <> 0, e.CellStyle.SelectionForeColor, e.CellStyle.ForeColor)
            TextRenderer.DrawText(e.Graphics, CStr(e.FormattedValue), e.CellStyle.Font, New Rectangle(rct.X + 3, rct.Y + 2, rct.Width - 6, rct.Height - 4), colText, If(e.RowIndex = -1, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis, TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl))
            e.Handled = True
        End Sub

        ' Zeilenhöhe nach dem umbrochenen Text der mehrzeiligen Spalten (RowSizing AutoFree/AutoFixed)
        Protected Overrides Sub OnRowPrePaint(ByVal e As DataGridViewRowPrePaintEventArgs)
            MyBase.OnRowPrePaint(e)
            ZeileHoeheSetzen(Rows(e.RowIndex))
        End Sub

        Friend Sub ZeileHoeheSetzen(ByVal aktRow As UltraGridRow)
            Dim intHoehe = RowTemplate.Height
            For Each aktCol In aktBand.Columns.Where(Function(c) bolZeilenHoehe AndAlso c.dgvSpalte.Visible AndAlso c.CellMultiLine = DefaultableBoolean.True)
                intHoehe = Math.Max(intHoehe, TextRenderer.MeasureText(aktRow.Cells(aktCol.Key).Text, Font, New Size(aktCol.Width - 6, Integer.MaxValue), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl).Height + 6)
            Next
            If aktRow.dgvZeile.Height <> intHoehe Then aktRow.dgvZeile.Height = intHoehe
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            FilterZeileAnordnen()
        End Sub

#Region "Filterzeile"

        Private ReadOnly Property intFilterHoehe As Integer
            Get
                Return Font.Height + 7
            End Get
        End Property

        ' Zeigt oder verbirgt die Filterzeile: je Spalte ein Textfeld unten im Spaltenkopf
        Private Sub FilterZeileAnwenden(ByVal bolAn As Boolean)
            If bolAn Then
                For Each aktCol In aktBand.Columns.Where(Function(c) c.txtFilter Is Nothing)
                    aktCol.txtFilter = New GridFilterTextBox With {.Name = "txtFilter" & aktCol.Key, .BorderStyle = BorderStyle.FixedSingle}
                    AddHandler aktCol.txtFilter.TextChanged, AddressOf Filter_TextChanged
                    AddHandler aktCol.txtFilter.Enter, Sub() FilterZeileAnordnen()
                    AddHandler aktCol.txtFilter.Leave, Sub() FilterPruefen()
                    Controls.Add(aktCol.txtFilter)
                Next
                lblPrompt.BringToFront()
            End If
            If bolAn <> bolFilterZeile Then
                bolFilterZeile = bolAn
                If bolAn Then intKopfHoehe = ColumnHeadersHeight
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ColumnHeadersHeight = intKopfHoehe + If(bolAn, intFilterHoehe, 0)
            End If
            FilterZeileAnordnen()
        End Sub

        ' Richtet die Textfelder an den sichtbaren Spalten aus; Prompt nur ohne Filtertext und Fokus
        Private Sub FilterZeileAnordnen()
            Dim intY = ColumnHeadersHeight - intFilterHoehe
            Dim rctPrompt = Rectangle.Empty
            Dim bolLeer = True
            For Each aktCol In aktBand.Columns.Where(Function(c) c.txtFilter IsNot Nothing)
                Dim rct = If(bolFilterZeile AndAlso aktCol.dgvSpalte.Visible, GetCellDisplayRectangle(aktCol.dgvSpalte.Index, -1, True), Rectangle.Empty)
                aktCol.txtFilter.Visible = rct.Width > 2
                If rct.Width > 2 Then
                    aktCol.txtFilter.SetBounds(rct.X, intY, rct.Width, intFilterHoehe)
                    rctPrompt = If(rctPrompt.IsEmpty, rct, Rectangle.Union(rctPrompt, rct))
                End If
                bolLeer = bolLeer AndAlso aktCol.txtFilter.Text = "" AndAlso Not aktCol.txtFilter.Focused
            Next
            lblPrompt.Text = If(aktBand.Override.FilterRowPrompt, DisplayLayout.Override.FilterRowPrompt)
            lblPrompt.SetBounds(rctPrompt.X, intY, rctPrompt.Width, intFilterHoehe)
            lblPrompt.Visible = bolFilterZeile AndAlso bolLeer AndAlso lblPrompt.Text <> "" AndAlso rctPrompt.Width > 0
            butFilterLoeschen.SetBounds(0, intY, RowHeadersWidth, intFilterHoehe)
            butFilterLoeschen.Visible = bolFilterZeile AndAlso RowHeadersVisible
        End Sub

        ' Klick auf den Prompt: Textfeld der Spalte unter der Maus bekommt den Fokus
        Private Sub Prompt_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim intX = lblPrompt.Left + e.X
            Dim aktCol = aktBand.Columns.FirstOrDefault(Function(c) c.txtFilter IsNot Nothing AndAlso c.txtFilter.Visible AndAlso c.txtFilter.Left <= intX AndAlso intX < c.txtFilter.Right)
            lblPrompt.Visible = False
            If aktCol IsNot Nothing Then aktCol.txtFilter.Focus()
        End Sub

        ' Bei OnLeaveCell wertet eine Eingabe erst beim Verlassen oder mit Enter aus; Text von außen sofort
        Private Sub Filter_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If bolIntern Then Return
            ' Every trigger other than OnLeaveCell evaluates on each keystroke, and Enter or
            ' leaving the box evaluates under any trigger, so a trigger such as OnEnterKey does
            ' not wait for Enter as it does in Infragistics.
            If Not CType(sender, Control).Focused OrElse Wert(aktBand.Override.FilterEvaluationTrigger, DisplayLayout.Override.FilterEvaluationTrigger) <> FilterEvaluationTrigger.OnLeaveCell Then FilterPruefen()
            FilterZeileAnordnen()
        End Sub

        Friend Sub FilterPruefen()
            If String.Join(vbTab, aktBand.Columns.Select(Function(c) c.txtFilter?.Text)) <> strFilterStand Then FilterAnwenden(True)
            FilterZeileAnordnen()
        End Sub

        ' Zeile sichtbar, wenn der Zellentext jeder gefilterten Spalte den Filtertext enthält
        Private Sub FilterAnwenden(ByVal bolEreignis As Boolean)
            strFilterStand = String.Join(vbTab, aktBand.Columns.Select(Function(c) c.txtFilter?.Text))
            Dim lstFilter = aktBand.Columns.Where(Function(c) c.txtFilter IsNot Nothing AndAlso c.txtFilter.Text <> "").ToList()
            ' Each filter text matches only as a case-insensitive substring of the cell text; the
            ' Infragistics filter row applies a per-column filter operator instead.
            Dim lstSichtbar = Rows.Cast(Of UltraGridRow).Select(Function(r) lstFilter.All(Function(c) r.Cells(c.Key).Text.IndexOf(c.txtFilter.Text, StringComparison.CurrentCultureIgnoreCase) >= 0)).ToList()
            ' Ohne BindingContext prüft Mono nicht, ob die Zeile an der Position des CurrencyManagers steht
            bolOhneBindung = True
            For Each dgvZeile As DataGridViewRow In MyBase.Rows
                If dgvZeile.Visible <> lstSichtbar(dgvZeile.Index) Then
                    If dgvZeile Is CurrentRow Then CurrentCell = Nothing
                    dgvZeile.Visible = lstSichtbar(dgvZeile.Index)
                End If
            Next
            bolOhneBindung = False
            If bolEreignis Then RaiseEvent AfterRowFilterChanged(Me, New AfterRowFilterChangedEventArgs)
        End Sub

        Friend Sub FilterLoeschen(ByVal bolEreignis As Boolean)
            bolIntern = True
            For Each aktCol In aktBand.Columns.Where(Function(c) c.txtFilter IsNot Nothing)
                aktCol.txtFilter.Text = ""
            Next
            bolIntern = False
            FilterAnwenden(bolEreignis)
            FilterZeileAnordnen()
        End Sub

#End Region

    End Class

    ' Textfeld der Filterzeile: Enter wertet aus, Tab geht zum nächsten Feld
    Friend Class GridFilterTextBox
        Inherits TextBox

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Return (keyData And Keys.KeyCode) = Keys.Enter OrElse (keyData And Keys.KeyCode) = Keys.Tab OrElse MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter
                    CType(Parent, UltraGrid).FilterPruefen()
                    e.SuppressKeyPress = True
                Case Keys.Tab
                    Parent.SelectNextControl(Me, Not e.Shift, True, False, True)
                    e.SuppressKeyPress = True
            End Select
            MyBase.OnKeyDown(e)
        End Sub
    End Class

End Namespace
