Partial Class frmLokalWebUpdate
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
    Friend WithEvents lblGesamt As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pgbGesamt As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDetail As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents pgbDetail As System.Windows.Forms.ProgressBar
    Friend WithEvents txtLog As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents butStart As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butAbbruch As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butSchliessen As Infragistics.Win.Misc.UltraButton
    Friend WithEvents bgwCopyThread As System.ComponentModel.BackgroundWorker
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblUeberschrift = New Infragistics.Win.Misc.UltraLabel()
        Me.lblGesamt = New Infragistics.Win.Misc.UltraLabel()
        Me.pgbGesamt = New System.Windows.Forms.ProgressBar()
        Me.lblDetail = New Infragistics.Win.Misc.UltraLabel()
        Me.pgbDetail = New System.Windows.Forms.ProgressBar()
        Me.txtLog = New Infragistics.Win.UltraWinEditors.UltraTextEditor()
        Me.butStart = New Infragistics.Win.Misc.UltraButton()
        Me.butAbbruch = New Infragistics.Win.Misc.UltraButton()
        Me.butSchliessen = New Infragistics.Win.Misc.UltraButton()
        Me.bgwCopyThread = New System.ComponentModel.BackgroundWorker()
        CType(Me.txtLog, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblUeberschrift.Text = "Online-Update der Prüfbuchdaten"
        '
        'lblGesamt
        '
        Me.lblGesamt.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblGesamt.Location = New System.Drawing.Point(12, 132)
        Me.lblGesamt.Name = "lblGesamt"
        Me.lblGesamt.Size = New System.Drawing.Size(576, 18)
        Me.lblGesamt.TabIndex = 2
        Me.lblGesamt.Text = "Gesamt"
        '
        'pgbGesamt
        '
        Me.pgbGesamt.Location = New System.Drawing.Point(12, 151)
        Me.pgbGesamt.Maximum = 5
        Me.pgbGesamt.Name = "pgbGesamt"
        Me.pgbGesamt.Size = New System.Drawing.Size(576, 18)
        Me.pgbGesamt.TabIndex = 3
        '
        'lblDetail
        '
        Me.lblDetail.BackColorInternal = System.Drawing.Color.Transparent
        Me.lblDetail.Location = New System.Drawing.Point(12, 176)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(576, 18)
        Me.lblDetail.TabIndex = 4
        Me.lblDetail.Text = "Detail"
        '
        'pgbDetail
        '
        Me.pgbDetail.Location = New System.Drawing.Point(12, 195)
        Me.pgbDetail.Name = "pgbDetail"
        Me.pgbDetail.Size = New System.Drawing.Size(576, 18)
        Me.pgbDetail.TabIndex = 5
        '
        'txtLog
        '
        Me.txtLog.Location = New System.Drawing.Point(12, 222)
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.Scrollbars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLog.Size = New System.Drawing.Size(576, 178)
        Me.txtLog.TabStop = False
        Me.txtLog.TabIndex = 6
        '
        'butStart
        '
        Me.butStart.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butStart.Location = New System.Drawing.Point(12, 408)
        Me.butStart.Name = "butStart"
        Me.butStart.Size = New System.Drawing.Size(140, 42)
        Me.butStart.TabIndex = 7
        Me.butStart.Text = "Update starten"
        '
        'butAbbruch
        '
        Me.butAbbruch.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butAbbruch.Enabled = False
        Me.butAbbruch.Location = New System.Drawing.Point(158, 408)
        Me.butAbbruch.Name = "butAbbruch"
        Me.butAbbruch.Size = New System.Drawing.Size(140, 42)
        Me.butAbbruch.TabIndex = 8
        Me.butAbbruch.Text = "Abbrechen"
        '
        'butSchliessen
        '
        Me.butSchliessen.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton
        Me.butSchliessen.Location = New System.Drawing.Point(448, 408)
        Me.butSchliessen.Name = "butSchliessen"
        Me.butSchliessen.Size = New System.Drawing.Size(140, 42)
        Me.butSchliessen.TabIndex = 9
        Me.butSchliessen.Text = "Schließen"
        '
        'bgwCopyThread
        '
        Me.bgwCopyThread.WorkerReportsProgress = True
        Me.bgwCopyThread.WorkerSupportsCancellation = True
        '
        'frmLokalWebUpdate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = My.Resources.Resources.Background_600_460
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(600, 460)
        Me.Controls.Add(Me.butSchliessen)
        Me.Controls.Add(Me.butAbbruch)
        Me.Controls.Add(Me.butStart)
        Me.Controls.Add(Me.txtLog)
        Me.Controls.Add(Me.pgbDetail)
        Me.Controls.Add(Me.lblDetail)
        Me.Controls.Add(Me.pgbGesamt)
        Me.Controls.Add(Me.lblGesamt)
        Me.Controls.Add(Me.lblUeberschrift)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLokalWebUpdate"
        Me.Text = "RENBEDOR Prüfbuch - Online-Update"
        CType(Me.txtLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
