''' <summary>
''' J2: der Lizenzassistent aus dem Hauptfenster und hinter der Schlüsselprüfung, gegen den Dienst-Stand-in.
''' </summary>
Public Class LizenzTests

    ' Ein Schlüssel der richtigen Länge, der die Schlüsselprüfung nicht besteht
    Private Const strKeinKey As String = "AAAAA-BBBBB-CCCCC-DDDDD-EEEEE"

    ' Nächste Zeile des Dienstprotokolls: der Stand-in schreibt je Aufruf den Methodennamen
    Private Shared Function DienstAufruf(ByVal aktDienst As Process) As String
        ' The line is read asynchronously, so a process that writes nothing cannot block the test.
        Dim aktZeile As Task(Of String) = aktDienst.StandardOutput.ReadLineAsync()
        ' If no line arrives within five seconds, the result is an empty string, and the caller's
        ' equality check fails instead of hanging.
        Return If(aktZeile.Wait(5000), aktZeile.Result, "")
    End Function

    <Fact>
    Public Sub LizenzAusDemMenueBleibtUngueltig()
        NeuerDatenordner(False)
        ' The service process is started before the main window and killed in Finally, so it also
        ' ends when an assertion fails.
        Dim aktDienst As Process = DienstStarten()
        Try
            Dim frmH As frmHaupt = HauptfensterStarten()
            ' Messages from start-up are cleared, so the comparison below sees only those raised
            ' in the licence wizard.
            MeldungenLeeren()
            Dim bolLeerOhneMeldung As Boolean
            DialogBeantworten(Of frmLizenzAssistent)(Sub(f)
                                                          ' The first Weiter runs with the key field empty;
                                                          ' bolLeerOhneMeldung records that this raised no
                                                          ' message and left the wizard open.
                                                          f.butTab1Weiter.PerformClick()
                                                          bolLeerOhneMeldung = lstMeldungen.Count = 0 AndAlso f.Visible
                                                          ' A short fragment and strKeinKey, which has the
                                                          ' right length, are each expected to give the same
                                                          ' invalid-key message, so two identical messages
                                                          ' result.
                                                          For Each strKey As String In {"ABCDE-12345", strKeinKey}
                                                              f.txtTab1Lizenzkey.Text = strKey
                                                              f.butTab1Weiter.PerformClick()
                                                          Next
                                                          f.butTab1Abbruch.PerformClick()
                                                      End Sub)
            Werkzeug(frmH, "mnuDatenLizenz").PerformClick()
            Assert.True(bolLeerOhneMeldung)
            Assert.Equal({"Der eingetragene Lizenzkey ist ungültig!", "Der eingetragene Lizenzkey ist ungültig!"}, lstMeldungen)
            ' The first line the service process writes must name CheckAppLizenz.
            Assert.Equal("CheckAppLizenz", DienstAufruf(aktDienst))
            Assert.False(bolSYSAppLizenzGueltig)
            ' With the licence still not valid, the ribbon hides Start and Update and selects the
            ' Lizenz tab.
            With frmH.MainUltraToolbarsManager.Ribbon
                Assert.False(.Tabs("Start").Visible OrElse .Tabs("Update").Visible)
                Assert.Same(.Tabs("Lizenz"), .SelectedTab)
            End With
            frmH.Dispose()
        Finally
            aktDienst.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub AktivierungAbgelehntUndManuelleAktivierungGeprueft()
        NeuerDatenordner()
        Dim aktDienst As Process = DienstStarten()
        ' The licence object starts with empty fields, and its Status is read after the wizard
        ' closes to see how it ended.
        Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "")
        Dim bolManuell As Boolean
        DialogBeantworten(Of frmLizenzAssistent)(Sub(f)
                                                      ' Felder, wie "Weiter" sie nach der Antwort des Dienstes setzt
                                                      f.txtTab2Name.Text = "Muster Bau"
                                                      f.txtTab2Ort.Text = "Wien"
                                                      ' The raw key goes into Tag while Text holds only
                                                      ' its display mask from MakeLizenzAnzeigeMask.
                                                      f.txtTab2Lizenzkey.Tag = strKeinKey
                                                      f.txtTab2Lizenzkey.Text = MakeLizenzAnzeigeMask(strKeinKey)
                                                      f.tabGesamt.Tabs("Lizenzkey").Visible = False
                                                      f.tabGesamt.Tabs("Aktivierung").Visible = True
                                                      ' The first activation reaches the running service,
                                                      ' which rejects the key; this gives message 0.
                                                      f.butTab2Aktivieren.PerformClick()
                                                      ' The process is killed and awaited, so the second
                                                      ' activation cannot connect; this gives message 1,
                                                      ' and the manual activation buttons are then
                                                      ' expected to be visible.
                                                      aktDienst.Kill()
                                                      aktDienst.WaitForExit()
                                                      f.butTab2Aktivieren.PerformClick()
                                                      bolManuell = f.butTab2AktivierungErstellen.Visible AndAlso f.butTab2ManuelleAktivierung.Visible AndAlso f.butAppClipboardLizenz.Visible
                                                      ' The remaining clicks give messages 2 to 5 in click
                                                      ' order: clipboard before any activation exists,
                                                      ' creating the activation for the invalid key,
                                                      ' manual activation with empty fields listing both
                                                      ' missing fields, then manual activation with both
                                                      ' fields filled.
                                                      f.butAppClipboardLizenz.PerformClick()
                                                      f.butTab2AktivierungErstellen.PerformClick()
                                                      f.butTab2ManuelleAktivierung.PerformClick()
                                                      f.txtTab2Registrierung.Text = strKeinKey
                                                      f.txtTab2Freischaltung.Text = strKeinKey
                                                      f.butTab2ManuelleAktivierung.PerformClick()
                                                      f.butTab2Abbruch.PerformClick()
                                                  End Sub)
        ' The wizard is shown modally here rather than from the menu, so the handler registered
        ' above runs inside ShowDialog.
        Using frmAE As New frmLizenzAssistent With {.aktLizenzPur = aktLizenzPur}
            frmAE.ShowDialog()
        End Using
        Assert.True(bolManuell)
        Assert.Equal(6, lstMeldungen.Count)
        Assert.Equal("Die Aktivierung wurde abgelehnt: der Lizenzkey ist nicht bekannt.", lstMeldungen(0))
        Assert.StartsWith("Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden.", lstMeldungen(1))
        Assert.Equal("Bitte erstellen Sie zuerst die Aktivierung!", lstMeldungen(2))
        Assert.Equal("Ungültiger AppLizenzschlüssel!", lstMeldungen(3))
        Assert.EndsWith(vbCrLf & vbCrLf & "Aktivierung" & vbCrLf & "Freischaltung" & vbCrLf, lstMeldungen(4))
        Assert.StartsWith("Ungültiger Lizenzschlüssel!", lstMeldungen(5))
        ' Cancelling at the end leaves the licence object with Status Close.
        Assert.Equal("Close", aktLizenzPur.Status)
    End Sub

    <Fact>
    Public Sub RegistrierungsdatenLesenUndKopieren()
        ' Lines end in vbCrLf, so the text box and clipboard comparisons hold only if the line
        ' endings pass through unchanged.
        Dim strDaten As String = "Registrierungsdaten Einzelbezug" & vbCrLf & "Kundenname: Muster Bau" & vbCrLf & "Ort: Wien" & vbCrLf
        ' The clipboard is cleared first, so the final check cannot pass on text left by an
        ' earlier test.
        Clipboard.Clear()
        DialogBeantworten(Of frmInfoManuell)(Sub(f)
                                                 f.butZwischenablage.PerformClick()
                                                 f.butBeenden.PerformClick()
                                             End Sub)
        Using frm As New frmInfoManuell With {.strAktivierungsdaten = strDaten}
            frm.ShowDialog()
            ' The text box is read after ShowDialog returns but still inside Using, before the
            ' form is disposed.
            Assert.Equal(strDaten, frm.txtAktivierungsdaten.Text)
            Assert.True(frm.txtAktivierungsdaten.ReadOnly)
        End Using
        Assert.Equal(strDaten, Clipboard.GetText())
    End Sub

End Class
