Partial Class frmProtokolleListe
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents frmProtokolleListe_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents lblDatensaetze As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dgProtokolle As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents txtProtokoll As Infragistics.Win.UltraWinEditors.UltraTextEditor
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.frmProtokolleListe_Fill_Panel = New Infragistics.Win.Misc.UltraPanel()
        Me.lblDatensaetze = New Infragistics.Win.Misc.UltraLabel()
        Me.dgProtokolle = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.txtProtokoll = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.frmProtokolleListe_Fill_Panel.ClientArea.SuspendLayout()
        Me.frmProtokolleListe_Fill_Panel.SuspendLayout()
        CType(Me.dgProtokolle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProtokoll, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDatensaetze
        '
        Me.lblDatensaetze.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblDatensaetze.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDatensaetze.Location = New System.Drawing.Point(0, 0)
        Me.lblDatensaetze.Name = "lblDatensaetze"
        Me.lblDatensaetze.Size = New System.Drawing.Size(993, 24)
        Me.lblDatensaetze.TabIndex = 0
        Me.lblDatensaetze.Text = "Datensätze:"
        Me.lblDatensaetze.UseAppStyling = False
        '
        'dgProtokolle
        '
        Me.dgProtokolle.Dock = System.Windows.Forms.DockStyle.Left
        Me.dgProtokolle.Location = New System.Drawing.Point(0, 24)
        Me.dgProtokolle.Name = "dgProtokolle"
        Me.dgProtokolle.Size = New System.Drawing.Size(460, 516)
        Me.dgProtokolle.TabIndex = 1
        '
        'txtProtokoll
        '
        Me.txtProtokoll.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtProtokoll.Location = New System.Drawing.Point(460, 24)
        Me.txtProtokoll.Multiline = True
        Me.txtProtokoll.Name = "txtProtokoll"
        Me.txtProtokoll.ReadOnly = True
        Me.txtProtokoll.Scrollbars = System.Windows.Forms.ScrollBars.Both
        Me.txtProtokoll.Size = New System.Drawing.Size(533, 516)
        Me.txtProtokoll.TabIndex = 2
        '
        'frmProtokolleListe_Fill_Panel
        '
        Me.frmProtokolleListe_Fill_Panel.ClientArea.Controls.Add(Me.txtProtokoll)
        Me.frmProtokolleListe_Fill_Panel.ClientArea.Controls.Add(Me.dgProtokolle)
        Me.frmProtokolleListe_Fill_Panel.ClientArea.Controls.Add(Me.lblDatensaetze)
        Me.frmProtokolleListe_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmProtokolleListe_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmProtokolleListe_Fill_Panel.Name = "frmProtokolleListe_Fill_Panel"
        Me.frmProtokolleListe_Fill_Panel.Size = New System.Drawing.Size(993, 540)
        Me.frmProtokolleListe_Fill_Panel.TabIndex = 0
        '
        'frmProtokolleListe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(993, 540)
        Me.Controls.Add(Me.frmProtokolleListe_Fill_Panel)
        Me.Name = "frmProtokolleListe"
        Me.Text = "Protokolle"
        Me.frmProtokolleListe_Fill_Panel.ClientArea.ResumeLayout(False)
        Me.frmProtokolleListe_Fill_Panel.ResumeLayout(False)
        CType(Me.dgProtokolle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProtokoll, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
