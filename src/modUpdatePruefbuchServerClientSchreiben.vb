' Writes client-side changes to test-book records into a database over OLE DB: first the
' staPruefbuch header rows, then their staPruefbuchDaten detail rows.
' WriteUpdatePruefbuchServerClient opens one connection and stores the dataset, the form and the
' BackgroundWorker in module fields. It then calls WritePruefbuch and WritePruefbuchDaten, which
' share that connection and those fields. Each source row is sorted by its upNeu and upDelete
' flags into an insert, a delete or an update, and each row is sent to the database on its own
' through a command builder. Progress and log text go to form fields and are signalled through
' ReportProgress, and cancellation is checked before each row and between the phases.
Imports System.Data.OleDb
Module modUpdatePruefbuchServerClientSchreiben


    ''' <summary>
    ''' Shared connection opened by WriteUpdatePruefbuchServerClient; both write routines use it and
    ''' need it open before they run.
    ''' </summary>
    Dim myConnData As OleDbConnection

    ''' <summary>
    ''' Source dataset, which must hold the tables staPruefbuch and staPruefbuchDaten with the
    ''' selected columns plus the upAenderung, upNeu and upDelete flags.
    ''' </summary>
    Dim dsUpdate As DataSet

    ''' <summary>
    ''' Form and worker are kept in fields so that subMeldung and the write routines can report
    ''' progress without parameters; they are assigned before WritePruefbuch runs.
    ''' </summary>
    Dim frmAktLokalWebUpdate As frmLokalWebUpdate
    Dim bgwAktCopyThread As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Returns True only when both phases finish with no cancellation and no exception; each early
    ''' exit leaves the result at the Boolean default False.
    ''' </summary>
    Public Function WriteUpdatePruefbuchServerClient(ByRef dsClientUPDaten As DataSet, ByRef aktFRMLokalWebUpdate As frmLokalWebUpdate, ByRef bgwCopyThread As System.ComponentModel.BackgroundWorker) As Boolean

        Try
            ' Verbindung zur Datenbank herstellen
            myConnData = New OleDbConnection(strConnectionWrite)
            myConnData.Open()

        Catch ex As Exception
            ' Fehler  
            myConnData.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            Exit Function
        End Try

        ' Cancellation is checked before any field is assigned, so a run cancelled at this point
        ' writes nothing.
        If bgwCopyThread.CancellationPending Then
            myConnData.Dispose()
            Exit Function
        End If

        ' These assignments must come before the write calls, because those routines read the
        ' dataset, form and worker only through the module fields.
        dsUpdate = dsClientUPDaten

        frmAktLokalWebUpdate = aktFRMLokalWebUpdate
        bgwAktCopyThread = bgwCopyThread


        Try


            ' Header rows are written before detail rows, so a new staPruefbuch row exists before
            ' any staPruefbuchDaten row that carries its IDPruefbuch is inserted.
            WritePruefbuch()

            If bgwCopyThread.CancellationPending Then
                myConnData.Dispose()
                Exit Function
            End If

            WritePruefbuchDaten()
            If bgwCopyThread.CancellationPending Then
                myConnData.Dispose()
                Exit Function
            End If
            myConnData.Close()
            WriteUpdatePruefbuchServerClient = True

        Catch ex As Exception
            ' An exception in either phase stops the remaining rows, but rows already sent stay in
            ' the database because each row is written at once.
            Call subMeldung("Fehler Datenschreiben")
            MsgBox(ex.Message)
        End Try

        ' Reached after success or after a caught exception; the cancellation paths have already
        ' disposed the connection and returned.
        myConnData.Close()
        myConnData.Dispose()

    End Function
    ''' <summary>
    ''' Prepends a timestamped line so the newest message is on top, sets the detail text, and calls
    ''' ReportProgress with 0 so the form's handler can copy these fields into its controls.
    ''' </summary>
    Private Sub subMeldung(strMeldung As String)
        frmAktLokalWebUpdate.strCopyTxtLogText = Now & " " & strMeldung & vbNewLine & frmAktLokalWebUpdate.strCopyTxtLogText
        frmAktLokalWebUpdate.strCopyPgbDetailText = strMeldung
        Application.DoEvents()
        bgwAktCopyThread.ReportProgress(0)
    End Sub
    Private Function WritePruefbuch() As String


        Dim myCTable As New DataTable
        Dim myCmd As OleDbCommand
        Dim myDA As OleDbDataAdapter
        Dim myBuilder As OleDbCommandBuilder
        Dim strSQL As String
        Dim dR As DataRow
        Dim iRec As DataRow
        Dim myCol As DataColumn
        Dim dRows() As DataRow
        Dim dRx As Long = 0

        ' The progress maximum counts only rows flagged upAenderung, while the loop below visits
        ' every row of the table without that filter.
        dRows = dsUpdate.Tables("staPruefbuch").Select("upAenderung = True")
        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = dRows.Length

        dRx = 0
        Call subMeldung("Prüfbücher werden überprüft")
        ' A row with upNeu True is inserted. Any other row is looked up by IDPruefbuch: a found
        ' row is deleted when upDelete is True and overwritten otherwise. Example: a row with
        ' IDPruefbuch 7, upNeu False and no server row produces no change and no progress step.
        For Each dR In dsUpdate.Tables("staPruefbuch").Rows

            ' Cancellation is checked once per row, so a cancel takes effect between rows, and
            ' rows written before it stay written.
            If bgwAktCopyThread.CancellationPending Then
                Exit For
            End If
            If dR("upNeu") = True Then

                ' Lesen der Struktur  
                Try
                    ' The whole table is read here only to get its column schema, so that the new
                    ' row can be added to a table with the server's layout.
                    strSQL = "SELECT IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM staPruefbuch"

                    myCmd = New OleDbCommand(strSQL, myConnData)
                    ' The table from the previous row is discarded so that each row starts from a
                    ' fresh table.
                    myCTable.Dispose()
                    myCTable = New DataTable

                    myDA = New OleDbDataAdapter(myCmd)
                    myDA.Fill(myCTable)
                Catch ex As Exception
                    ' Fehler
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
                Finally
                    myDA.Dispose()
                    myCmd.Dispose()
                End Try

                ' Neue Zeile anfügen  
                iRec = myCTable.NewRow()
                iRec.BeginEdit()
                ' Values are copied by the server's column names, so the source row must have
                ' every one of these columns; a missing column throws, and the outer catch ends
                ' the run.
                For Each myCol In myCTable.Columns
                    iRec(myCol.ColumnName) = dR(myCol.ColumnName)
                Next
                iRec.EndEdit()
                myCTable.Rows.Add(iRec)

                ' QBC starten und Änderungen zurückschreiben  
                strSQL = "SELECT IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM staPruefbuch"


                ' The adapter uses the same column list without a WHERE clause, so the command
                ' builder can derive its commands from this schema. UPDATE and DELETE also need
                ' the primary key among the selected columns.
                myDA = New OleDbDataAdapter(strSQL, myConnData)
                myBuilder = New OleDbCommandBuilder(myDA)
                myDA.InsertCommand = myBuilder.GetInsertCommand()
                myDA.UpdateCommand = myBuilder.GetUpdateCommand()
                ' Update sends only rows whose RowState has changed, here the single Added row;
                ' AcceptChanges then marks that row Unchanged.
                myDA.Update(myCTable)
                myCTable.AcceptChanges()

                myBuilder.Dispose()
                myDA.Dispose()
                dRx = dRx + 1
                frmAktLokalWebUpdate.intCopyPgbDetailValue = dRx
                Call subMeldung("Prüfbuch " & dR("Bezeichnung") & " hinzugefügt")
            Else
                ' Lesen der Struktur  
                Try
                    strSQL = "SELECT IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM staPruefbuch"
                    ' OLE DB binds ? placeholders by position, so the parameter added below is
                    ' matched by its order, not by its name.
                    strSQL = strSQL & " WHERE IDPruefbuch = ?"

                    myCmd = New OleDbCommand(strSQL, myConnData)
                    myCmd.Parameters.AddWithValue("IDPruefbuch", dR("IDPruefbuch"))
                    myCTable.Dispose()
                    myCTable = New DataTable

                    myDA = New OleDbDataAdapter(myCmd)
                    myDA.Fill(myCTable)
                Catch ex As Exception
                    ' Fehler
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
                Finally
                    myDA.Dispose()
                    myCmd.Dispose()
                End Try
                ' Zeile ändern  
                If myCTable.Rows.Count > 0 Then
                    If dR("upDelete") = True Then
                        iRec = myCTable.Rows.Item(0)

                        ' Delete only marks the row as Deleted. The following Update runs a DELETE
                        ' that the command builder generates, because no DeleteCommand is assigned
                        ' explicitly.
                        iRec.Delete()

                        ' UPDATE starten und Änderungen zurückschreiben  
                        strSQL = "SELECT IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon"
                        strSQL = strSQL & " FROM staPruefbuch"


                        myDA = New OleDbDataAdapter(strSQL, myConnData)
                        myBuilder = New OleDbCommandBuilder(myDA)
                        myDA.InsertCommand = myBuilder.GetInsertCommand()
                        myDA.UpdateCommand = myBuilder.GetUpdateCommand()
                        myDA.Update(myCTable)
                        myCTable.AcceptChanges()

                        myBuilder.Dispose()
                        myDA.Dispose()

                        dRx = dRx + 1

                        frmAktLokalWebUpdate.intCopyPgbDetailValue = dRx
                        Call subMeldung("Prüfbuch " & dR("Bezeichnung") & " gelöscht")

                    Else
                        ' Only the first returned row is changed, and every server column, the key
                        ' included, is overwritten with the client value.
                        iRec = myCTable.Rows.Item(0)
                        iRec.BeginEdit()
                        For Each myCol In myCTable.Columns
                            iRec(myCol.ColumnName) = dR(myCol.ColumnName)
                        Next
                        iRec.EndEdit()

                        ' UPDATE starten und Änderungen zurückschreiben  
                        strSQL = "SELECT IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon"
                        strSQL = strSQL & " FROM staPruefbuch"


                        myDA = New OleDbDataAdapter(strSQL, myConnData)
                        myBuilder = New OleDbCommandBuilder(myDA)
                        myDA.InsertCommand = myBuilder.GetInsertCommand()
                        myDA.UpdateCommand = myBuilder.GetUpdateCommand()
                        myDA.Update(myCTable)
                        myCTable.AcceptChanges()

                        myBuilder.Dispose()
                        myDA.Dispose()
                        dRx = dRx + 1
                        frmAktLokalWebUpdate.intCopyPgbDetailValue = dRx
                        Call subMeldung("Prüfbuch " & dR("Bezeichnung") & " geändert")

                    End If
                End If
            End If
        Next
    End Function
    Private Function WritePruefbuchDaten() As String


        Dim myCTable As New DataTable
        Dim myCmd As OleDbCommand
        Dim myDA As OleDbDataAdapter
        Dim myBuilder As OleDbCommandBuilder
        Dim strSQL As String
        Dim dR As DataRow
        Dim iRec As DataRow
        Dim myCol As DataColumn
        Dim dRows() As DataRow
        Dim dRx As Long = 0

        ' Same counting as for the headers: only upAenderung rows set the maximum, but every
        ' detail row goes through the branches below.
        dRows = dsUpdate.Tables("staPruefbuchDaten").Select("upAenderung = True")
        frmAktLokalWebUpdate.intCopyPgbDetailValue = 0
        frmAktLokalWebUpdate.intCopyPgbDetailMaximum = dRows.Length

        dRx = 0
        Call subMeldung("Prüfbücher Daten werden überprüft")
        For Each dR In dsUpdate.Tables("staPruefbuchDaten").Rows

            If bgwAktCopyThread.CancellationPending Then
                Exit For
            End If
            ' Detail rows use the same insert, delete and update sequence as WritePruefbuch, keyed
            ' by IDPruefbuchDaten, and log messages name the row by that ID.
            If dR("upNeu") = True Then

                ' Lesen der Struktur  
                Try
                    strSQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM staPruefbuchDaten"

                    myCmd = New OleDbCommand(strSQL, myConnData)
                    myCTable.Dispose()
                    myCTable = New DataTable

                    myDA = New OleDbDataAdapter(myCmd)
                    ' The full detail table is loaded just for its schema, so the cost of each
                    ' insert grows with the number of server rows.
                    myDA.Fill(myCTable)
                Catch ex As Exception
                    ' Fehler
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
                Finally
                    myDA.Dispose()
                    myCmd.Dispose()
                End Try

                ' Neue Zeile anfügen  
                iRec = myCTable.NewRow()
                iRec.BeginEdit()
                For Each myCol In myCTable.Columns
                    iRec(myCol.ColumnName) = dR(myCol.ColumnName)
                Next
                iRec.EndEdit()
                myCTable.Rows.Add(iRec)

                ' QBC starten und Änderungen zurückschreiben  
                strSQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM staPruefbuchDaten"

                myDA = New OleDbDataAdapter(strSQL, myConnData)
                myBuilder = New OleDbCommandBuilder(myDA)
                myDA.InsertCommand = myBuilder.GetInsertCommand()
                myDA.UpdateCommand = myBuilder.GetUpdateCommand()
                ' Only the one Added row is sent, because the rows loaded by Fill are Unchanged.
                myDA.Update(myCTable)
                myCTable.AcceptChanges()

                myBuilder.Dispose()
                myDA.Dispose()
                dRx = dRx + 1
                frmAktLokalWebUpdate.intCopyPgbDetailValue = dRx
                Call subMeldung("Prüfbuch Daten " & dR("IDPruefbuchDaten") & " hinzugefügt")
            Else
                ' Lesen der Struktur  
                Try
                    strSQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                    strSQL = strSQL & " FROM staPruefbuchDaten"
                    ' The positional ? is bound to IDPruefbuchDaten below; if no row matches, the
                    ' branch below is skipped with no message.
                    strSQL = strSQL & " WHERE IDPruefbuchDaten = ?"

                    myCmd = New OleDbCommand(strSQL, myConnData)
                    myCmd.Parameters.AddWithValue("IDPruefbuchDaten", dR("IDPruefbuchDaten"))
                    myCTable.Dispose()
                    myCTable = New DataTable

                    myDA = New OleDbDataAdapter(myCmd)
                    myDA.Fill(myCTable)
                Catch ex As Exception
                    ' Fehler
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
                Finally
                    myDA.Dispose()
                    myCmd.Dispose()
                End Try
                ' Zeile ändern  
                If myCTable.Rows.Count > 0 Then
                    ' With upDelete True the found server row is removed; otherwise its columns
                    ' are replaced by the client values.
                    If dR("upDelete") = True Then
                        iRec = myCTable.Rows.Item(0)

                        iRec.Delete()

                        ' UPDATE starten und Änderungen zurückschreiben  
                        strSQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                        strSQL = strSQL & " FROM staPruefbuchDaten"
                        myDA = New OleDbDataAdapter(strSQL, myConnData)
                        myBuilder = New OleDbCommandBuilder(myDA)
                        myDA.InsertCommand = myBuilder.GetInsertCommand()
                        myDA.UpdateCommand = myBuilder.GetUpdateCommand()
                        myDA.Update(myCTable)
                        myCTable.AcceptChanges()

                        myBuilder.Dispose()
                        myDA.Dispose()

                        dRx = dRx + 1

                        frmAktLokalWebUpdate.intCopyPgbDetailValue = dRx
                        Call subMeldung("Prüfbuch Daten " & dR("IDPruefbuchDaten") & " gelöscht")

                    Else
                        iRec = myCTable.Rows.Item(0)
                        iRec.BeginEdit()
                        ' Each column in the server schema must also exist in the client row, as
                        ' in the insert branch.
                        For Each myCol In myCTable.Columns
                            iRec(myCol.ColumnName) = dR(myCol.ColumnName)
                        Next
                        iRec.EndEdit()

                        ' UPDATE starten und Änderungen zurückschreiben  
                        strSQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                        strSQL = strSQL & " FROM staPruefbuchDaten"

                        myDA = New OleDbDataAdapter(strSQL, myConnData)
                        myBuilder = New OleDbCommandBuilder(myDA)
                        myDA.InsertCommand = myBuilder.GetInsertCommand()
                        myDA.UpdateCommand = myBuilder.GetUpdateCommand()
                        myDA.Update(myCTable)
                        ' AcceptChanges after Update keeps the local table consistent before the
                        ' next row replaces it.
                        myCTable.AcceptChanges()

                        myBuilder.Dispose()
                        myDA.Dispose()
                        dRx = dRx + 1
                        frmAktLokalWebUpdate.intCopyPgbDetailValue = dRx
                        Call subMeldung("Prüfbuch Daten " & dR("IDPruefbuchDaten") & " geändert")

                    End If
                End If

            End If
        Next
    End Function


End Module
