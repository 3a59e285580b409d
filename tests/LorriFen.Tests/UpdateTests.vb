''' <summary>
''' J13-J15: Online-Update der Prüfbuchdaten (Abgleich und Schreiben der Serverdaten, Lauf des Dialogs
''' gegen den ablehnenden Dienst, Protokolle) und Software-Update.
''' </summary>
Public Class UpdateTests

    ''' <summary>
    ''' Tests the online update of inspection-book data and the software update against a locally
    ''' started service process. The data test reads the stored books back as a DataSet, edits that
    ''' copy into server data, reconciles and writes it, then reloads the global tables through
    ''' MakeStart to check the result. The dialog tests drive modal forms through DialogBeantworten
    ''' callbacks, which wait with Warten until the form reaches a state and then click a button.
    ''' The tests share global settings such as the license fields and strSYSFSVPruefbuchVersion, so
    ''' each test sets or restores the values it changes.
    ''' </summary>
    Private Function PruefbuchDatenLesen() As DataSet
        Dim dsDaten As New DataSet
        Assert.True(GetUpdatePruefbuchClientDaten(dsDaten))
        Return dsDaten
    End Function

    <Fact>
    Public Sub ServerdatenWerdenAbgeglichenUndInDieHauptdateiGeschrieben()
        NeuerDatenordner()
        ' Book A gets two rows and book B one; the returned IDs are used in the Select filters
        ' below.
        Dim strIDA As String = PruefbuchSpeichern("Buch A", "urn:a", "<xs/>", #1/1/2020#, {"01", "01", "01", "", "Geländer", "Geländer prüfen"}, {"01", "01", "02", "", "Treppe", "Treppe prüfen"})
        Dim strIDB As String = PruefbuchSpeichern("Buch B", "urn:b", "<xs/>", #1/1/2020#, {"02", "01", "01", "", "Tür", "Tür prüfen"})
        ' Server: A und seine erste Zeile geändert, A-Zeile 2 und Buch B samt Zeile entfernt, Buch N neu
        Dim dsServer As DataSet = PruefbuchDatenLesen()
        With dsServer.Tables("staPruefbuch")
            ' ItemArray replaces every column in column order; the ID stays the same, so the row
            ' counts as a changed book named "Buch A2" rather than a new one.
            .Select("IDPruefbuch = '" & strIDA & "'")(0).ItemArray = {strIDA, 1, "Buch A2", "7", "", "urn:a", #1/1/2020#, #1/1/2025#, False, Now, "Server"}
            .Select("IDPruefbuch = '" & strIDB & "'")(0).Delete()
            .Rows.Add(Guid.NewGuid().ToString(), 1, "Buch N", "7", "", "urn:n", #1/1/2021#, #1/1/2026#, False, Now, "Server")
        End With
        With dsServer.Tables("staPruefbuchDaten")
            Dim arrA() As DataRow = .Select("IDPruefbuch = '" & strIDA & "'", "Zeile")
            arrA(0)("Kurzbeschreibung") = "Geländer neu prüfen"
            ' arrA is sorted by Zeile, so index 1 is A's second row ("Treppe prüfen").
            arrA(1).Delete()
            .Select("IDPruefbuch = '" & strIDB & "'")(0).Delete()
            .Rows.Add(Guid.NewGuid().ToString(), dsServer.Tables("staPruefbuch").Select("Bezeichnung = 'Buch N'")(0)("IDPruefbuch"), "03", "01", "01", "", "030101", 1, "Mast", "Sicht", "Mast prüfen")
        End With
        ' AcceptChanges removes the deleted rows and clears the row states, so the server set
        ' holds plain data rather than pending changes.
        dsServer.AcceptChanges()

        Dim dsUp As New DataSet
        ' "YES" means differences were found, and they are collected in dsUp.
        Assert.Equal("YES", MakePruefbuchServerClientAbgleich(dsUp, dsServer))
        Dim frmUpdate As New frmLokalWebUpdate
        ' The form collects the write messages in strCopyTxtLogText, which the next assertion
        ' reads.
        Assert.True(WriteUpdatePruefbuchServerClient(dsUp, frmUpdate, frmUpdate.bgwCopyThread))
        Assert.Contains("Prüfbuch Buch B gelöscht", frmUpdate.strCopyTxtLogText)

        Dim dsDatei As DataSet = PruefbuchDatenLesen()
        ' Of the three original rows only A's first survives, with its new text, plus N's row;
        ' sorting by Kurzbeschreibung gives exactly these two.
        Assert.Equal({"Geländer neu prüfen", "Mast prüfen"}, dsDatei.Tables("staPruefbuchDaten").Select("", "Kurzbeschreibung").Select(Function(r) CStr(r("Kurzbeschreibung"))).ToArray())
        ' The globals are replaced with empty tables so that MakeStart reloads them from the
        ' written file; an empty return means it reported no error.
        dtProxy = New DataTable : dtAppLizenzen = New DataTable : dtAppLizenzenArtikel = New DataTable
        dtProjekte = New DataTable : dtPruefbuch = New DataTable : dsPrintTabelleConfig = New DataSet
        Assert.Equal("", MakeStart())
        Assert.Equal({"Buch A2", "Buch N"}, dtPruefbuch.DefaultView.Cast(Of DataRowView).Select(Function(r) CStr(r("Bezeichnung"))).ToArray())
        ' Gleiche Daten noch einmal: nichts mehr zu tun
        Assert.Equal("NO", MakePruefbuchServerClientAbgleich(New DataSet, PruefbuchDatenLesen()))
        frmUpdate.Dispose()
    End Sub

    <Fact>
    Public Sub DatenupdateOhneLizenzEndetMitMeldungUndProtokoll()
        Dim strOrdner As String = NeuerDatenordner()
        PruefbuchSpeichern("Buch A", "urn:a", "<xs/>", #1/1/2020#, {"01", "01", "01", "", "Geländer", "Geländer prüfen"})
        ' Emptying the license fields makes the service refuse the update.
        strSYSAppKunde = "" : strSYSAppOrt = "" : strSYSAppLizenzkey = "" : strSYSAppRegistrierkey = "" : strSYSAppFreischaltkey = ""
        Dim aktDienst As Process = DienstStarten()
        Try
            Dim frmUpdate As New frmLokalWebUpdate With {.bolAutoupdate = True}
            DialogBeantworten(Of frmLokalWebUpdate)(Sub(f)
                                                        ' The callback waits for exactly one protocol file
                                                        ' and an enabled Close button before clicking,
                                                        ' because ShowDialog blocks the test thread.
                                                        Warten(Function() Directory.GetFiles(strSYSDirectoryProtokolle).Length = 1 AndAlso f.butSchliessen.Enabled)
                                                        f.butSchliessen.PerformClick()
                                                    End Sub)
            frmUpdate.ShowDialog()
            Assert.Contains("Ungültiger Lizenzschlüssel", frmUpdate.txtLog.Text)
            ' The refusal is logged but not counted as a copy error.
            Assert.False(frmUpdate.bolCopyFehler)
            ' Still one book: the refused update changed no data.
            Assert.Equal(1, PruefbuchDatenLesen().Tables("staPruefbuch").Rows.Count)
            Dim strProtokoll As String = Directory.GetFiles(strSYSDirectoryProtokolle)(0)
            Assert.Equal(frmUpdate.txtLog.Text, File.ReadAllText(strProtokoll))
            frmUpdate.Dispose()

            Dim frmListe As New frmProtokolleListe
            frmListe.Show()
            ' The protocol list shows the new file in its first row and its text in the viewer.
            Assert.Equal(Path.GetFileName(strProtokoll), frmListe.dgProtokolle.Rows(0).Cells("Name").Value)
            Assert.Equal(File.ReadAllText(strProtokoll), frmListe.txtProtokoll.Text)
            frmListe.Close()
        Finally
            ' Killing the service in Finally stops the process even when an assertion fails.
            aktDienst.Kill()
        End Try
    End Sub

    ''' <summary>Öffnet das Software-Update wie frmHaupt (mnuSoftwareUpdateOnline) und gibt den Status zurück.</summary>
    Private Function SoftwareUpdate(ByVal aktAktion As Action(Of frmPruefbuchUpdate)) As String
        ' Empty license data; Status stays "" until the dialog decides, which is the condition
        ' Warten waits on.
        Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "")
        Dim frmUpdate As New frmPruefbuchUpdate With {.aktLizenzPur = aktLizenzPur}
        DialogBeantworten(Of frmPruefbuchUpdate)(Sub(f)
                                                     Warten(Function() aktLizenzPur.Status <> "")
                                                     aktAktion(f)
                                                 End Sub)
        frmUpdate.ShowDialog()
        frmUpdate.Dispose()
        Return aktLizenzPur.Status
    End Function

    <Fact>
    Public Sub SoftwareUpdatePrueftVersionUndLaedtNeuereDatei()
        ' The version is a global and is restored in Finally so later code sees the original
        ' value.
        Dim strAlt As String = strSYSFSVPruefbuchVersion
        Dim strDatei As String = Path.Combine(Path.GetTempPath(), strSYSUpdateDatei)
        Dim aktDienst As Process = DienstStarten()
        Try
            ' Gleiche Version wie der Dienst: nichts zu tun
            Assert.Equal("Close", SoftwareUpdate(Sub(f)
                                                     Assert.Contains("bereits die aktuelle Version", f.txtMeldung.Text)
                                                     Assert.False(f.butUpdate.Enabled)
                                                     f.butSchliessen.PerformClick()
                                                 End Sub))
            ' Ältere Programmversion: die Datei des Dienstes wird geladen
            strSYSFSVPruefbuchVersion = "1.0.00"
            ' Deleting the old file first means the byte comparison below proves a new download.
            File.Delete(strDatei)
            Assert.Equal("Update", SoftwareUpdate(Sub(f) f.butUpdate.PerformClick()))
            ' Die Datei, die der Dienst neben seiner exe anbietet
            Assert.Equal(File.ReadAllBytes(Path.Combine(Path.GetDirectoryName(aktDienst.StartInfo.Arguments.Split(""""c)(1)), strSYSUpdateDatei)), File.ReadAllBytes(strDatei))
        Finally
            strSYSFSVPruefbuchVersion = strAlt
            aktDienst.Kill()
        End Try
        ' Dienst nicht erreichbar
        Assert.Equal("Error", SoftwareUpdate(Sub(f) f.butSchliessen.PerformClick()))
    End Sub

End Class
