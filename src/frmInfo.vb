''' <summary>
''' Info dialog with the program icon. On load it shows the version and, only when a customer name
''' is stored, the licensee with place.
''' </summary>
Public Class frmInfo

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

    ' ----------------------------------------------------------------------------------------
    ' - Version und Lizenznehmer der gespeicherten Lizenz anzeigen
    ' ----------------------------------------------------------------------------------------
    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        lblVersion.Text = "Version " & strSYSFSVPruefbuchVersion
        If strSYSAppKunde <> "" Then lblLizenz.Text = "Lizenziert für: " & strSYSAppKunde & ", " & strSYSAppOrt
    End Sub

End Class
