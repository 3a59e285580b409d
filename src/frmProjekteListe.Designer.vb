<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProjekteListe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim RibbonTab1 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("ProjekteListe")
        Dim RibbonGroup1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("Projekte")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuProjektNeu")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuProjektOeffnen")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuProjektPruefbuchTauschen")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuBeenden")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuProjektNeu")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuProjektOeffnen")
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuProjektPruefbuchTauschen")
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmProjekteListeMnuBeenden")
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.frmProjekteListe_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        Me.lblDatensaetze = New Infragistics.Win.Misc.UltraLabel()
        Me.dgProjekte = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmProjekteListe_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmProjekteListe_Fill_Panel.SuspendLayout()
        CType(Me.dgProjekte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmProjekteListe_Fill_Panel
        '
        Me.frmProjekteListe_Fill_Panel.ClientArea.Controls.Add(Me.lblDatensaetze)
        Me.frmProjekteListe_Fill_Panel.ClientArea.Controls.Add(Me.dgProjekte)
        Me.frmProjekteListe_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmProjekteListe_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmProjekteListe_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmProjekteListe_Fill_Panel.Name = "frmProjekteListe_Fill_Panel"
        Me.frmProjekteListe_Fill_Panel.Size = New System.Drawing.Size(993, 637)
        Me.frmProjekteListe_Fill_Panel.TabIndex = 0
        '
        'lblDatensaetze
        '
        Appearance1.TextHAlignAsString = "Left"
        Me.lblDatensaetze.Appearance = Appearance1
        Me.lblDatensaetze.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblDatensaetze.Location = New System.Drawing.Point(8, 8)
        Me.lblDatensaetze.Name = "lblDatensaetze"
        Me.lblDatensaetze.Size = New System.Drawing.Size(344, 14)
        Me.lblDatensaetze.TabIndex = 402
        Me.lblDatensaetze.Text = "Datensätze:"
        Me.lblDatensaetze.UseAppStyling = False
        '
        'dgProjekte
        '
        Me.dgProjekte.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.dgProjekte.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgProjekte.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgProjekte.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgProjekte.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand
        Me.dgProjekte.Location = New System.Drawing.Point(8, 30)
        Me.dgProjekte.Name = "dgProjekte"
        Me.dgProjekte.Size = New System.Drawing.Size(977, 599)
        Me.dgProjekte.TabIndex = 1
        '
        'MainUltraToolbarsManager
        '
        Me.MainUltraToolbarsManager.DesignerFlags = 1
        Me.MainUltraToolbarsManager.DockWithinContainer = Me
        Me.MainUltraToolbarsManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainUltraToolbarsManager.LockToolbars = True
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        RibbonTab1.Caption = "Projekte"
        RibbonGroup1.Caption = "Projekte"
        RibbonGroup1.MergeOrder = 5
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool1.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool3.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4})
        RibbonTab1.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup1})
        RibbonTab1.MergeOrder = 20
        Me.MainUltraToolbarsManager.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {RibbonTab1})
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = False
        Me.MainUltraToolbarsManager.Ribbon.Visible = True
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        Appearance2.Image = My.Resources.picArchive32
        ButtonTool5.SharedPropsInternal.AppearancesLarge.Appearance = Appearance2
        Appearance3.Image = My.Resources.picArchive16
        ButtonTool5.SharedPropsInternal.AppearancesSmall.Appearance = Appearance3
        ButtonTool5.SharedPropsInternal.Caption = "Neues Projekt"
        Appearance4.Image = My.Resources.picArchiveOpen32
        ButtonTool6.SharedPropsInternal.AppearancesLarge.Appearance = Appearance4
        Appearance5.Image = My.Resources.picArchiveOpen16
        ButtonTool6.SharedPropsInternal.AppearancesSmall.Appearance = Appearance5
        ButtonTool6.SharedPropsInternal.Caption = "Öffnen"
        Appearance6.Image = My.Resources.picArchiveChange32
        ButtonTool7.SharedPropsInternal.AppearancesLarge.Appearance = Appearance6
        Appearance7.Image = My.Resources.picArchiveChange16
        ButtonTool7.SharedPropsInternal.AppearancesSmall.Appearance = Appearance7
        ButtonTool7.SharedPropsInternal.Caption = "Prüfbuch tauschen"
        Appearance8.Image = My.Resources.picDelete32
        ButtonTool8.SharedPropsInternal.AppearancesLarge.Appearance = Appearance8
        Appearance9.Image = My.Resources.picDelete16
        ButtonTool8.SharedPropsInternal.AppearancesSmall.Appearance = Appearance9
        ButtonTool8.SharedPropsInternal.Caption = "Schließen"
        Me.MainUltraToolbarsManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool5, ButtonTool6, ButtonTool7, ButtonTool8})
        '
        'frmProjekteListe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(993, 637)
        Me.Controls.Add(Me.frmProjekteListe_Fill_Panel)
        Me.Name = "frmProjekteListe"
        Me.Text = "Projekte"
        Me.frmProjekteListe_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmProjekteListe_Fill_Panel.ResumeLayout(False)
        CType(Me.dgProjekte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frmProjekteListe_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblDatensaetze As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dgProjekte As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager

End Class
