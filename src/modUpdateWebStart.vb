' Runs a background online update for a licensed local installation: UpdateWebStart checks the
' stored licence against this machine and, only when it matches, calls GetWebdatenPruefbuch to
' work with the web service. Progress reaches the form through its shared fields (log text,
' progress texts and values), each change followed by ReportProgress(0). The percentage is always
' 0, so those fields carry the actual state. GetWebdatenPruefbuch opens a session with
' UpdateStart, checks the software version and the licence, fetches server data, merges and writes
' it, and closes the session with UpdateEnde and an outcome word: JA, LEER, NEIN or ABBRUCH.
Imports System.Data.OleDb
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports System.ComponentModel

Module modUpdateWebStart

    ''' <summary>
    ''' bolNeueDaten is cleared right after the connection test and becomes True only when the web
    ''' update reports new data.
    ''' </summary>
    Public Function UpdateWebStart(ByRef frmAktLokalWebUpdate As frmLokalWebUpdate, ByRef bgwCopyThread As System.ComponentModel.BackgroundWorker, ByRef bolNeueDaten As Boolean) As Boolean
        Dim tmpstrConnection As String
        Dim tmpODBCConnRead As OleDbConnection
        Dim tmpLastUpdateDS As DataSet
        Dim tmpLastUpdateRow As DataRow
        Dim tmppdasColumn As DataColumn
        Dim tmpstrSQL As String
        Dim tmpODBCCmd As OleDbCommand
        Dim tmpODBCDat As OleDbDataAdapter
        Dim bolClientWebUpdate As Boolean
        Dim intAnzahlCopyAktionen As Long
        Dim intAusgefuehrteCopyAktionen As Long
        Dim strMeldung As String
        Dim strInfo As String
        Dim tmpaktivierung As Aktivierung
        Dim bolLizenz As Boolean
        Dim tmpAppLizenzdetail As modAppLizenz.AppLizenzDetail

        ' The connection is opened and closed at once, so this only tests that the database in
        ' strConnectionRead is reachable; on failure a message box is shown, the copy-error flag
        ' is set and the function returns False.
        Try
            tmpstrConnection = strConnectionRead
            tmpODBCConnRead = New OleDbConnection(tmpstrConnection)
            tmpODBCConnRead.Open()
        Catch exc As Exception
            MsgBox(exc.Message)
            frmAktLokalWebUpdate.bolCopyFehler = True
            GoTo EndFunc
        End Try

        bolNeueDaten = False

        tmpODBCConnRead.Close()
        tmpODBCConnRead.Dispose()

        ' Kept globally, then compared numerically with the licence's hardware number and sent to
        ' the server; CLng below throws to the caller if the value is not numeric.
        strSYSMachineID = modLizenz.GetMachineID()

        ' If cancellation is already pending, the licence checks are skipped and the function
        ' returns its default False.
        If bgwCopyThread.CancellationPending = True Then
        Else
            bolLizenz = False
            ' Each outcome writes one line in front of the existing log text, so the form shows
            ' the newest message first.
            tmpAppLizenzdetail = modAppLizenz.GetAppLizenzGesamtDetail(strSYSAppKunde, strSYSAppOrt, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
            If tmpAppLizenzdetail.strMeldung = "" Then
                If tmpAppLizenzdetail.bolGueltig = True Then
                    ' Only licence types 1 to 4 and application numbers 13 or 14 pass; an invalid
                    ' licence or any other value logs "Lizenzart ungültig".
                    If tmpAppLizenzdetail.intLizenzart = 1 Or tmpAppLizenzdetail.intLizenzart = 2 Or tmpAppLizenzdetail.intLizenzart = 3 Or tmpAppLizenzdetail.intLizenzart = 4 Then
                        If tmpAppLizenzdetail.intApplicationnummer = 13 Or tmpAppLizenzdetail.intApplicationnummer = 14 Then
                            ' The licence is bound to one machine, e.g. a hardware number of 12345
                            ' passes only when GetMachineID returns "12345".
                            If tmpAppLizenzdetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                                ' Lines are added in front of the text, so the end marker written
                                ' later appears above this start marker.
                                frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Update der Einzelbezugs-Lizenz: " & strSYSAppLizenzkey & vbNewLine & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                                bgwCopyThread.ReportProgress(0)
                                Application.DoEvents()
                                tmpaktivierung = GetWebdatenPruefbuch(frmAktLokalWebUpdate, bgwCopyThread, strSYSMachineID, strSYSAppKunde, strSYSAppOrt, _
                                                                        strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
                                If tmpaktivierung.bolNeueDaten = True Then
                                    bolNeueDaten = True
                                End If
                                frmAktLokalWebUpdate.strCopyTxtLogText = vbNewLine & Now() & " Ende Update der Einzelbezugs-Lizenz: " & strSYSAppLizenzkey & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                                bgwCopyThread.ReportProgress(0)
                                Application.DoEvents()
                            Else
                                frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Rechner nicht mit Lizenz konform" & vbNewLine & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                                bgwCopyThread.ReportProgress(0)
                                Application.DoEvents()
                            End If
                        Else
                            frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Lizenzart ungültig" & vbNewLine & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                            bgwCopyThread.ReportProgress(0)
                            Application.DoEvents()
                        End If
                    Else
                        frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Lizenzart ungültig" & vbNewLine & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                        bgwCopyThread.ReportProgress(0)
                        Application.DoEvents()
                    End If
                Else
                    frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Lizenzart ungültig" & vbNewLine & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                    bgwCopyThread.ReportProgress(0)
                    Application.DoEvents()
                End If
            Else
                frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " " & tmpAppLizenzdetail.strMeldung & vbNewLine & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
                bgwCopyThread.ReportProgress(0)
                Application.DoEvents()
            End If
            ' Reached on every path through the licence checks, including rejections, so True
            ' means the check ran, not that data changed.
            UpdateWebStart = True
        End If
EndFunc:
    End Function

    ''' <summary>
    ''' Result of one web update run; UpdateWebStart reads its bolNeueDaten.
    ''' </summary>
    Private Structure Aktivierung
        Public bolNeueDaten As Boolean
        Public strMeldung As String
    End Structure

    ''' <summary>
    ''' Copies the licence data into locals and passes it unchanged to every service call. Any
    ''' exception inside the Try is logged and reported to the server as NEIN where possible, and it
    ''' sets the form's copy-error flag.
    ''' </summary>
    Private Function GetWebdatenPruefbuch(ByRef frmAktLokalWebUpdate As frmLokalWebUpdate, ByRef bgwCopyThread As System.ComponentModel.BackgroundWorker, _
                                          ByVal strLocalMachineID As String, ByVal strLocalName As String, ByVal strLocalOrt As String, _
                                          ByVal strLocalLizenzkey As String, ByVal strLocalRegistrierkey As String, ByVal strLocalFreischaltkey As String) As Aktivierung

        ' Being a structure, its bolNeueDaten starts False, so every early exit returns "no new
        ' data".
        Dim tmpAktivierung As Aktivierung
        Dim ws As RENBEDORPruefbuch
        Dim strUpdateToken As String = ""
        Dim strInfo As String
        Dim tmpDsClientInfo As DataSet
        Dim tmpUpdateStart As UpdateWebServStart

        Dim datCheckDate As DateTime
        Dim datReportDate As DateTime
        Dim strKundennummer As String
        Dim strOrt As String
        Dim strLizenzkey As String
        Dim strRegistrierkey As String
        Dim strFreischaltkey As String
        Dim strMachineID As String

        Dim strMeldung As String = ""

        frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Updateabfrage wird gestartet" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText

        strInfo = ""

        strKundennummer = strLocalName
        strOrt = strLocalOrt
        strLizenzkey = strLocalLizenzkey
        strRegistrierkey = strLocalRegistrierkey
        strFreischaltkey = strLocalFreischaltkey
        strMachineID = strLocalMachineID

        Try

            frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Verbindung mit dem RENBEDOR Server wird aufgenommen" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
            frmAktLokalWebUpdate.strCopyPgbGesamtText = "Verbindung mit dem RENBEDOR Server wird aufgenommen"
            ' Overall progress moves in fixed steps: 1 while connecting, 2 while fetching, 3 while
            ' merging, 4 while writing, and 5 on every ending, errors included.
            frmAktLokalWebUpdate.intCopyPgbGesamtValue = 1
            bgwCopyThread.ReportProgress(0)
            Application.DoEvents()

            ws = New RENBEDORPruefbuch()    'Namespace in der WebReferenz!

            'Um in diesem Schritt den Klienten aufzunehmen, muss eine Klienteninformation gesendet werden ....

            Dim dblStandVersion As Double

            ' The client info table has two string columns, Name and Inhalt;
            ' MakeOperatingSystemInformation fills it before it is sent with UpdateStart.
            Dim dsClientInfo As DataSet = New DataSet
            'Tabellen für die ClientInfo
            dsClientInfo.Tables.Add("ClientInfo")
            dsClientInfo.Tables("ClientInfo").Columns.Add("Name", Type.GetType("System.String"))
            dsClientInfo.Tables("ClientInfo").Columns.Add("Inhalt", Type.GetType("System.String"))
            Dim tmpdtOS As DataTable = dsClientInfo.Tables("ClientInfo")
            Call MakeOperatingSystemInformation(tmpdtOS)
            tmpUpdateStart = ws.UpdateStart(strKundennummer, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey, dsClientInfo)
            ' This token identifies the session in every later UpdateEnde call; if UpdateStart
            ' throws, the catch block sends UpdateEnde with the still-empty token.
            strUpdateToken = tmpUpdateStart.strIntern

            dsClientInfo.Dispose()

            ' A server version of 0 or less skips this check; only a strictly newer version ends
            ' the run, e.g. 8.2 from the server against a local 8.1 stops with NEIN.
            dblStandVersion = ws.CheckSoftware(8)   'Da Programmversion 8
            If dblStandVersion > 0 Then
                If dblStandVersion > dblSoftwareVersion Then
                    strInfo = Now() & " Es wird eine neue Softwareversion benötigt!" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                    frmAktLokalWebUpdate.strCopyTxtLogText = strInfo
                    frmAktLokalWebUpdate.strCopyPgbGesamtText = "Es wird eine neue Softwareversion benötigt!"
                    frmAktLokalWebUpdate.intCopyPgbGesamtValue = 5
                    frmAktLokalWebUpdate.strCopyPgbDetailText = ""
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
                    ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strInfo))
                    bgwCopyThread.ReportProgress(0)
                    Application.DoEvents()
                    ws.Dispose()
                    GoTo EndFkt
                End If
            End If

            ' Cancellation is noticed only at these checkpoints; a cancelled run closes the
            ' session with ABBRUCH and, unlike the other endings, leaves the form fields as they
            ' were.
            If bgwCopyThread.CancellationPending = True Then
                strInfo = Now() & " Abbruch" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("ABBRUCH"), strClientInfoEncrypt(strInfo))
                GoTo EndFkt
            End If

            Dim tmpAppLizenzDetail As CheckAppLizenzDetail
            Dim dtLastUpdate As DataTable
            Dim bolCheck As Boolean
            'Zuerst die Pruefbuchlizenz abchecken ....
            tmpAppLizenzDetail = ws.CheckAppLizenz(strKundennummer, strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
            strMeldung = tmpAppLizenzDetail.strMeldung
            If strMeldung <> "" Then
                strInfo = Now() & " Serverabfrage wurde mit der Meldung" & vbCrLf & vbCrLf & strMeldung & vbCrLf & vbCrLf & "beendet!" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                frmAktLokalWebUpdate.strCopyTxtLogText = strInfo
                frmAktLokalWebUpdate.strCopyPgbGesamtText = "Serverabfrage wurde mit einer Meldung beendet (siehe Details)!"
                frmAktLokalWebUpdate.intCopyPgbGesamtValue = 5
                frmAktLokalWebUpdate.strCopyPgbDetailText = ""
                frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
                ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strInfo))
                bgwCopyThread.ReportProgress(0)
                Application.DoEvents()
            Else
                'Alles OK ..., also weitermachen
                frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Serverabfrage wird gestartet" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Updates werden abgeholt" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                frmAktLokalWebUpdate.strCopyPgbGesamtText = "Daten werden abgeholt"
                frmAktLokalWebUpdate.intCopyPgbGesamtValue = 2
                bgwCopyThread.ReportProgress(0)
                Application.DoEvents()
                Dim tmpUpdateWebDetail As UpdateWebDetail
                ' Both date arguments take the licence's cutoff date, and strInfo is still empty
                ' at this point.
                tmpUpdateWebDetail = ws.UpdateServerDaten(strInfo, tmpAppLizenzDetail.datStichdatum, tmpAppLizenzDetail.datStichdatum, strKundennummer, _
                                                            strOrt, strMachineID, strLizenzkey, strRegistrierkey, strFreischaltkey)
                If bgwCopyThread.CancellationPending = True Then
                    strInfo = Now() & " Abbruch" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                    ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("ABBRUCH"), strClientInfoEncrypt(strInfo))
                    GoTo EndFkt
                End If
                bgwCopyThread.ReportProgress(0)
                Application.DoEvents()

                ' A server message ends the run the same way as a licence message, with NEIN; only
                ' an empty message leads on to the merge.
                If tmpUpdateWebDetail.strMeldung <> "" Then
                    strInfo = Now() & " Serverabfrage wurde mit der Meldung" & vbCrLf & vbCrLf & tmpUpdateWebDetail.strMeldung & vbCrLf & vbCrLf & "beendet!" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                    frmAktLokalWebUpdate.strCopyTxtLogText = strInfo
                    frmAktLokalWebUpdate.strCopyPgbGesamtText = "Serverabfrage wurde mit einer Meldung beendet (siehe Details)!"
                    frmAktLokalWebUpdate.intCopyPgbGesamtValue = 5
                    frmAktLokalWebUpdate.strCopyPgbDetailText = ""
                    frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
                    ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strInfo))
                    bgwCopyThread.ReportProgress(0)
                    Application.DoEvents()
                Else

                    'Abholen und in DS laden
                    Dim dsServerDaten As DataSet
                    dsServerDaten = tmpUpdateWebDetail.dsServerDaten

                    frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Lokaler Datenabgleich wurde gestartet" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                    frmAktLokalWebUpdate.strCopyPgbGesamtText = "Daten werden abgeglichen"
                    frmAktLokalWebUpdate.intCopyPgbGesamtValue = 3
                    bgwCopyThread.ReportProgress(0)
                    Application.DoEvents()

                    Dim tmpdsUpdatePruefbuchServerClient As DataSet
                    Dim tmpstrResult As String

                    tmpdsUpdatePruefbuchServerClient = New DataSet()
                    ' The merge fills the empty data set passed in, and only the result "YES"
                    ' leads to writing; any other result, including an empty string, counts as no
                    ' updates and ends with LEER.
                    tmpstrResult = MakePruefbuchServerClientAbgleich(tmpdsUpdatePruefbuchServerClient, dsServerDaten)

                    If tmpstrResult = "YES" Then
                        'Es sind Updates vorhanden und werden geschrieben
                        frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Es sind Updates verfügbar" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                        frmAktLokalWebUpdate.strCopyTxtLogText = Now() & " Updates werden geschrieben" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                        frmAktLokalWebUpdate.strCopyPgbGesamtText = "Daten werden geschrieben, Download von Dateien wird durchgeführt"
                        frmAktLokalWebUpdate.intCopyPgbGesamtValue = 4
                        bgwCopyThread.ReportProgress(0)
                        Application.DoEvents()

                        ' Receives the form and the worker as well as the merged data, so progress
                        ' can still be reported while it writes.
                        Call WriteUpdatePruefbuchServerClient(tmpdsUpdatePruefbuchServerClient, frmAktLokalWebUpdate, bgwCopyThread)


                        frmAktLokalWebUpdate.strCopyTxtLogText = frmAktLokalWebUpdate.strCopyTxtLogText
                        bgwCopyThread.ReportProgress(0)
                        Application.DoEvents()
                        ' This is the only place that sets the new-data flag to True;
                        ' UpdateWebStart hands it back to its own caller.
                        tmpAktivierung.bolNeueDaten = True

                        strInfo = Now() & " Updatevorgang beendet" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                        frmAktLokalWebUpdate.strCopyTxtLogText = strInfo
                        frmAktLokalWebUpdate.strCopyPgbGesamtText = "Updatevorgang beendet"
                        frmAktLokalWebUpdate.intCopyPgbGesamtValue = 5
                        frmAktLokalWebUpdate.strCopyPgbDetailText = ""
                        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
                        ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("JA"), strClientInfoEncrypt(strInfo))
                        bgwCopyThread.ReportProgress(0)
                        Application.DoEvents()
                    Else
                        'Es sind keine Updates vorhanden 
                        strInfo = Now() & " Es wurden keine Updates gefunden" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                        frmAktLokalWebUpdate.strCopyTxtLogText = strInfo
                        frmAktLokalWebUpdate.strCopyPgbGesamtText = "Updatevorgang beendet"
                        frmAktLokalWebUpdate.intCopyPgbGesamtValue = 5
                        frmAktLokalWebUpdate.strCopyPgbDetailText = ""
                        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
                        ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("LEER"), strClientInfoEncrypt(strInfo))
                        bgwCopyThread.ReportProgress(0)
                        Application.DoEvents()

                        tmpAktivierung.bolNeueDaten = False
                    End If
                    tmpdsUpdatePruefbuchServerClient.Dispose()

                End If
            End If

            ' Last checkpoint after the main branch; a new-data flag set above is still returned.
            If bgwCopyThread.CancellationPending = True Then
                strInfo = Now() & " Abbruch" & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
                ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("ABBRUCH"), strClientInfoEncrypt(strInfo))
                GoTo EndFkt
            End If

        Catch exc As Exception
            ' Error path: the message goes in front of the log, and progress jumps to 5 like every
            ' other ending.
            strInfo = Now() & " Fehler  " & exc.Message & vbCrLf & frmAktLokalWebUpdate.strCopyTxtLogText
            frmAktLokalWebUpdate.strCopyTxtLogText = strInfo
            frmAktLokalWebUpdate.strCopyPgbGesamtText = "Es ist ein Fehler aufgetreten"
            frmAktLokalWebUpdate.intCopyPgbGesamtValue = 5
            frmAktLokalWebUpdate.strCopyPgbDetailText = ""
            frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
            ' Sending the error report can fail as well, e.g. when the service is unreachable or
            ' ws is Nothing because its constructor threw, so that exception is swallowed and the
            ' form is still updated.
            Try
                ws.UpdateEnde(strUpdateToken, strClientInfoEncrypt("NEIN"), strClientInfoEncrypt(strInfo))
            Catch

            End Try

            ' The returned structure holds False here just as after a normal run without updates,
            ' so this flag is what marks an error ending for the form.
            frmAktLokalWebUpdate.bolCopyFehler = True
            bgwCopyThread.ReportProgress(0)
            Application.DoEvents()
        Finally
            ' Runs on every exit from the Try, including the jumps to EndFkt, so the service
            ' client is always released.
            If ws IsNot Nothing Then ws.Dispose()
        End Try

EndFkt:



        GetWebdatenPruefbuch = tmpAktivierung
    End Function

End Module
