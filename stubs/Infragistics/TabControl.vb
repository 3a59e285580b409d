' Stand-in for Infragistics.Win.UltraWinTabControl and UltraWinTabs (written for this program): a tab
' control whose tab headers are buttons of a ToolStrip; hidden tabs and their pages are not shown.
Namespace Infragistics.Win.UltraWinTabs

    Public Enum TabCloseButtonVisibility
        [Default]
        Never
    End Enum

    Public Enum TabCloseButtonLocation
        [Default]
        Tab
    End Enum

End Namespace

Namespace Infragistics.Win.UltraWinTabControl

    Public Enum ViewStyle
        [Default]
        Office2007
    End Enum

    Public Enum UltraTabControlStyle
        [Default]
        Flat
    End Enum

    Public Class Margins
        Public Left, Top, Right, Bottom As Integer
    End Class

    Public Class UltraTab
        Private strText As String
        Private bolVisible As Boolean = True
        Private bolEnabled As Boolean = True
        Private aprAkt As Appearance
        Friend Besitzer As UltraTabControl

        Public Property Key As String
        Public Property Tag As Object
        Public Property ToolTipText As String
        Public Property TabPage As UltraTabPageControl

        Public Property Text As String
            Get
                Return strText
            End Get
            Set(value As String)
                strText = value
                Besitzer?.Aktualisieren()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                Besitzer?.Aktualisieren()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return bolEnabled
            End Get
            Set(value As Boolean)
                bolEnabled = value
                Besitzer?.Aktualisieren()
            End Set
        End Property

        Public Property Appearance As Appearance
            Get
                Return aprAkt
            End Get
            Set(value As Appearance)
                aprAkt = value
                Besitzer?.Aktualisieren()
            End Set
        End Property
    End Class

    Public Class UltraTabsCollection
        Inherits Infragistics.Shared.KeyedList(Of UltraTab)

        Private ReadOnly tabControl As UltraTabControl

        Friend Sub New(ByVal tabControl As UltraTabControl)
            Me.tabControl = tabControl
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As UltraTab)
            MyBase.InsertItem(index, item)
            item.Besitzer = tabControl
            tabControl.Aktualisieren()
        End Sub
    End Class

    Public Class UltraTabPageControl
        Inherits Panel

        ' Der Tab, der diese Seite zeigt
        Public ReadOnly Property Tab As UltraTab
            Get
                Dim tabControl As UltraTabControl = TryCast(Parent, UltraTabControl)
                Return tabControl?.Tabs.FirstOrDefault(Function(t) t.TabPage Is Me)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' OnControlAdded hides this page like any other. Unless a tab names it as its TabPage,
    ''' SeiteZeigen never shows it again, so its controls stay out of sight, while in the library
    ''' they appear on every tab.
    ''' </summary>
    Public Class UltraTabSharedControlsPage
        Inherits UltraTabPageControl
    End Class

    Public Class UltraTabControl
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly tsKopf As New ToolStrip With {.Name = "kopfTabs", .Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private tabSelected As UltraTab

        ''' <summary>
        ''' These settings, down to SharedControlsPage, only keep their value and the header strip
        ''' ignores them, while in the library they shape the tabs and pages.
        ''' </summary>
        Public Property Appearance As Appearance
        Public Property ImageSize As Size
        Public Property ShowButtonSeparators As Boolean
        Public Property ShowTabListButton As DefaultableBoolean
        Public Property ShowToolTips As Boolean = True
        Public Property Style As UltraTabControlStyle
        Public Property TabCloseButtonVisibility As UltraWinTabs.TabCloseButtonVisibility
        Public Property TabSize As Size
        Public Property TabsPerRow As Integer
        Public Property ViewStyle As ViewStyle
        Public ReadOnly Property TabPageMargins As New Margins
        Public Property SharedControlsPage As UltraTabSharedControlsPage
        Public ReadOnly Property Tabs As UltraTabsCollection

        Public Sub New()
            Tabs = New UltraTabsCollection(Me)
            Controls.Add(tsKopf)
        End Sub

        ' Seiten füllen den Platz unter der Kopfleiste und sind zunächst verborgen
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If TypeOf e.Control Is UltraTabPageControl Then
                e.Control.Visible = False
                e.Control.Dock = DockStyle.Fill
                tsKopf.SendToBack()
                SeiteZeigen()
            End If
        End Sub

        ' Gewählt ist stets ein sichtbarer Tab, sofern es einen gibt
        Public Property SelectedTab As UltraTab
            Get
                Return tabSelected
            End Get
            Set(value As UltraTab)
                tabSelected = value
                SeiteZeigen()
            End Set
        End Property

        Friend Sub Aktualisieren()
            tsKopf.Items.Clear()
            For Each tabAkt As UltraTab In Tabs.Where(Function(t) t.Visible)
                Dim tabKlick As UltraTab = tabAkt
                Dim btnTab As New ToolStripButton(tabAkt.Text) With {.Tag = tabAkt, .Enabled = tabAkt.Enabled, .ToolTipText = tabAkt.ToolTipText}
                If tabAkt.Appearance IsNot Nothing Then
                    ' Only BackColor and ForeColor of a tab's Appearance reach its button and
                    ' other appearance settings are ignored, while the library applies them to the
                    ' tab.
                    If Not tabAkt.Appearance.BackColor.IsEmpty Then btnTab.BackColor = tabAkt.Appearance.BackColor
                    If Not tabAkt.Appearance.ForeColor.IsEmpty Then btnTab.ForeColor = tabAkt.Appearance.ForeColor
                End If
                AddHandler btnTab.Click, Sub() SelectedTab = tabKlick
                tsKopf.Items.Add(btnTab)
            Next
            SeiteZeigen()
        End Sub

        Private Sub SeiteZeigen()
            If tabSelected Is Nothing OrElse Not tabSelected.Visible OrElse Not Tabs.Contains(tabSelected) Then
                tabSelected = Tabs.FirstOrDefault(Function(t) t.Visible)
            End If
            For Each btnTab As ToolStripButton In tsKopf.Items
                btnTab.Checked = btnTab.Tag Is tabSelected
                btnTab.Font = New Font(tsKopf.Font, If(btnTab.Checked, FontStyle.Bold, FontStyle.Regular))
            Next
            For Each tabAkt As UltraTab In Tabs
                If tabAkt.TabPage IsNot Nothing Then tabAkt.TabPage.Visible = tabAkt Is tabSelected
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
