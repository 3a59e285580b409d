' Stand-in for Infragistics.Win.UltraWinTabbedMdi (written for this program): the MDI children are
' shown as buttons of a ToolStrip above the MDI area; the tab events follow the parent form's
' MdiChildActivate and the children's FormClosed.
Namespace Infragistics.Win.UltraWinTabbedMdi

    Public Enum ViewStyle
        [Default]
        Office2007
    End Enum

    Public Class Resources
        Public Shared ReadOnly Property Customizer As New Infragistics.Shared.ResourceCustomizer
    End Class

    Public Class MdiTab
        Public ReadOnly Property Form As Form

        Friend Sub New(ByVal frmKind As Form)
            Form = frmKind
        End Sub
    End Class

    Public Class MdiTabEventArgs
        Inherits EventArgs

        Public ReadOnly Property Tab As MdiTab

        Public Sub New(ByVal tabAkt As MdiTab)
            Tab = tabAkt
        End Sub
    End Class

    Public Class TabGroupSettings
        Public Property CloseButtonLocation As UltraWinTabs.TabCloseButtonLocation
        ''' <summary>
        ''' These settings and the manager's Appearance and ViewStyle are stored but never read, so
        ''' they have no effect on the tab strip here, unlike the library, where they size the tabs,
        ''' place their close buttons and style the tab area.
        ''' </summary>
        Public Property MaxTabWidth As Integer
        Public Property MinTabWidth As Integer
    End Class

    Public Class UltraTabbedMdiManager
        Inherits Component
        Implements ISupportInitialize

        Private ReadOnly tsTabs As New ToolStrip With {.Name = "tsMdiTabs", .GripStyle = ToolStripGripStyle.Hidden, .Visible = False}
        Private ReadOnly lstTabs As New List(Of MdiTab)
        Private frmEltern As Form

        Public Event TabActivated(ByVal sender As Object, ByVal e As MdiTabEventArgs)
        Public Event TabSelected(ByVal sender As Object, ByVal e As MdiTabEventArgs)
        Public Event TabDisplayed(ByVal sender As Object, ByVal e As MdiTabEventArgs)
        Public Event TabClosed(ByVal sender As Object, ByVal e As MdiTabEventArgs)

        Public Property Appearance As Appearance
        Public Property SettingsKey As String
        Public Property ViewStyle As ViewStyle
        Public ReadOnly Property TabGroupSettings As New TabGroupSettings

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property MdiParent As Form
            Get
                Return frmEltern
            End Get
            Set(value As Form)
                frmEltern = value
                frmEltern.Controls.Add(tsTabs)
                AddHandler frmEltern.MdiChildActivate, AddressOf KindAktiviert
                AddHandler frmEltern.Load, AddressOf LeisteEinordnen
            End Set
        End Property

        ' Tab des aktiven MDI-Kindes oder Nothing
        Public ReadOnly Property ActiveTab As MdiTab
            Get
                Return lstTabs.FirstOrDefault(Function(t) t.Form Is frmEltern?.ActiveMdiChild)
            End Get
        End Property

        ' Die Leiste wird direkt vor dem MDI-Bereich angedockt und liegt so darüber
        Private Sub LeisteEinordnen()
            Dim mdiBereich As MdiClient = frmEltern.Controls.OfType(Of MdiClient)().FirstOrDefault()
            If mdiBereich Is Nothing Then Exit Sub
            frmEltern.Controls.SetChildIndex(tsTabs, frmEltern.Controls.Count - 1)
            frmEltern.Controls.SetChildIndex(tsTabs, frmEltern.Controls.GetChildIndex(mdiBereich) + 1)
        End Sub

        Private Sub KindAktiviert()
            Dim frmKind As Form = frmEltern.ActiveMdiChild
            Dim tabAkt As MdiTab = ActiveTab
            If frmKind IsNot Nothing AndAlso tabAkt Is Nothing AndAlso Not frmKind.IsDisposed Then
                tabAkt = New MdiTab(frmKind)
                lstTabs.Add(tabAkt)
                AddHandler frmKind.FormClosed, Sub() KindGeschlossen(tabAkt)
                AddHandler frmKind.TextChanged, AddressOf Anzeigen
                RaiseEvent TabDisplayed(Me, New MdiTabEventArgs(tabAkt))
            End If
            Anzeigen()
            If tabAkt IsNot Nothing Then
                RaiseEvent TabSelected(Me, New MdiTabEventArgs(tabAkt))
                RaiseEvent TabActivated(Me, New MdiTabEventArgs(tabAkt))
            End If
        End Sub

        Private Sub KindGeschlossen(ByVal tabAkt As MdiTab)
            lstTabs.Remove(tabAkt)
            Anzeigen()
            RaiseEvent TabClosed(Me, New MdiTabEventArgs(tabAkt))
        End Sub

        ' Die Leiste wird nach dem laufenden Ereignis neu aufgebaut
        Private Sub Anzeigen()
            If frmEltern.IsHandleCreated Then frmEltern.BeginInvoke(New MethodInvoker(AddressOf LeisteAufbauen))
        End Sub

        Private Sub LeisteAufbauen()
            tsTabs.Items.Clear()
            For Each tabAkt As MdiTab In lstTabs
                Dim frmKind As Form = tabAkt.Form
                Dim btnTab As New ToolStripButton(frmKind.Text) With {.Checked = tabAkt Is ActiveTab}
                AddHandler btnTab.Click, Sub() frmKind.Activate()
                tsTabs.Items.Add(btnTab)
            Next
            Dim btnSchliessen As New ToolStripButton("×") With {.Alignment = ToolStripItemAlignment.Right, .ToolTipText = Resources.Customizer.GetCustomizedString("MenuItemClose")}
            AddHandler btnSchliessen.Click, Sub() frmEltern.ActiveMdiChild?.Close()
            tsTabs.Items.Add(btnSchliessen)
            tsTabs.Visible = lstTabs.Count > 0
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
