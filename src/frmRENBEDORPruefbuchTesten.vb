' Tests whether a connection to the remote check service can be made, and reports the result in a
' message box. When the form loads, a timer fires once to show and enable the license key tab and
' to move focus to the cancel button. The test button creates a RENBEDORPruefbuch, asks it for
' version data, and decrypts two of the returned fields. Any exception from these steps is written
' to the message box with its text; otherwise a success line is added. The proxy button opens the
' configuration dialog modally and then reads the proxy settings again.
Imports System.Data.SqlClient
Imports Infragistics.Shared
Imports Infragistics.Win.UltraWinToolTip
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl

Public Class frmRENBEDORPruefbuchTesten


    Public bolStart As Boolean
    Dim bolAufbau As Boolean

    Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.Resources.FSVPBIcon

    End Sub

    ''' <summary>
    ''' Guards the timer handler so its setup runs only on the first tick.
    ''' </summary>
    Dim bolFirstTime As Boolean = True


    Private Sub timStart_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirstTime Then
            bolFirstTime = False
            ' The timer is stopped and disabled before any other work, so the setup runs only
            ' once.
            timStart.Stop()
            timStart.Enabled = False
            Me.SuspendLayout()
            ' Any exception from the tab lookup or focus change is swallowed, so the form still
            ' opens.
            Try
                tabGesamt.Tabs("Lizenzkey").Visible = True
                tabGesamt.Tabs("Lizenzkey").Enabled = True
                butTab1Abbruch.Select()
                Application.DoEvents()
            Catch ex As Exception
            End Try
            Me.ResumeLayout()
        End If

    End Sub

    ''' <summary>
    ''' Setup is left to the timer's first tick rather than done here.
    ''' </summary>
    Private Sub frmRENBEDORPruefbuchTesten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        timStart.Enabled = True
        timStart.Start()
    End Sub

    Private Sub frmRENBEDORPruefbuchTesten_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing


    End Sub

    Private Sub butTab1Proxy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Proxy.Click

        Dim frm As New frmOPTKonfiguration
        frm.FormBorderStyle = FormBorderStyle.None
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.ShowInTaskbar = False
        frm.ControlBox = False
        frm.StartPosition = FormStartPosition.CenterParent
        frm.ShowDialog(Me)
        ' This runs after the modal dialog returns, so the proxy settings are read again once it
        ' closes.
        Call modDaten.ProxyDatenlesen()
    End Sub

    Private Sub butTab1Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Abbruch.Click
        Me.Close()

    End Sub

    Private Sub butTab1Testen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butTab1Testen.Click

        ReaderVersionDatenlesen()

    End Sub


    Private Sub ReaderVersionDatenlesen()
        ' The message box is reset to a timestamp and a blank line, so each test starts with fresh
        ' output.
        txtMeldung.Text = (Now.ToShortDateString & " " & Now.ToLongTimeString & ControlChars.CrLf & ControlChars.CrLf)
        Dim MyPruefbuch As RENBEDORPruefbuch = Nothing
        Dim bolFehler As Boolean = False
        Cursor = Cursors.WaitCursor
        Try
            MyPruefbuch = New RENBEDORPruefbuch
            ' Success means only that these calls finished without an exception; the decrypted
            ' values are neither checked nor shown.
            Dim MyVersion As PruefVersion = MyPruefbuch.CheckPruefVersion(3)
            Dim strAktVersion As String = modCryptString.strClientInfoDecrypt(MyVersion.strVersion)
            Dim strPfad As String = modCryptString.strClientInfoDecrypt(MyVersion.strPfad)
            Dim dblFileSize As Long = MyVersion.dblFileSize
        Catch ex As Exception
            txtMeldung.Text &= "Die Verbindung mit dem RENBEDOR-Service konnte NICHT hergestellt werden." & ControlChars.CrLf & ControlChars.CrLf
            txtMeldung.Text &= "Aufgerufenes SOAP-Service (Port 80): http://www.pruefdienst.example/Pruefdienst/Pruefdienst.asmx" & ControlChars.CrLf & ControlChars.CrLf
            txtMeldung.Text &= ex.Message
            bolFehler = True
        Finally
            ' Runs on success and on failure, so the service object is disposed in both cases.
            If MyPruefbuch IsNot Nothing Then MyPruefbuch.Dispose()
        End Try
        If bolFehler = False Then
            txtMeldung.Text &= "Die Verbindung mit dem RENBEDOR-Service wurde erfolgreich hergestellt." & ControlChars.CrLf & ControlChars.CrLf
        End If
        Cursor = Cursors.Default

    End Sub


End Class
