''' <summary>
''' Walks the user through licensing in two tabs: entering and checking a license key, then
''' activating it online or manually, or deactivating a license that is already stored. The caller
''' sets bolLizenzEdit and aktLizenzPur before showing the form and reads the outcome back from
''' aktLizenzPur.Status once it closes. The first Activated event picks the starting tab. The Weiter
''' click, or the manual button after a failed service call, moves the user to the activation tab.
''' On that tab, MakeAktivieren, MakeDeAktivieren or the manual completion button writes or deletes
''' the stored license and closes the form. Full key values live in each text box's Tag, while the
''' Text often holds only a masked display version.
''' </summary>
Public Class frmLizenzAssistent
    Public bolStart As Boolean
    ''' <summary>
    ''' Outcome object shared with the caller; it must be set before the form closes because
    ''' FormClosing reads its Status. Status ends as "Erfolg" or "Deaktiviert" on success, and as
    ''' "Close" when the user leaves without a result.
    ''' </summary>
    Public aktLizenzPur As clsLizenzPur
    ''' <summary>
    ''' Set by the caller: False starts on key entry, True loads the stored license and offers
    ''' deactivation if that license is valid.
    ''' </summary>
    Public bolLizenzEdit As Boolean = False

    Private bolAufbau As Boolean
    ''' <summary>
    ''' Activated fires every time the form regains focus, so this flag limits the tab setup to the
    ''' first activation.
    ''' </summary>
    Private bolFirstTime As Boolean = True
    Private bolManuelleAktivierung As Boolean = False
    ''' <summary>
    ''' When True, the activate button on the second tab deactivates instead; it is only set when a
    ''' valid stored license is shown.
    ''' </summary>
    Private bolDeAktivierung As Boolean = False

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

    ''' <summary>
    ''' LizenzDatenlesen fills the global bolSYSAppLizenzGueltig and strSYSApp values that this
    ''' branch reads, so it must run before the validity check.
    ''' </summary>
    Private Sub frmLizenzAssistent_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bolFirstTime = True Then
            bolFirstTime = False
            If bolLizenzEdit = False Then
                tabGesamt.Tabs.Item("Lizenzkey").Visible = True
                tabGesamt.Tabs.Item("Lizenzkey").Enabled = True
                tabGesamt.Tabs.Item("Aktivierung").Visible = False
                tabGesamt.Tabs.Item("Aktivierung").Enabled = False
                ' In the new-key path the second tab's cancel button stays hidden; it is only
                ' offered when an existing valid license is being edited.
                butTab2Abbruch.Visible = False
                txtTab1Lizenzkey.Focus()
            Else
                LizenzDatenlesen()
                If bolSYSAppLizenzGueltig = True Then
                    tabGesamt.Tabs.Item("Lizenzkey").Visible = False
                    tabGesamt.Tabs.Item("Lizenzkey").Enabled = False
                    tabGesamt.Tabs.Item("Aktivierung").Visible = True
                    tabGesamt.Tabs.Item("Aktivierung").Enabled = True
                    butTab2Abbruch.Visible = True
                    txtTab2Name.Focus()
                    Call Datenlesen()
                    txtTab2Name.Text = strSYSAppKunde
                    txtTab2Ort.Text = strSYSAppOrt
                    ' The Tag keeps the full key for the service calls in MakeDeAktivieren, while
                    ' the Text only shows the masked form from MakeLizenzAnzeigeMask.
                    txtTab2Lizenzkey.Tag = strSYSAppLizenzkey
                    txtTab2Lizenzkey.Text = MakeLizenzAnzeigeMask(strSYSAppLizenzkey)
                    txtTab2Registrierung.Tag = strSYSAppRegistrierkey
                    txtTab2Registrierung.Text = MakeLizenzAnzeigeMask(strSYSAppRegistrierkey)
                    txtTab2Freischaltung.Tag = strSYSAppFreischaltkey
                    txtTab2Freischaltung.Text = MakeLizenzAnzeigeMask(strSYSAppFreischaltkey)
                    ' From here on, clicking the activate button calls MakeDeAktivieren instead of
                    ' MakeAktivieren.
                    bolDeAktivierung = True
                    butTab2Aktivieren.Text = "Deaktivieren"
                    butTab2Aktivieren.Appearance.Image = My.Resources.picProtectErrInternet32
                Else
                    tabGesamt.Tabs.Item("Lizenzkey").Visible = True
                    tabGesamt.Tabs.Item("Lizenzkey").Enabled = True
                    tabGesamt.Tabs.Item("Aktivierung").Visible = False
                    tabGesamt.Tabs.Item("Aktivierung").Enabled = False
                    butTab2Abbruch.Visible = False
                    txtTab1Lizenzkey.Focus()
                    ' An invalid stored license is discarded from the global values, so the rest
                    ' of the program sees empty strings and zero numbers, not partial data.
                    strSYSAppKunde = ""
                    strSYSAppOrt = ""
                    strSYSAppLizenzkey = ""
                    strSYSAppRegistrierkey = ""
                    strSYSAppFreischaltkey = ""
                    intSYSAppLizenznummer = 0
                    intSYSAppLizenzart = 0
                    intSYSAppIDINTApplication = 0
                    strSYSAppIDAppLizenzen = ""
                End If
            End If

            ' The manual-activation controls start hidden in every mode; they appear only after a
            ' failed service call or a click on the manual button.
            butTab1ManuelleAktivierung.Visible = False
            butTab2AktivierungErstellen.Visible = False
            butTab2ManuelleAktivierung.Visible = False
            butAppClipboardLizenz.Visible = False
        End If
    End Sub

    Private Sub frmLizenzAssistent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This machine ID can later be replaced by the one decoded from a generated registration
        ' key in butTab2AktivierungErstellen_Click.
        txtTab2IDMachine.Text = GetMachineID()
    End Sub

    Private Sub frmLizenzAssistent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any close that left no result is reported as "Close". For example, the second tab's
        ' cancel sets Status to "", and this handler then turns it into "Close".
        If aktLizenzPur.Status = "" Then
            aktLizenzPur.Status = "Close"
        End If
    End Sub

    Private Sub Datenlesen()
    End Sub

    ''' <summary>
    ''' Opens the proxy settings modally, then ProxyDatenlesen reloads them so the next web service
    ''' call uses the new values.
    ''' </summary>
    Private Sub butTab1Proxy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab1Proxy.Click
        Dim frmOPT As New frmOPTKonfiguration

        frmOPT.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        frmOPT.MaximizeBox = False
        frmOPT.MinimizeBox = False
        frmOPT.ShowInTaskbar = False
        frmOPT.ControlBox = False
        frmOPT.StartPosition = FormStartPosition.CenterParent
        frmOPT.ShowDialog(Me)
        ProxyDatenlesen()
    End Sub

    Private Sub butTab1Abbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab1Abbruch.Click
        aktLizenzPur.Status = "Close"
        Me.Close()
    End Sub

    ''' <summary>
    ''' The key is checked locally first: it must be 29 characters long, pass CheckAppKey after
    ''' GetKeyDecrypted, and contain no space once decrypted. Only then is it sent to the web
    ''' service's ShowLicense, which returns either a message or the customer data for the
    ''' activation tab.
    ''' </summary>
    Private Sub butTab1Weiter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab1Weiter.Click
        Dim intLen As Integer
        Dim strKey As String = ""

        ' An empty editor value ends the click silently, without the invalid-key message.
        If IsNothing(txtTab1Lizenzkey.Value) Then Exit Sub
        strKey = txtTab1Lizenzkey.Text
        intLen = strKey.Length()
        ' Any other length, including a partly filled key, falls through to the invalid-key
        ' message in the Else branch.
        If intLen = 29 Then
            Dim strKunde As String = ""
            Dim strOrt As String = ""
            Dim strLizenzkey As String = ""
            Dim details As AppLizenzkeyDetail
            Dim wsresult As LizenzWebDetail
            Dim ws As RENBEDORPruefbuch = Nothing

            strLizenzkey = GetKeyDecrypted(strKey)
            Dim bolKeyError As Boolean = False
            If CheckAppKey(strLizenzkey) = False Then
                bolKeyError = True
            End If
            ' A decrypted key containing a space is rejected even when CheckAppKey accepts it.
            If InStr(strLizenzkey, " ") > 0 Then
                bolKeyError = True
            End If
            If bolKeyError = True Then
                MsgBox("Der eingetragene Lizenzkey ist ungültig!", MsgBoxStyle.Information)
                Exit Sub
            End If

            details = GetAppLizenzkeyDetail(strLizenzkey)

            Me.Cursor = Cursors.WaitCursor
            Try
                ws = New RENBEDORPruefbuch
                ' The service receives the entered key re-encrypted with strEncrypt, not the
                ' locally decrypted value.
                wsresult = ws.ShowLicense(strEncrypt(strKey))
                ws.Dispose()
                Me.Cursor = Cursors.Default
            Catch myException As Exception
                MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen oder führen sie die Aktivierung manuell durch.", MsgBoxStyle.Critical)
                ' A connection failure records a distinct status for the caller and reveals the
                ' manual activation button as an offline fallback.
                aktLizenzPur.Status = "KeinRENBEDORPruefbuch"
                butTab1ManuelleAktivierung.Visible = True
                Me.Cursor = Cursors.Default
                ws.Dispose()
                Exit Sub
            Finally

            End Try

            Try
                ' A non-empty strMeldung is the service's refusal text; the form then stays on the
                ' key tab so the user can correct the key.
                If wsresult.strMeldung <> "" Then
                    MsgBox(wsresult.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
                Else
                    txtTab2Name.Text = wsresult.strKunde
                    txtTab2Ort.Text = wsresult.strOrt
                    ' The service's key goes into the Tag unmasked, because MakeAktivieren passes
                    ' the Tag to the activation call.
                    txtTab2Lizenzkey.Tag = wsresult.strLizenzkey
                    txtTab2Lizenzkey.Text = MakeLizenzAnzeigeMask(wsresult.strLizenzkey)
                    aktLizenzPur.Name = wsresult.strKunde
                    aktLizenzPur.Ort = wsresult.strOrt
                    aktLizenzPur.Lizenzkey = wsresult.strLizenzkey
                    aktLizenzPur.Lizenzart = "Einzel"
                    ' An empty Status means the result is still pending; if the user closes now,
                    ' FormClosing turns it into "Close".
                    aktLizenzPur.Status = ""

                    ' Layout is suspended while the tabs are switched so the swap is applied in
                    ' one pass.
                    Me.SuspendLayout()
                    tabGesamt.Tabs.Item("Lizenzkey").Visible = False
                    tabGesamt.Tabs.Item("Lizenzkey").Enabled = False
                    tabGesamt.Tabs.Item("Aktivierung").Visible = True
                    tabGesamt.Tabs.Item("Aktivierung").Enabled = True
                    Me.Refresh()
                    Me.ResumeLayout()

                    Me.Cursor = Cursors.Default
                End If
            Catch exc As Exception
                MsgBox(exc.ToString, MsgBoxStyle.OkOnly, Me.Text)
            End Try
        Else
            MsgBox("Der eingetragene Lizenzkey ist ungültig!", MsgBoxStyle.Information)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Switches to the activation tab without contacting the service. The name, place, key and
    ''' unlock fields become editable, the manual buttons are shown, and online activation is
    ''' hidden. The key from the first tab is carried over only if it passes the same checks as in
    ''' the Weiter click; otherwise the user types it in.
    ''' </summary>
    Private Sub butTab1ManuelleAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab1ManuelleAktivierung.Click
        Dim intLen As Integer
        Dim strKey As String = ""

        bolManuelleAktivierung = True

        Me.SuspendLayout()
        tabGesamt.Tabs.Item("Lizenzkey").Visible = False
        tabGesamt.Tabs.Item("Lizenzkey").Enabled = False
        tabGesamt.Tabs.Item("Aktivierung").Visible = True
        tabGesamt.Tabs.Item("Aktivierung").Enabled = True
        txtTab2Name.ReadOnly = False
        txtTab2Ort.ReadOnly = False
        txtTab2Lizenzkey.ReadOnly = False
        txtTab2Freischaltung.ReadOnly = False
        butTab2AktivierungErstellen.Visible = True
        butTab2ManuelleAktivierung.Visible = True
        butAppClipboardLizenz.Visible = True
        butTab2Aktivieren.Visible = False

        If txtTab1Lizenzkey.Text <> "" Then
            strKey = txtTab1Lizenzkey.Text
            intLen = strKey.Length
            If intLen = 29 Then
                Dim bolKeyError As Boolean = False
                Dim strKeyError As String = ""
                Dim strLizenzkey As String = ""

                strLizenzkey = GetKeyDecrypted(strKey)
                If CheckAppKey(strLizenzkey) = False Then
                    bolKeyError = True
                End If
                If InStr(strLizenzkey, " ") > 0 Then
                    bolKeyError = True
                End If
                If bolKeyError = False Then
                    ' The key tab's text is copied as entered, not masked. Because the field is
                    ' now editable, txtTab2Lizenzkey_TextChanged also copies it into the Tag.
                    txtTab2Lizenzkey.Text = txtTab1Lizenzkey.Text
                    txtTab2Lizenzkey.Tag = txtTab1Lizenzkey.Text
                End If
            End If
        End If
        Me.Refresh()
        Me.ResumeLayout()

        txtTab2Name.Focus()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears Status so that FormClosing records the cancel as "Close".
    ''' </summary>
    Private Sub butTab2Abbruch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab2Abbruch.Click
        aktLizenzPur.Status = ""
        Me.Close()
    End Sub

    Private Sub butTab2Aktivieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab2Aktivieren.Click
        If bolDeAktivierung = True Then
            MakeDeAktivieren()
        Else
            Call MakeAktivieren()
        End If
    End Sub

    ''' <summary>
    ''' Builds a registration key locally from name, place and the full license key. It sends that
    ''' to AktivateAppLicense, which returns registration and unlock keys. All three keys are then
    ''' checked locally by GetAppLizenzGesamtDetail before LizenzDatenschreiben stores the license.
    ''' </summary>
    Private Sub MakeAktivieren()
        Dim details As MakeKeyDetail

        details = MakeAppRegistrierkey(txtTab2Name.Text, txtTab2Ort.Text, CStr(txtTab2Lizenzkey.Tag))
        Dim wsresult As AppLizenzWebDetail

        Me.Cursor = Cursors.WaitCursor
        Dim ws As New RENBEDORPruefbuch
        Try
            wsresult = ws.AktivateAppLicense(txtTab2Name.Text, txtTab2Ort.Text, CStr(txtTab2Lizenzkey.Tag), details.strKey)
            Me.Cursor = Cursors.Default
            ws.Dispose()
        Catch myException As Exception
            MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & _
                        "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen.", MsgBoxStyle.Critical)
            ' On connection failure the manual controls on this tab are revealed, so the user can
            ' finish the activation offline without retyping.
            butTab2AktivierungErstellen.Visible = True
            butTab2ManuelleAktivierung.Visible = True
            butAppClipboardLizenz.Visible = True
            Me.Cursor = Cursors.Default
            ws.Dispose()
            Exit Sub
        End Try

        ' A service message ends the attempt before any local check or write.
        If wsresult.strMeldung <> "" Then
            MsgBox(wsresult.strMeldung, MsgBoxStyle.OkOnly, Me.Text)
        Else
            Dim arguments As AppLizenzDetail

            arguments = GetAppLizenzGesamtDetail(txtTab2Name.Text, txtTab2Ort.Text, CStr(txtTab2Lizenzkey.Tag), wsresult.strAppRegistrierkey, wsresult.strAppFreischaltkey)

            If arguments.strMeldung <> "" Then
                MsgBox(arguments.strMeldung, MsgBoxStyle.Critical)
            Else
                If arguments.bolGueltig = True Then
                    Dim bolDBError As Boolean = False

                    bolDBError = LizenzDatenschreiben(txtTab2Name.Text, txtTab2Ort.Text, arguments)
                    ' Success is reported only when LizenzDatenschreiben returns True; for any
                    ' other result the form stays open with no message.
                    If bolDBError = True Then
                        MsgBox("Die Lizenz wurde erfolgreich aktiviert!", MsgBoxStyle.Information, "RENBEDOR Prüfbuch")
                        aktLizenzPur.Name = txtTab2Name.Text
                        aktLizenzPur.Ort = txtTab2Ort.Text
                        aktLizenzPur.Lizenzkey = arguments.AppLizenzkey
                        aktLizenzPur.Lizenzart = "Einzel"
                        aktLizenzPur.Status = "Erfolg"

                        ' Reloads the global license values so the rest of the program sees the
                        ' license just written.
                        LizenzDatenlesen()
                        Me.Close()
                    End If
                Else
                    MsgBox(arguments.strMeldung, MsgBoxStyle.Critical)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the full license, registration and unlock keys from the Tags to the web service. Only
    ''' when the service confirms does it clear the fields and remove the local license with
    ''' LizenzLoeschen. A refusal shows an error and leaves both the stored license and the form
    ''' unchanged.
    ''' </summary>
    Private Sub MakeDeAktivieren()
        Me.Cursor = Cursors.WaitCursor
        Dim bolResult As Boolean = False

        Dim ws As New RENBEDORPruefbuch
        Try
            bolResult = ws.DeAktivateAppLicense(txtTab2Name.Text, txtTab2Ort.Text, CStr(txtTab2Lizenzkey.Tag), CStr(txtTab2Registrierung.Tag), CStr(txtTab2Freischaltung.Tag))
            Me.Cursor = Cursors.Default
            ws.Dispose()
        Catch myException As Exception
            MsgBox("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & vbCrLf & vbCrLf & _
                   "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen.", MsgBoxStyle.Critical)
            Me.Cursor = Cursors.Default
            ws.Dispose()
            Exit Sub
        End Try

        If bolResult = True Then
            Dim bolDBError As String = ""

            txtTab2Name.Text = ""
            txtTab2Ort.Text = ""
            txtTab2Lizenzkey.Text = ""
            txtTab2Lizenzkey.Tag = ""
            txtTab2Registrierung.Text = ""
            txtTab2Registrierung.Tag = ""
            txtTab2Freischaltung.Text = ""
            txtTab2Freischaltung.Tag = ""
            ' Local removal happens only after the service has confirmed. If LizenzLoeschen
            ' returns False, the form stays open with the fields already emptied and the status
            ' unchanged.
            If LizenzLoeschen() = True Then
                MsgBox("Die Lizenz wurde deaktiviert!", MsgBoxStyle.Information, "RENBEDOR Prüfbuch")
                aktLizenzPur.Name = ""
                aktLizenzPur.Ort = ""
                aktLizenzPur.Lizenzkey = ""
                aktLizenzPur.Lizenzart = "Einzel"
                aktLizenzPur.Status = "Deaktiviert"

                LizenzDatenlesen()
                Me.Cursor = Cursors.Default
                Me.Close()
            End If
        Else
            MsgBox("Die Lizenz konnte nicht deaktiviert werden!", MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        End If

        ' Resets the cursor on the paths that do not close the form, such as a refused
        ' deactivation.
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Prepares offline activation. It builds the registration key locally, then decodes it again
    ''' with GetKeyDecrypted2 and GetAppRegistrierkeyDetail to get the machine number it contains.
    ''' Finally it shows name, place, keys and machine ID together in a dialog for the user to pass
    ''' on.
    ''' </summary>
    Private Sub butTab2AktivierungErstellen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab2AktivierungErstellen.Click
        ' Once a registration key is displayed, repeated clicks do nothing, so the key already
        ' passed on stays the same.
        If txtTab2Registrierung.Text <> "" Then
            Exit Sub
        End If
        Dim details As MakeKeyDetail = MakeAppRegistrierkey(txtTab2Name.Text, txtTab2Ort.Text, CStr(txtTab2Lizenzkey.Tag))
        ' On a creation error, both key fields and the machine ID are cleared so that no stale
        ' values can be copied or sent.
        If details.strMeldung <> "" Then
            MsgBox(details.strMeldung)
            txtTab2Registrierung.Text = ""
            txtTab2Registrierung.Tag = ""
            txtTab2Freischaltung.Text = ""
            txtTab2Freischaltung.Tag = ""
            txtTab2IDMachine.Text = ""
            Exit Sub
        End If
        txtTab2Registrierung.Tag = details.strKey
        txtTab2Registrierung.Text = MakeLizenzAnzeigeMask(details.strKey)
        Dim strAktivierungskey As String = ""
        Dim details1 As AppRegistrierkeyDetail

        strAktivierungskey = GetKeyDecrypted2(CStr(txtTab2Registrierung.Tag))
        details1 = GetAppRegistrierkeyDetail(strAktivierungskey)
        ' The displayed machine ID is replaced by the number decoded from the registration key, so
        ' it matches what that key encodes.
        txtTab2IDMachine.Text = CStr(details1.intHDNrGesamt)
        Dim strMessage As String = "Registrierungsdaten Einzelbezug" & vbCrLf
        strMessage = strMessage & "Kundenname: " & txtTab2Name.Text & vbCrLf
        strMessage = strMessage & "Ort: " & txtTab2Ort.Text & vbCrLf
        strMessage = strMessage & "Lizenzschlüssel: " & txtTab2Lizenzkey.Tag & vbCrLf
        strMessage = strMessage & "Aktivierungsschlüssel: " & txtTab2Registrierung.Tag & vbCrLf
        strMessage = strMessage & "Rechner ID: " & txtTab2IDMachine.Text & vbCrLf

        Dim newform As New frmInfoManuell
        newform.strAktivierungsdaten = strMessage
        newform.FormBorderStyle = FormBorderStyle.FixedDialog
        newform.MaximizeBox = False
        newform.MinimizeBox = False
        newform.ShowInTaskbar = False
        newform.ControlBox = False
        newform.StartPosition = FormStartPosition.CenterParent
        newform.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Copies the same registration data as the manual dialog, under a shorter heading, and refuses
    ''' until a registration key exists.
    ''' </summary>
    Private Sub butAppClipboardLizenz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAppClipboardLizenz.Click
        If txtTab2Registrierung.Text = "" Then
            MsgBox("Bitte erstellen Sie zuerst die Aktivierung!", MsgBoxStyle.Information)
            Exit Sub
        End If
        Dim strMessage As String = "Registrierungsdaten" & vbCrLf
        strMessage = strMessage & "Kundenname: " & txtTab2Name.Text & vbCrLf
        strMessage = strMessage & "Ort: " & txtTab2Ort.Text & vbCrLf
        strMessage = strMessage & "Lizenzschlüssel: " & txtTab2Lizenzkey.Tag & vbCrLf
        strMessage = strMessage & "Aktivierungsschlüssel: " & txtTab2Registrierung.Tag & vbCrLf
        strMessage = strMessage & "Rechner ID: " & txtTab2IDMachine.Text & vbCrLf

        ' With this overload the text is placed on the clipboard as non-persistent data, so it is
        ' not kept after the application exits.
        Clipboard.SetDataObject(strMessage)
    End Sub


    ''' <summary>
    ''' Finishes an offline activation without the service. The five fields are required, and every
    ''' missing field is listed in one message. For example, an empty name and unlock code give a
    ''' list with "Kundenname" and "Freischaltung". The key is checked as in the Weiter click, then
    ''' all three keys are validated locally before LizenzDatenschreiben stores them.
    ''' </summary>
    Private Sub butTab2ManuelleAktivierung_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butTab2ManuelleAktivierung.Click
        Dim bolError As Boolean = False
        Dim strErrors As String = ""

        If txtTab2Name.Text = "" Then
            strErrors = strErrors & "Kundenname" & vbCrLf
            bolError = True
        End If
        If txtTab2Ort.Text = "" Then
            strErrors = strErrors & "Ort" & vbCrLf
            bolError = True
        End If
        If txtTab2Lizenzkey.Text = "" Then
            strErrors = strErrors & "Lizenzkey" & vbCrLf
            bolError = True
        End If
        If txtTab2Registrierung.Text = "" Then
            strErrors = strErrors & "Aktivierung" & vbCrLf
            bolError = True
        End If
        If txtTab2Freischaltung.Text = "" Then
            strErrors = strErrors & "Freischaltung" & vbCrLf
            bolError = True
        End If
        If bolError = True Then
            MsgBox("Folgende Felder müssen ausgefüllt werden:" & vbCrLf & vbCrLf & strErrors, MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim strLizenzkey As String
        Dim bolKeyError As Boolean

        ' Reads the Tag rather than the Text; for typed input the TextChanged handler keeps the
        ' two the same.
        strLizenzkey = GetKeyDecrypted(CStr(txtTab2Lizenzkey.Tag))
        bolKeyError = False
        If CheckAppKey(strLizenzkey) = False Then
            bolKeyError = True
        End If
        If InStr(strLizenzkey, " ") > 0 Then
            bolKeyError = True
        End If
        If bolKeyError = True Then
            MsgBox("Ungültiger Lizenzschlüssel!" & vbCrLf & vbCrLf & _
                       "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Dim details As AppLizenzkeyDetail
        Dim wsresult As AppLizenzDetail

        details = GetAppLizenzkeyDetail(strLizenzkey)
        ' The registration and unlock keys come from the Tags: the registration Tag is set by
        ' butTab2AktivierungErstellen_Click, and the unlock Tag by its TextChanged handler.
        wsresult = GetAppLizenzGesamtDetail(txtTab2Name.Text, txtTab2Ort.Text, CStr(txtTab2Lizenzkey.Tag), CStr(txtTab2Registrierung.Tag), CStr(txtTab2Freischaltung.Tag))

        If wsresult.strMeldung <> "" Then
            MsgBox(wsresult.strMeldung & vbCrLf & vbCrLf & "Die eingegebenen Daten müssen mit den Registrierungsdaten übereinstimmen!", MsgBoxStyle.Critical)
        Else
            If wsresult.bolGueltig = True Then
                Dim bolDBError As Boolean = False

                bolDBError = LizenzDatenschreiben(txtTab2Name.Text, txtTab2Ort.Text, wsresult)
                ' As in MakeAktivieren, only a True result from LizenzDatenschreiben reports
                ' success and closes the form.
                If bolDBError = True Then
                    MsgBox("Die Lizenz wurde erfolgreich aktiviert!", MsgBoxStyle.Information, "RENBEDOR Prüfbuch")
                    aktLizenzPur.Name = txtTab2Name.Text
                    aktLizenzPur.Ort = txtTab2Ort.Text
                    aktLizenzPur.Lizenzkey = wsresult.AppLizenzkey
                    aktLizenzPur.Lizenzart = "Einzel"
                    aktLizenzPur.Status = "Erfolg"

                    Me.Close()
                End If
            Else
                MsgBox(wsresult.strMeldung, MsgBoxStyle.Critical)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only text typed into the editable field is mirrored into the Tag. Text containing '*' is not
    ''' copied, so the Tag keeps the full value it already had.
    ''' </summary>
    Private Sub txtTab2Lizenzkey_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTab2Lizenzkey.TextChanged
        Dim str As String

        If txtTab2Lizenzkey.ReadOnly = False Then
            str = txtTab2Lizenzkey.Text
            If InStr(str, "*") = 0 Then
                txtTab2Lizenzkey.Tag = txtTab2Lizenzkey.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same mirroring as for the license key. Only text without '*' reaches the Tag that the manual
    ''' completion passes to GetAppLizenzGesamtDetail.
    ''' </summary>
    Private Sub txtTab2Freischaltung_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTab2Freischaltung.TextChanged
        Dim str As String

        If txtTab2Freischaltung.ReadOnly = False Then
            str = txtTab2Freischaltung.Text
            If InStr(str, "*") = 0 Then
                txtTab2Freischaltung.Tag = txtTab2Freischaltung.Text
            End If
        End If
    End Sub


End Class
