''' <summary>
''' Zeigt die Registrierungsdaten der manuellen Aktivierung (strAktivierungsdaten, vom Lizenzassistenten
''' gesetzt) zum Lesen und Kopieren.
''' </summary>
Public Class frmInfoManuell

    Public strAktivierungsdaten As String

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

    Private Sub frmInfoManuell_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtAktivierungsdaten.Text = strAktivierungsdaten
    End Sub

    Private Sub butZwischenablage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butZwischenablage.Click
        Clipboard.SetText(txtAktivierungsdaten.Text)
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

End Class
