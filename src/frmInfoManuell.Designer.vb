<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInfoManuell
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAktivierungsdaten As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtAktivierungsdaten As System.Windows.Forms.TextBox
    Friend WithEvents butZwischenablage As Infragistics.Win.Misc.UltraButton
    Friend WithEvents butBeenden As Infragistics.Win.Misc.UltraButton

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.lblAktivierungsdaten = New Infragistics.Win.Misc.UltraLabel()
        Me.txtAktivierungsdaten = New System.Windows.Forms.TextBox()
        Me.butZwischenablage = New Infragistics.Win.Misc.UltraButton()
        Me.butBeenden = New Infragistics.Win.Misc.UltraButton()
        Me.SuspendLayout()
        '
        'lblAktivierungsdaten
        '
        Me.lblAktivierungsdaten.AutoSize = True
        Me.lblAktivierungsdaten.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAktivierungsdaten.Location = New System.Drawing.Point(11, 12)
        Me.lblAktivierungsdaten.Name = "lblAktivierungsdaten"
        Me.lblAktivierungsdaten.Size = New System.Drawing.Size(400, 18)
        Me.lblAktivierungsdaten.TabIndex = 0
        Me.lblAktivierungsdaten.Text = "Senden Sie diese Daten für die Freischaltung an RENBEDOR:"
        '
        'txtAktivierungsdaten
        '
        Me.txtAktivierungsdaten.BackColor = System.Drawing.Color.White
        Me.txtAktivierungsdaten.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAktivierungsdaten.Location = New System.Drawing.Point(11, 36)
        Me.txtAktivierungsdaten.Multiline = True
        Me.txtAktivierungsdaten.Name = "txtAktivierungsdaten"
        Me.txtAktivierungsdaten.ReadOnly = True
        Me.txtAktivierungsdaten.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAktivierungsdaten.Size = New System.Drawing.Size(576, 160)
        Me.txtAktivierungsdaten.TabIndex = 3
        Me.txtAktivierungsdaten.WordWrap = False
        '
        'butZwischenablage
        '
        Me.butZwischenablage.Location = New System.Drawing.Point(11, 206)
        Me.butZwischenablage.Name = "butZwischenablage"
        Me.butZwischenablage.ShowFocusRect = False
        Me.butZwischenablage.Size = New System.Drawing.Size(300, 42)
        Me.butZwischenablage.TabIndex = 1
        Me.butZwischenablage.Text = "Daten in die Zwischenablage kopieren"
        '
        'butBeenden
        '
        Appearance1.Image = My.Resources.Resources.picDelete32
        Appearance1.ImageHAlign = Infragistics.Win.HAlign.Right
        Appearance1.ImageVAlign = Infragistics.Win.VAlign.Middle
        Appearance1.TextHAlignAsString = "Center"
        Appearance1.TextVAlignAsString = "Middle"
        Me.butBeenden.Appearance = Appearance1
        Me.butBeenden.ImageSize = New System.Drawing.Size(32, 32)
        Me.butBeenden.Location = New System.Drawing.Point(480, 206)
        Me.butBeenden.Name = "butBeenden"
        Me.butBeenden.ShowFocusRect = False
        Me.butBeenden.Size = New System.Drawing.Size(107, 42)
        Me.butBeenden.TabIndex = 2
        Me.butBeenden.Text = "Schließen"
        '
        'frmInfoManuell
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(598, 260)
        Me.Controls.Add(Me.lblAktivierungsdaten)
        Me.Controls.Add(Me.txtAktivierungsdaten)
        Me.Controls.Add(Me.butZwischenablage)
        Me.Controls.Add(Me.butBeenden)
        Me.Name = "frmInfoManuell"
        Me.Text = "RENBEDOR Prüfbuch - Manuelle Aktivierung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
