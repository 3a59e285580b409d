Partial Class frmPruefbuchUpdate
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblUeberschrift As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtMeldung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents pgbDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents butUpdate As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butSchliessen As Infragistics.Win.Misc.UltraButton
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblUeberschrift = New Infragistics.Win.Misc.UltraLabel()
        Me.txtMeldung = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.pgbDownload = New System.Windows.Forms.ProgressBar()
        Me.butUpdate = New Infragistics.Win.Misc.UltraButton()
        Me.butSchliessen = New Infragistics.Win.Misc.UltraButton()
        CType(Me.txtMeldung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 100)
        Me.Panel1.TabIndex = 0
        '
        'lblUeberschrift
        '
        Me.lblUeberschrift.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblUeberschrift.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUeberschrift.Location = New System.Drawing.Point(12, 106)
        Me.lblUeberschrift.Name = "lblUeberschrift"
        Me.lblUeberschrift.Size = New System.Drawing.Size(576, 20)
        Me.lblUeberschrift.TabIndex = 1
        Me.lblUeberschrift.Text = "Software-Update"
        '
        'txtMeldung
        '
        Me.txtMeldung.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMeldung.Location = New System.Drawing.Point(12, 132)
        Me.txtMeldung.Multiline = True
        Me.txtMeldung.Name = "txtMeldung"
        Me.txtMeldung.ReadOnly = True
        Me.txtMeldung.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMeldung.Size = New System.Drawing.Size(576, 240)
        Me.txtMeldung.TabStop = False
        Me.txtMeldung.TabIndex = 2
        '
        'pgbDownload
        '
        Me.pgbDownload.Location = New System.Drawing.Point(12, 380)
        Me.pgbDownload.Name = "pgbDownload"
        Me.pgbDownload.Size = New System.Drawing.Size(576, 18)
        Me.pgbDownload.TabIndex = 3
        '
        'butUpdate
        '
        Me.butUpdate.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butUpdate.Enabled = False
        Me.butUpdate.Location = New System.Drawing.Point(12, 408)
        Me.butUpdate.Name = "butUpdate"
        Me.butUpdate.Size = New System.Drawing.Size(220, 42)
        Me.butUpdate.TabIndex = 4
        Me.butUpdate.Text = "Update laden und installieren"
        '
        'butSchliessen
        '
        Me.butSchliessen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butSchliessen.Location = New System.Drawing.Point(448, 408)
        Me.butSchliessen.Name = "butSchliessen"
        Me.butSchliessen.Size = New System.Drawing.Size(140, 42)
        Me.butSchliessen.TabIndex = 5
        Me.butSchliessen.Text = "Schließen"
        '
        'frmPruefbuchUpdate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.Background_600_460
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(600, 460)
        Me.Controls.Add(Me.butSchliessen)
        Me.Controls.Add(Me.butUpdate)
        Me.Controls.Add(Me.pgbDownload)
        Me.Controls.Add(Me.txtMeldung)
        Me.Controls.Add(Me.lblUeberschrift)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPruefbuchUpdate"
        Me.Text = "RENBEDOR Prüfbuch - Software-Update"
        CType(Me.txtMeldung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
