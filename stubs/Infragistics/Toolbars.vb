' Stand-in for Infragistics.Win.UltraWinToolbars (written for this program): the ribbon is shown as a
' MenuStrip on the form. Each visible ribbon tab is a top-level menu listing the tools of its visible
' groups; clicking one raises ToolClick. The tabs of an MDI child's ribbon are shown in the parent's
' menu while the child is the active MDI child.
Namespace Infragistics.Win.UltraWinToolbars

    Public Enum DockedPosition
        Top
        Bottom
        Left
        Right
    End Enum

    Public Enum RibbonToolSize
        [Default]
        Normal
        Large
    End Enum

    Public Enum ToolbarStyle
        [Default]
        Office2007
    End Enum

    Public Enum FileMenuStyle
        [Default]
        None
    End Enum

    Public Enum MenuAnimationStyle
        [Default]
        None
        Slide
    End Enum

    Public Class Resources
        Public Shared ReadOnly Property Customizer As New Infragistics.Shared.ResourceCustomizer
    End Class

    Public Class AppearanceHolder
        Public Property Appearance As Appearance
    End Class

    ' Eigenschaften, die alle Instanzen eines Tools teilen
    Public Class SharedProps
        Private strCaption As String
        Private bolEnabled As Boolean = True
        Private bolVisible As Boolean = True

        Public Property MergeOrder As Integer
        ''' <summary>
        ''' The shortcut is stored but never bound to a key, so pressing it raises no ToolClick
        ''' here, unlike the library, where a tool's shortcut invokes the tool.
        ''' </summary>
        Public Property Shortcut As Shortcut
        Public ReadOnly Property AppearancesLarge As New AppearanceHolder
        Public ReadOnly Property AppearancesSmall As New AppearanceHolder

        Public Property Caption As String
            Get
                Return strCaption
            End Get
            Set(value As String)
                strCaption = value
                UltraToolbarsManager.AlleAktualisieren()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return bolEnabled
            End Get
            Set(value As Boolean)
                bolEnabled = value
                UltraToolbarsManager.AlleAktualisieren()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                UltraToolbarsManager.AlleAktualisieren()
            End Set
        End Property
    End Class

    Public Class InstanceProps
        Public Property IsFirstInGroup As Boolean
        Public Property MinimumSizeOnRibbon As RibbonToolSize
        Public Property PreferredSizeOnRibbon As RibbonToolSize
    End Class

    ' Tool; ein Tool in einer Gruppe ist eine Instanz des Tools mit demselben Key in Tools
    Public MustInherit Class ToolBase
        Public ReadOnly Property Key As String
        Public ReadOnly Property SharedPropsInternal As New SharedProps
        Public ReadOnly Property InstanceProps As New InstanceProps

        Protected Sub New(ByVal strKey As String)
            Key = strKey
        End Sub

        Public ReadOnly Property SharedProps As SharedProps
            Get
                Return SharedPropsInternal
            End Get
        End Property
    End Class

    Public Class ButtonTool
        Inherits ToolBase

        Public Sub New(ByVal strKey As String)
            MyBase.New(strKey)
        End Sub
    End Class

    Public Class PopupMenuTool
        Inherits ToolBase

        ''' <summary>
        ''' These tools are never listed in the menu. A popup menu tool placed in a group becomes
        ''' one plain item that raises ToolClick for the popup tool itself, whereas in the library
        ''' it opens a dropdown of these tools.
        ''' </summary>
        Public ReadOnly Property Tools As New Infragistics.Shared.KeyedList(Of ToolBase)

        Public Sub New(ByVal strKey As String)
            MyBase.New(strKey)
        End Sub
    End Class

    Public Class ToolClickEventArgs
        Inherits EventArgs

        Public ReadOnly Property Tool As ToolBase

        Public Sub New(ByVal toolAkt As ToolBase)
            Tool = toolAkt
        End Sub
    End Class

    Public Class OptionSet
        Public ReadOnly Property Key As String

        Public Sub New(ByVal strKey As String)
            Key = strKey
        End Sub
    End Class

    Public Class UltraToolbar
        Public ReadOnly Property Key As String
        Public Property DockedColumn As Integer
        Public Property DockedRow As Integer
        Public Property FloatingLocation As Point
        Public Property FloatingSize As Size
        Public Property Text As String
        Public Property Visible As Boolean = True
        Public ReadOnly Property NonInheritedTools As New Infragistics.Shared.KeyedList(Of ToolBase)

        Public Sub New(ByVal strKey As String)
            Key = strKey
        End Sub
    End Class

    Public Class RibbonGroup
        Private bolVisible As Boolean = True

        Public ReadOnly Property Key As String
        Public Property Caption As String
        Public Property MergeOrder As Integer
        Public ReadOnly Property Tools As New Infragistics.Shared.KeyedList(Of ToolBase)

        Public Sub New(ByVal strKey As String)
            Key = strKey
        End Sub

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                UltraToolbarsManager.AlleAktualisieren()
            End Set
        End Property
    End Class

    Public Class RibbonTab
        Private bolVisible As Boolean = True

        Public ReadOnly Property Key As String
        Public Property Caption As String
        Public Property MergeOrder As Integer
        Public ReadOnly Property Groups As New Infragistics.Shared.KeyedList(Of RibbonGroup)
        Public Property Ribbon As Ribbon

        Public Sub New(ByVal strKey As String)
            Key = strKey
        End Sub

        Public Property Visible As Boolean
            Get
                Return bolVisible
            End Get
            Set(value As Boolean)
                bolVisible = value
                UltraToolbarsManager.AlleAktualisieren()
            End Set
        End Property

        ' Solange der Tab im Menü des MDI-Elternfensters gezeigt wird: der Tab dort, sonst Nothing
        Public ReadOnly Property AttachedParentTab As RibbonTab
            Get
                Return Ribbon?.Manager.ElternManager()?.ElternTab(Me)
            End Get
        End Property

        Public Sub BringIntoView()
        End Sub
    End Class

    Public Class QuickAccessToolbar
        Public Property Visible As Boolean = True
    End Class

    Public Class MiniToolbar
        Public Property ToolRowCount As Integer
    End Class

    Public Class Ribbon
        Private tabSelected As RibbonTab

        Friend ReadOnly Manager As UltraToolbarsManager
        Public ReadOnly Property Tabs As New Infragistics.Shared.KeyedList(Of RibbonTab)
        Public ReadOnly Property QuickAccessToolbar As New QuickAccessToolbar
        Public Property FileMenuStyle As FileMenuStyle
        Public Property RibbonAreaAppearance As Appearance
        Public Property Visible As Boolean

        Friend Sub New(ByVal mgr As UltraToolbarsManager)
            Manager = mgr
        End Sub

        Public ReadOnly Property NonInheritedRibbonTabs As Infragistics.Shared.KeyedList(Of RibbonTab)
            Get
                Return Tabs
            End Get
        End Property

        ' Der gewählte Tab wird im Menü fett hervorgehoben
        Public Property SelectedTab As RibbonTab
            Get
                Return tabSelected
            End Get
            Set(value As RibbonTab)
                tabSelected = value
                UltraToolbarsManager.AlleAktualisieren()
            End Set
        End Property
    End Class

    ' Platzhalter für die Andockflächen; das Menü liegt direkt auf dem Formular
    Public Class UltraToolbarsDockArea
        Inherits Control

        Public Property DockedPosition As DockedPosition
        Public Property ToolbarsManager As UltraToolbarsManager
        Public Property InitialResizeAreaExtent As Integer

        Public Sub New()
            Visible = False
        End Sub
    End Class

    Public Class UltraToolbarsManager
        Inherits Component
        Implements ISupportInitialize

        Private Shared ReadOnly lstManager As New List(Of UltraToolbarsManager)
        Private ReadOnly msMenue As New MenuStrip With {.Name = "msRibbon", .AllowMerge = False, .Visible = False}
        Private ReadOnly dicElternTabs As New Dictionary(Of RibbonTab, RibbonTab)
        Private frmForm As Form
        Private bolAusstehend As Boolean

        Public Event ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs)

        Public ReadOnly Property Ribbon As Ribbon
        Public ReadOnly Property Tools As New Infragistics.Shared.KeyedList(Of ToolBase)
        Public ReadOnly Property Toolbars As New Infragistics.Shared.KeyedList(Of UltraToolbar)
        Public ReadOnly Property OptionSets As New Infragistics.Shared.KeyedList(Of OptionSet)
        Public ReadOnly Property MiniToolbar As New MiniToolbar
        Public Property DesignerFlags As Integer
        Public Property DockWithinContainerBaseType As Type
        Public Property ImageTransparentColor As Color
        Public Property LockToolbars As Boolean
        Public Property MenuAnimationStyle As MenuAnimationStyle
        Public Property Office2007UICompatibility As Boolean
        Public Property ShowFullMenusDelay As Integer
        Public Property Style As ToolbarStyle
        Public Property UseLargeImagesOnToolbar As Boolean

        Public Sub New()
            Ribbon = New Ribbon(Me)
            lstManager.Add(Me)
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Property DockWithinContainer As Control
            Get
                Return frmForm
            End Get
            Set(value As Control)
                ' Das Menü wird zuerst angedockt und liegt so ganz oben
                frmForm = value
                frmForm.Controls.Add(msMenue)
                AddHandler frmForm.HandleCreated, Sub()
                                                      msMenue.SendToBack()
                                                      If frmForm.IsMdiContainer Then frmForm.MainMenuStrip = msMenue
                                                      Aufbau()
                                                  End Sub
                AddHandler frmForm.MdiChildActivate, Sub() AlleAktualisieren()
                AddHandler frmForm.VisibleChanged, Sub() AlleAktualisieren()
                AddHandler frmForm.FormClosed, Sub() AlleAktualisieren()
            End Set
        End Property

        Protected Overrides Sub Dispose(disposing As Boolean)
            lstManager.Remove(Me)
            MyBase.Dispose(disposing)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' Manager des MDI-Elternfensters, solange dieses Formular dort das aktive Kind ist
        Friend Function ElternManager() As UltraToolbarsManager
            Dim frmEltern As Form = frmForm?.MdiParent
            If frmEltern Is Nothing OrElse frmEltern.ActiveMdiChild IsNot frmForm Then Return Nothing
            Return lstManager.FirstOrDefault(Function(m) m.frmForm Is frmEltern)
        End Function

        ' Der Tab, der tabKind im Menü dieses (Eltern-)Managers vertritt
        Friend Function ElternTab(ByVal tabKind As RibbonTab) As RibbonTab
            Dim tabEltern As RibbonTab = Nothing
            If Not dicElternTabs.TryGetValue(tabKind, tabEltern) Then
                tabEltern = New RibbonTab(tabKind.Key) With {.Caption = tabKind.Caption, .MergeOrder = tabKind.MergeOrder, .Ribbon = Ribbon}
                dicElternTabs(tabKind) = tabEltern
            End If
            Return tabEltern
        End Function

        ' Änderungen werden gesammelt und nach dem laufenden Ereignis ins Menü übernommen
        Friend Shared Sub AlleAktualisieren()
            For Each mgr As UltraToolbarsManager In lstManager.ToArray()
                If mgr.frmForm IsNot Nothing AndAlso mgr.frmForm.IsHandleCreated AndAlso Not mgr.bolAusstehend Then
                    mgr.bolAusstehend = True
                    mgr.frmForm.BeginInvoke(New MethodInvoker(AddressOf mgr.Aufbau))
                End If
            Next
        End Sub

        Private Sub Aufbau()
            bolAusstehend = False
            If frmForm Is Nothing OrElse frmForm.IsDisposed Then Exit Sub
            Dim lstMenues As New List(Of KeyValuePair(Of Integer, ToolStripMenuItem))
            For Each tabAkt As RibbonTab In Ribbon.Tabs
                tabAkt.Ribbon = Ribbon
            Next
            If Ribbon.Visible Then MenuesHinzufuegen(lstMenues, Me, Function(t) t)
            Dim frmKind As Form = frmForm.ActiveMdiChild
            Dim mgrKind As UltraToolbarsManager = lstManager.FirstOrDefault(Function(m) frmKind IsNot Nothing AndAlso m.frmForm Is frmKind)
            If mgrKind IsNot Nothing AndAlso frmKind.Visible AndAlso mgrKind.Ribbon.Visible Then MenuesHinzufuegen(lstMenues, mgrKind, AddressOf ElternTab)
            msMenue.Items.Clear()
            msMenue.Items.AddRange(lstMenues.OrderBy(Function(p) p.Key).Select(Function(p) p.Value).ToArray())
            msMenue.Visible = msMenue.Items.Count > 0 AndAlso ElternManager() Is Nothing
        End Sub

        ' Ein Menü je sichtbarem Tab von mgr; fnTab gibt den Tab, der hier für ihn steht
        Private Sub MenuesHinzufuegen(ByVal lstMenues As List(Of KeyValuePair(Of Integer, ToolStripMenuItem)), ByVal mgr As UltraToolbarsManager, ByVal fnTab As Func(Of RibbonTab, RibbonTab))
            For Each tabAkt As RibbonTab In mgr.Ribbon.Tabs.Where(Function(t) t.Visible)
                Dim mnuTab As New ToolStripMenuItem(tabAkt.Caption)
                If fnTab(tabAkt) Is Ribbon.SelectedTab Then mnuTab.Font = New Font(msMenue.Font, FontStyle.Bold)
                mnuTab.DropDown.Font = msMenue.Font
                For Each grpAkt As RibbonGroup In tabAkt.Groups.Where(Function(g) g.Visible)
                    If mnuTab.DropDownItems.Count > 0 Then mnuTab.DropDownItems.Add(New ToolStripSeparator)
                    For Each toolAkt As ToolBase In grpAkt.Tools
                        Dim toolKlick As ToolBase = If(mgr.Tools.Suchen(toolAkt.Key), toolAkt)
                        Dim spAkt As SharedProps = toolKlick.SharedProps
                        If Not spAkt.Visible Then Continue For
                        Dim mnuTool As New ToolStripMenuItem(spAkt.Caption) With {.Enabled = spAkt.Enabled, .Name = toolKlick.Key}
                        mnuTool.Image = TryCast(spAkt.AppearancesSmall.Appearance?.Image, Image)
                        AddHandler mnuTool.Click, Sub() mgr.ToolKlick(toolKlick)
                        mnuTab.DropDownItems.Add(mnuTool)
                    Next
                Next
                lstMenues.Add(New KeyValuePair(Of Integer, ToolStripMenuItem)(tabAkt.MergeOrder, mnuTab))
            Next
        End Sub

        Private Sub ToolKlick(ByVal toolAkt As ToolBase)
            RaiseEvent ToolClick(Me, New ToolClickEventArgs(toolAkt))
        End Sub
    End Class

End Namespace
