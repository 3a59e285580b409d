<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrint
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

    Friend WithEvents tsVorschau As System.Windows.Forms.ToolStrip
    Friend WithEvents butDrucken As System.Windows.Forms.ToolStripButton
    Friend WithEvents butSpeichern As System.Windows.Forms.ToolStripButton
    Friend WithEvents butVergroessern As System.Windows.Forms.ToolStripButton
    Friend WithEvents butVerkleinern As System.Windows.Forms.ToolStripButton
    Friend WithEvents butSeiteZurueck As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSeite As System.Windows.Forms.ToolStripLabel
    Friend WithEvents butSeiteVor As System.Windows.Forms.ToolStripButton
    Friend WithEvents butBeenden As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlVorschau As System.Windows.Forms.Panel
    Friend WithEvents picSeite As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tsVorschau = New System.Windows.Forms.ToolStrip()
        Me.butDrucken = New System.Windows.Forms.ToolStripButton()
        Me.butSpeichern = New System.Windows.Forms.ToolStripButton()
        Me.butVergroessern = New System.Windows.Forms.ToolStripButton()
        Me.butVerkleinern = New System.Windows.Forms.ToolStripButton()
        Me.butSeiteZurueck = New System.Windows.Forms.ToolStripButton()
        Me.lblSeite = New System.Windows.Forms.ToolStripLabel()
        Me.butSeiteVor = New System.Windows.Forms.ToolStripButton()
        Me.butBeenden = New System.Windows.Forms.ToolStripButton()
        Me.pnlVorschau = New System.Windows.Forms.Panel()
        Me.picSeite = New System.Windows.Forms.PictureBox()
        Me.tsVorschau.SuspendLayout()
        Me.pnlVorschau.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsVorschau
        '
        Me.tsVorschau.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.butDrucken, Me.butSpeichern, Me.butVergroessern, Me.butVerkleinern, Me.butSeiteZurueck, Me.lblSeite, Me.butSeiteVor, Me.butBeenden})
        Me.tsVorschau.Location = New System.Drawing.Point(0, 0)
        Me.tsVorschau.Name = "tsVorschau"
        Me.tsVorschau.Size = New System.Drawing.Size(1000, 25)
        Me.tsVorschau.TabIndex = 0
        '
        'butDrucken
        '
        Me.butDrucken.Enabled = False
        Me.butDrucken.Name = "butDrucken"
        Me.butDrucken.Text = "Drucken"
        '
        'butSpeichern
        '
        Me.butSpeichern.Enabled = False
        Me.butSpeichern.Name = "butSpeichern"
        Me.butSpeichern.Text = "Speichern"
        '
        'butVergroessern
        '
        Me.butVergroessern.Name = "butVergroessern"
        Me.butVergroessern.Text = "Vergrößern"
        '
        'butVerkleinern
        '
        Me.butVerkleinern.Name = "butVerkleinern"
        Me.butVerkleinern.Text = "Verkleinern"
        '
        'butSeiteZurueck
        '
        Me.butSeiteZurueck.Name = "butSeiteZurueck"
        Me.butSeiteZurueck.Text = "Vorherige Seite"
        '
        'lblSeite
        '
        Me.lblSeite.Name = "lblSeite"
        Me.lblSeite.Text = "Seite"
        '
        'butSeiteVor
        '
        Me.butSeiteVor.Name = "butSeiteVor"
        Me.butSeiteVor.Text = "Nächste Seite"
        '
        'butBeenden
        '
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.Text = "Schließen"
        '
        'pnlVorschau
        '
        Me.pnlVorschau.AutoScroll = True
        Me.pnlVorschau.BackColor = System.Drawing.Color.DarkGray
        Me.pnlVorschau.Controls.Add(Me.picSeite)
        Me.pnlVorschau.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVorschau.Location = New System.Drawing.Point(0, 25)
        Me.pnlVorschau.Name = "pnlVorschau"
        Me.pnlVorschau.Size = New System.Drawing.Size(1000, 675)
        Me.pnlVorschau.TabIndex = 1
        '
        'picSeite
        '
        Me.picSeite.Location = New System.Drawing.Point(10, 10)
        Me.picSeite.Name = "picSeite"
        Me.picSeite.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSeite.TabStop = False
        '
        'frmPrint
        '
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.pnlVorschau)
        Me.Controls.Add(Me.tsVorschau)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmPrint"
        Me.Text = "Druckvorschau"
        Me.tsVorschau.ResumeLayout(False)
        Me.tsVorschau.PerformLayout()
        Me.pnlVorschau.ResumeLayout(False)
        Me.pnlVorschau.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
