<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPruefbuchZListe
    Inherits frmPruefbuchListe

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'frmPruefbuchZListe
        '
        Me.Name = "frmPruefbuchZListe"
        Me.Text = "Prüfbücher Zusatz"
        Me.ResumeLayout(False)

    End Sub

End Class
