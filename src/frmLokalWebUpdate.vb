Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Online-Update der Prüfbuchdaten. UpdateWebStart läuft im BackgroundWorker und schreibt Log und
''' Fortschritt in die öffentlichen Felder; ProgressChanged zeigt sie an. Am Ende werden neue Daten
''' geladen (MakeStart) und das Log als Protokoll in strSYSDirectoryProtokolle gespeichert.
''' </summary>
Public Class frmLokalWebUpdate

    ''' <summary>True: das Update startet, sobald der Dialog sichtbar ist.</summary>
    Public bolAutoupdate As Boolean
    ''' <summary>
    ''' These Copy fields are the state shared between UpdateWebStart on the worker thread (it gets
    ''' Me) and the UI thread. Anzeigen copies them into the controls.
    ''' </summary>
    Public bolCopyFehler As Boolean
    Public strCopyTxtLogText As String = ""
    Public strCopyPgbGesamtText As String = ""
    Public strCopyPgbDetailText As String = ""
    Public intCopyPgbGesamtValue As Integer
    Public intCopyPgbDetailValue As Integer
    Public intCopyPgbDetailMaximum As Integer

    ''' <summary>
    ''' Passed to UpdateWebStart and read in RunWorkerCompleted. When it is True there, MakeStart
    ''' reloads the data.
    ''' </summary>
    Private bolNeueDaten As Boolean

    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.FSVPBIcon
    End Sub

    Private Sub frmLokalWebUpdate_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' PerformClick takes the same path as a user click, including the reset of all fields.
        If bolAutoupdate Then butStart.PerformClick()
    End Sub

    Private Sub frmLokalWebUpdate_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Nicht mitten im Schreiben schließen
        e.Cancel = bgwCopyThread.IsBusy
    End Sub

    ''' <summary>
    ''' Every field is reset, so a second run on the same dialog starts with an empty log. The
    ''' buttons are locked until RunWorkerCompleted re-enables them.
    ''' </summary>
    Private Sub butStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butStart.Click
        bolCopyFehler = False
        bolNeueDaten = False
        strCopyTxtLogText = Now() & " Online-Update gestartet" & vbCrLf
        strCopyPgbGesamtText = "Update läuft ..."
        strCopyPgbDetailText = ""
        intCopyPgbGesamtValue = 0
        intCopyPgbDetailValue = 0
        Call Anzeigen()
        butStart.Enabled = False
        butSchliessen.Enabled = False
        butAbbruch.Enabled = True
        bgwCopyThread.RunWorkerAsync()
    End Sub

    Private Sub butAbbruch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAbbruch.Click
        ' CancelAsync only sets CancellationPending. The update stops only where UpdateWebStart
        ' checks it.
        butAbbruch.Enabled = False
        bgwCopyThread.CancelAsync()
    End Sub

    Private Sub butSchliessen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSchliessen.Click
        Me.Close()
    End Sub

    Private Sub bgwCopyThread_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgwCopyThread.DoWork
        UpdateWebStart(Me, DirectCast(sender, BackgroundWorker), bolNeueDaten)
        ' Setting e.Cancel makes e.Cancelled True in RunWorkerCompleted, which then logs the
        ' cancellation.
        e.Cancel = bgwCopyThread.CancellationPending
    End Sub

    Private Sub bgwCopyThread_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bgwCopyThread.ProgressChanged
        Call Anzeigen()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. New log lines are put in front, so the newest entry is on top.
    ''' </summary>
    Private Sub bgwCopyThread_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgwCopyThread.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            bolCopyFehler = True
            strCopyTxtLogText = Now() & " Fehler  " & e.Error.Message & vbCrLf & strCopyTxtLogText
        ElseIf e.Cancelled Then
            strCopyTxtLogText = Now() & " Abbruch durch den Benutzer" & vbCrLf & strCopyTxtLogText
        End If
        If bolNeueDaten Then
            ' Die Listen lesen die globalen Tabellen
            Call MakeStart()
            strCopyTxtLogText = Now() & " Die neuen Daten wurden geladen" & vbCrLf & strCopyTxtLogText
        End If
        ' 5 is treated as the final overall value. If the worker has not reached it, the text
        ' tells cancel from normal end. For example, cancelling at 2 shows "Update abgebrochen"
        ' and the bar jumps to 5.
        If intCopyPgbGesamtValue < 5 Then strCopyPgbGesamtText = If(e.Cancelled, "Update abgebrochen", "Update beendet")
        intCopyPgbGesamtValue = 5
        Try
            ' The time stamp in the file name is to the second, so runs in different seconds write
            ' separate files.
            File.WriteAllText(Path.Combine(strSYSDirectoryProtokolle, "Update_" & Format(Now, "yyyyMMdd_HHmmss") & ".txt"), strCopyTxtLogText)
        Catch ex As Exception
            ' A failed save is only reported in the displayed log.
            strCopyTxtLogText = Now() & " Das Protokoll konnte nicht gespeichert werden: " & ex.Message & vbCrLf & strCopyTxtLogText
        End Try
        Call Anzeigen()
        butStart.Enabled = True
        butAbbruch.Enabled = False
        butSchliessen.Enabled = True
    End Sub

    Private Sub Anzeigen()
        txtLog.Text = strCopyTxtLogText
        lblGesamt.Text = strCopyPgbGesamtText
        ' A ProgressBar throws when Value is outside its range, so the value is clamped. For
        ' example, 7 with Maximum 5 shows 5, and -1 shows 0.
        pgbGesamt.Value = Math.Min(Math.Max(intCopyPgbGesamtValue, 0), pgbGesamt.Maximum)
        lblDetail.Text = strCopyPgbDetailText
        ' A detail maximum of 0 becomes 1, so the bar always has a valid range.
        pgbDetail.Maximum = Math.Max(intCopyPgbDetailMaximum, 1)
        pgbDetail.Value = Math.Min(Math.Max(intCopyPgbDetailValue, 0), pgbDetail.Maximum)
    End Sub

End Class
