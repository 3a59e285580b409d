<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPruefbuchZEingabe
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
        Dim RibbonTab1 As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab("PruefbuchZEingabe")
        Dim RibbonGroup1 As Infragistics.Win.UltraWinToolbars.RibbonGroup = New Infragistics.Win.UltraWinToolbars.RibbonGroup("PruefbuchZEingabe")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmPruefbuchZEingabeMnuBeenden")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("frmPruefbuchZEingabeMnuBeenden")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.frmPruefbuchZEingabe_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        Me.lblBezeichnung = New Infragistics.Win.Misc.UltraLabel()
        Me.txtBezeichnung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblGueltigAb = New Infragistics.Win.Misc.UltraLabel()
        Me.dtpGueltigAb = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblLBVIVersion = New Infragistics.Win.Misc.UltraLabel()
        Me.txtLBVIVersion = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.lblDatensaetze = New Infragistics.Win.Misc.UltraLabel()
        Me.butEditPruefbuchDaten = New Infragistics.Win.Misc.UltraButton()
        Me.dgPruefbuchDaten = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._frmPruefbuchZEingabe_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea()
        Me.MainUltraToolbarsManager = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmPruefbuchZEingabe_Fill_Panel.SuspendLayout()
        CType(Me.txtBezeichnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtpGueltigAb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLBVIVersion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgPruefbuchDaten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmPruefbuchZEingabe_Fill_Panel
        '
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.lblBezeichnung)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.txtBezeichnung)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.lblGueltigAb)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.dtpGueltigAb)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.lblLBVIVersion)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.txtLBVIVersion)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.lblDatensaetze)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.butEditPruefbuchDaten)
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.Controls.Add(Me.dgPruefbuchDaten)
        Me.frmPruefbuchZEingabe_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmPruefbuchZEingabe_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmPruefbuchZEingabe_Fill_Panel.Name = "frmPruefbuchZEingabe_Fill_Panel"
        Me.frmPruefbuchZEingabe_Fill_Panel.Size = New System.Drawing.Size(993, 629)
        Me.frmPruefbuchZEingabe_Fill_Panel.TabIndex = 0
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.Location = New System.Drawing.Point(7, 9)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(82, 14)
        Me.lblBezeichnung.TabIndex = 10
        Me.lblBezeichnung.Text = "Bezeichnung:"
        '
        'txtBezeichnung
        '
        Me.txtBezeichnung.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtBezeichnung.Location = New System.Drawing.Point(95, 5)
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBezeichnung.ReadOnly = True
        Me.txtBezeichnung.Size = New System.Drawing.Size(890, 21)
        Me.txtBezeichnung.TabIndex = 1
        '
        'lblGueltigAb
        '
        Me.lblGueltigAb.Location = New System.Drawing.Point(7, 36)
        Me.lblGueltigAb.Name = "lblGueltigAb"
        Me.lblGueltigAb.Size = New System.Drawing.Size(82, 14)
        Me.lblGueltigAb.TabIndex = 11
        Me.lblGueltigAb.Text = "Gültig ab:"
        '
        'dtpGueltigAb
        '
        Me.dtpGueltigAb.Location = New System.Drawing.Point(95, 32)
        Me.dtpGueltigAb.Name = "dtpGueltigAb"
        Me.dtpGueltigAb.ReadOnly = True
        Me.dtpGueltigAb.Size = New System.Drawing.Size(89, 21)
        Me.dtpGueltigAb.TabIndex = 2
        '
        'lblLBVIVersion
        '
        Me.lblLBVIVersion.Location = New System.Drawing.Point(208, 36)
        Me.lblLBVIVersion.Name = "lblLBVIVersion"
        Me.lblLBVIVersion.Size = New System.Drawing.Size(82, 14)
        Me.lblLBVIVersion.TabIndex = 12
        Me.lblLBVIVersion.Text = "LB VI Version:"
        '
        'txtLBVIVersion
        '
        Me.txtLBVIVersion.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtLBVIVersion.Location = New System.Drawing.Point(296, 32)
        Me.txtLBVIVersion.Name = "txtLBVIVersion"
        Me.txtLBVIVersion.ReadOnly = True
        Me.txtLBVIVersion.Size = New System.Drawing.Size(689, 21)
        Me.txtLBVIVersion.TabIndex = 3
        '
        'lblDatensaetze
        '
        Appearance1.TextHAlignAsString = "Left"
        Me.lblDatensaetze.Appearance = Appearance1
        Me.lblDatensaetze.Location = New System.Drawing.Point(48, 66)
        Me.lblDatensaetze.Name = "lblDatensaetze"
        Me.lblDatensaetze.Size = New System.Drawing.Size(344, 14)
        Me.lblDatensaetze.TabIndex = 13
        Me.lblDatensaetze.Text = "Datensätze:"
        '
        'butEditPruefbuchDaten
        '
        Appearance2.Image = My.Resources.picFolderOpen24
        Appearance2.ImageHAlign = Infragistics.Win.HAlign.Center
        Appearance2.ImageVAlign = Infragistics.Win.VAlign.Middle
        Me.butEditPruefbuchDaten.Appearance = Appearance2
        Me.butEditPruefbuchDaten.ButtonStyle = Infragistics.Win.UIElementButtonStyle.ButtonSoft
        Me.butEditPruefbuchDaten.ImageSize = New System.Drawing.Size(24, 24)
        Me.butEditPruefbuchDaten.Location = New System.Drawing.Point(8, 91)
        Me.butEditPruefbuchDaten.Name = "butEditPruefbuchDaten"
        Me.butEditPruefbuchDaten.Size = New System.Drawing.Size(34, 34)
        Me.butEditPruefbuchDaten.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.butEditPruefbuchDaten, "Öffnen")
        '
        'dgPruefbuchDaten
        '
        Me.dgPruefbuchDaten.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.dgPruefbuchDaten.DisplayLayout.GroupByBox.Hidden = True
        Me.dgPruefbuchDaten.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
        Me.dgPruefbuchDaten.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
        Me.dgPruefbuchDaten.DisplayLayout.Override.MaxSelectedRows = 1
        Me.dgPruefbuchDaten.DisplayLayout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.FromArgb(250, 226, 226)
        Me.dgPruefbuchDaten.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True
        Me.dgPruefbuchDaten.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.FilterRow
        Me.dgPruefbuchDaten.DisplayLayout.Override.FilterEvaluationTrigger = Infragistics.Win.UltraWinGrid.FilterEvaluationTrigger.OnLeaveCell
        Me.dgPruefbuchDaten.DisplayLayout.Override.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Contains
        Me.dgPruefbuchDaten.DisplayLayout.Override.FilterRowPrompt = "Klicken Sie hier, um Zeilen zu filtern..."
        Me.dgPruefbuchDaten.Location = New System.Drawing.Point(48, 91)
        Me.dgPruefbuchDaten.Name = "dgPruefbuchDaten"
        Me.dgPruefbuchDaten.Size = New System.Drawing.Size(937, 530)
        Me.dgPruefbuchDaten.TabIndex = 5
        '
        '_frmPruefbuchZEingabe_Toolbars_Dock_Area_Top
        '
        Me._frmPruefbuchZEingabe_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmPruefbuchZEingabe_Toolbars_Dock_Area_Top.Name = "_frmPruefbuchZEingabe_Toolbars_Dock_Area_Top"
        Me._frmPruefbuchZEingabe_Toolbars_Dock_Area_Top.ToolbarsManager = Me.MainUltraToolbarsManager
        '
        'MainUltraToolbarsManager
        '
        Me.MainUltraToolbarsManager.DockWithinContainer = Me
        Me.MainUltraToolbarsManager.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.MainUltraToolbarsManager.LockToolbars = True
        Me.MainUltraToolbarsManager.Ribbon.FileMenuStyle = Infragistics.Win.UltraWinToolbars.FileMenuStyle.None
        RibbonTab1.Caption = "Prüfbuch Zusatz Detail"
        RibbonGroup1.Caption = "Prüfbuch"
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool1.InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
        RibbonGroup1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1})
        RibbonTab1.Groups.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonGroup() {RibbonGroup1})
        RibbonTab1.MergeOrder = 20
        Me.MainUltraToolbarsManager.Ribbon.NonInheritedRibbonTabs.AddRange(New Infragistics.Win.UltraWinToolbars.RibbonTab() {RibbonTab1})
        Me.MainUltraToolbarsManager.Ribbon.QuickAccessToolbar.Visible = False
        Me.MainUltraToolbarsManager.Ribbon.Visible = True
        Me.MainUltraToolbarsManager.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        Appearance3.Image = My.Resources.picDelete32
        ButtonTool2.SharedPropsInternal.AppearancesLarge.Appearance = Appearance3
        Appearance4.Image = My.Resources.picDelete16
        ButtonTool2.SharedPropsInternal.AppearancesSmall.Appearance = Appearance4
        ButtonTool2.SharedPropsInternal.Caption = "Schließen"
        Me.MainUltraToolbarsManager.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool2})
        '
        'frmPruefbuchZEingabe
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(993, 629)
        Me.Controls.Add(Me.frmPruefbuchZEingabe_Fill_Panel)
        Me.Controls.Add(Me._frmPruefbuchZEingabe_Toolbars_Dock_Area_Top)
        Me.Name = "frmPruefbuchZEingabe"
        Me.Text = "Prüfbuch Zusatz Detail"
        Me.frmPruefbuchZEingabe_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmPruefbuchZEingabe_Fill_Panel.ResumeLayout(False)
        CType(Me.txtBezeichnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtpGueltigAb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLBVIVersion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgPruefbuchDaten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MainUltraToolbarsManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents frmPruefbuchZEingabe_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblBezeichnung As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtBezeichnung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblGueltigAb As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dtpGueltigAb As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblLBVIVersion As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtLBVIVersion As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblDatensaetze As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents butEditPruefbuchDaten As Infragistics.Win.Misc.UltraButton
    Friend WithEvents dgPruefbuchDaten As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents _frmPruefbuchZEingabe_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager

End Class
