<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPruefbuchListe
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
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim RibbonTab1 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("PruefbuchListe")
        Dim RibbonGroup1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("PruefbuchListe")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmPruefbuchListeMnuPruefbuchOeffnen")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmPruefbuchListeMnuBeenden")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmPruefbuchListeMnuPruefbuchOeffnen")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmPruefbuchListeMnuBeenden")
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.frmPruefbuchListe_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        Me.lblDatensaetze = New Infragistics.Win.Misc.UltraLabel()
        Me.butEditPruefbuch = New Infragistics.Win.Misc.UltraButton()
        Me.dgPruefbuch = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._frmPruefbuchListe_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmPruefbuchListe_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmPruefbuchListe_Fill_Panel.SuspendLayout()
        CType(Me.dgPruefbuch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmPruefbuchListe_Fill_Panel
        '
        Me.frmPruefbuchListe_Fill_Panel.ClientArea.Controls.Add(Me.lblDatensaetze)
        Me.frmPruefbuchListe_Fill_Panel.ClientArea.Controls.Add(Me.butEditPruefbuch)
        Me.frmPruefbuchListe_Fill_Panel.ClientArea.Controls.Add(Me.dgPruefbuch)
        Me.frmPruefbuchListe_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmPruefbuchListe_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmPruefbuchListe_Fill_Panel.Name = "frmPruefbuchListe_Fill_Panel"
        Me.frmPruefbuchListe_Fill_Panel.Size = New System.Drawing.Size(993, 629)
        Me.frmPruefbuchListe_Fill_Panel.TabIndex = 0
        '
        'lblDatensaetze
        '
        Appearance1.TextHAlignAsString = "Left"
        Me.lblDatensaetze.Appearance = Appearance1
        Me.lblDatensaetze.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblDatensaetze.Location = New System.Drawing.Point(48, 14)
        Me.lblDatensaetze.Name = "lblDatensaetze"
        Me.lblDatensaetze.Size = New System.Drawing.Size(344, 14)
        Me.lblDatensaetze.TabIndex = 2
        Me.lblDatensaetze.Text = "Datensätze:"
        '
        'butEditPruefbuch
        '
        Appearance2.Image = My.Resources.picFolderOpen24
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butEditPruefbuch.Appearance = Appearance2
        Me.butEditPruefbuch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butEditPruefbuch.ImageSize = New System.Drawing.Size(24, 24)
        Me.butEditPruefbuch.Location = New System.Drawing.Point(8, 39)
        Me.butEditPruefbuch.Name = "butEditPruefbuch"
        Me.butEditPruefbuch.Size = New System.Drawing.Size(34, 34)
        Me.butEditPruefbuch.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.butEditPruefbuch, "Öffnen")
        '
        'dgPruefbuch
        '
        Me.dgPruefbuch.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.dgPruefbuch.DisplayLayout.GroupByBox.Hidden = True
        Me.dgPruefbuch.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.dgPruefbuch.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.dgPruefbuch.DisplayLayout.Override.MaxSelectedRows = 1
        Me.dgPruefbuch.DisplayLayout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(250, 226, 226)
        Me.dgPruefbuch.Location = New System.Drawing.Point(48, 39)
        Me.dgPruefbuch.Name = "dgPruefbuch"
        Me.dgPruefbuch.Size = New System.Drawing.Size(937, 582)
        Me.dgPruefbuch.TabIndex = 0
        '
        '_frmPruefbuchListe_Toolbars_Dock_Area_Top
        '
        Me._frmPruefbuchListe_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmPruefbuchListe_Toolbars_Dock_Area_Top.Name = "_frmPruefbuchListe_Toolbars_Dock_Area_Top"
        Me._frmPruefbuchListe_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'MainUltraToolbarsManager
        '
        Me.MainUltraToolbarsManager.DockWithinContainer = Me
        Me.MainUltraToolbarsManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainUltraToolbarsManager.LockToolbars = True
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        RibbonTab1.Caption = "Prüfbücher Standard"
        RibbonGroup1.Caption = "Prüfbücher"
        ButtonTool1.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2})
        RibbonTab1.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup1})
        RibbonTab1.MergeOrder = 20
        Me.MainUltraToolbarsManager.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {RibbonTab1})
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = False
        Me.MainUltraToolbarsManager.Ribbon.Visible = True
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        Appearance3.Image = My.Resources.picBookOpen32
        ButtonTool3.SharedPropsInternal.AppearancesLarge.Appearance = Appearance3
        Appearance4.Image = My.Resources.picBookOpen16
        ButtonTool3.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        ButtonTool3.SharedPropsInternal.Caption = "Öffnen"
        Appearance5.Image = My.Resources.picDelete32
        ButtonTool4.SharedPropsInternal.AppearancesLarge.Appearance = Appearance5
        Appearance6.Image = My.Resources.picDelete16
        ButtonTool4.SharedPropsInternal.AppearancesSmall.Appearance = Appearance6
        ButtonTool4.SharedPropsInternal.Caption = "Schließen"
        Me.MainUltraToolbarsManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool3, ButtonTool4})
        '
        'frmPruefbuchListe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(993, 629)
        Me.Controls.Add(Me.frmPruefbuchListe_Fill_Panel)
        Me.Controls.Add(Me._frmPruefbuchListe_Toolbars_Dock_Area_Top)
        Me.Name = "frmPruefbuchListe"
        Me.Text = "Prüfbücher Standard"
        Me.frmPruefbuchListe_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmPruefbuchListe_Fill_Panel.ResumeLayout(False)
        CType(Me.dgPruefbuch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frmPruefbuchListe_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblDatensaetze As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents butEditPruefbuch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents dgPruefbuch As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents _frmPruefbuchListe_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager

End Class
