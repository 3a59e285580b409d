Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Software-Update: fragt beim Dienst die aktuelle Version ab (CheckPruefVersion), vergleicht sie mit
''' strSYSFSVPruefbuchVersion und lädt eine neuere Setup-Datei von LorriFen_UpdateGetFile als
''' strSYSUpdateDatei in den Temp-Ordner. aktLizenzPur.Status für frmHaupt: "Update" (Datei geladen),
''' "Close" (nichts zu tun oder geschlossen), "Error".
''' </summary>
Public Class frmPruefbuchUpdate

    ''' <summary>
    ''' The opener must set this before the form is shown, since Shown writes Status at once. The
    ''' opener reads Status after the form closes.
    ''' </summary>
    Public aktLizenzPur As clsLizenzPur

    Private strPfad As String
    Private lngFileSize As Long
    Private strDatei As String = Path.Combine(Path.GetTempPath(), strSYSUpdateDatei)
    Private WithEvents aktWebClient As Net.WebClient

    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.FSVPBIcon
    End Sub

    Private Sub frmPruefbuchUpdate_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Preset to Close, so closing the form without downloading reports Close. Only the catch
        ' block and the download result overwrite it.
        aktLizenzPur.Status = "Close"
        txtMeldung.Text = "Die aktuelle Version wird abgefragt ..."
        ' Repaints now so the waiting text is visible while the web service call below blocks the
        ' UI thread.
        Me.Refresh()
        Cursor = Cursors.WaitCursor
        Try
            Dim aktVersion As PruefVersion
            Using ws As New RENBEDORPruefbuch
                aktVersion = ws.CheckPruefVersion(3)
            End Using
            ' A non-empty message from the service is turned into an exception, so it is shown by
            ' the catch block, which also sets Error.
            If aktVersion.strMeldung <> "" Then Throw New Exception(aktVersion.strMeldung)
            Dim strVersion As String = strClientInfoDecrypt(aktVersion.strVersion)
            strPfad = strClientInfoDecrypt(aktVersion.strPfad)
            lngFileSize = aktVersion.dblFileSize
            txtMeldung.Text = "Installierte Version: " & strSYSFSVPruefbuchVersion & vbCrLf & "Verfügbare Version: " & strVersion & vbCrLf & vbCrLf
            ' Version compares component by component as numbers, so 1.10.0 is newer than 1.9.0,
            ' and 1.2.0 is newer than 1.2, whose missing build part counts as -1. A version string
            ' that does not parse throws and ends in the catch block.
            If New Version(strVersion) > New Version(strSYSFSVPruefbuchVersion) Then
                txtMeldung.Text &= "Eine neue Version ist verfügbar (" & GetFileSize(lngFileSize) & ")."
                butUpdate.Enabled = True
            Else
                txtMeldung.Text &= "Sie verwenden bereits die aktuelle Version. Ein Update ist nicht notwendig."
            End If
        Catch ex As Exception
            aktLizenzPur.Status = "Error"
            txtMeldung.Text = "Die Version konnte nicht abgefragt werden." & vbCrLf & vbCrLf & ex.Message
        End Try
        Cursor = Cursors.Default
    End Sub

    Private Sub butUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butUpdate.Click
        ' Both buttons stay disabled until the download completes. butUpdate is not enabled again,
        ' so a failed download cannot be retried from this form.
        butUpdate.Enabled = False
        butSchliessen.Enabled = False
        txtMeldung.Text &= vbCrLf & vbCrLf & "Die Update-Datei wird geladen ..."
        aktWebClient = New Net.WebClient
        ' The service path is escaped and passed as query parameter P. The asynchronous download
        ' keeps the form responsive and reports progress to the bar.
        aktWebClient.DownloadFileAsync(New Uri(My.Settings.LorriFen_UpdateGetFile & "?P=" & Uri.EscapeDataString(strPfad)), strDatei)
    End Sub

    Private Sub aktWebClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As Net.DownloadProgressChangedEventArgs) Handles aktWebClient.DownloadProgressChanged
        pgbDownload.Value = e.ProgressPercentage
    End Sub

    Private Sub aktWebClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs) Handles aktWebClient.DownloadFileCompleted
        aktWebClient.Dispose()
        butSchliessen.Enabled = True
        ' Vollständig nur mit der vom Dienst genannten Größe
        If e.Error Is Nothing AndAlso New FileInfo(strDatei).Length = lngFileSize Then
            aktLizenzPur.Status = "Update"
            Me.Close()
        Else
            ' An error or a size mismatch keeps the form open with the message. A mismatch without
            ' an error adds no detail line.
            aktLizenzPur.Status = "Error"
            txtMeldung.Text &= vbCrLf & vbCrLf & "Die Update-Datei konnte nicht geladen werden." & If(e.Error Is Nothing, "", vbCrLf & e.Error.Message)
        End If
    End Sub

    Private Sub butSchliessen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSchliessen.Click
        Me.Close()
    End Sub

End Class
