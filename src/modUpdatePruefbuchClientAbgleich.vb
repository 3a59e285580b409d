' Loads the staPruefbuch and staPruefbuchDaten tables through an OLE DB connection into a dataset
' supplied by the caller. The public function opens the connection and points the module-level
' dataset field at the caller's dataset. It then runs the two loaders in order, and each loader
' adds an empty table and fills it through a data adapter over the shared connection. Each loader
' reports failure as message text, and the joined texts become one success flag.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UDM
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports System.Xml.Serialization

Module modUpdatePruefbuchClientAbgleich

    'Daten des Pruefbuches vom Client abrufen
    Private myConnData As OleDb.OleDbConnection
    ''' <summary>
    ''' Reference to the caller's dataset, shared by both loaders; it must be assigned before either
    ''' loader runs.
    ''' </summary>
    Private dsUpdate As DataSet


    'Global para: dsClientDaten As DataSet 'Dataset mit den Daten
    Public Function GetUpdatePruefbuchClientDaten(ByRef dsClientDaten As DataSet) As Boolean
        Try
            myConnData = New OleDb.OleDbConnection(strConnectionRead)
            myConnData.Open()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            Exit Function
        End Try

        ' Only the reference is stored, so the tables the loaders add appear directly in the
        ' caller's dataset.
        dsUpdate = dsClientDaten

        'Daten des Clients übertragen; jede Funktion gibt ihren Fehlertext zurück
        Dim strFehler As String = WritePruefbuch()
        strFehler &= WritePruefbuchDaten()

        'Connection lösen
        myConnData.Close()
        ' Closed only after both loaders, because they share this connection.
        myConnData.Dispose()

        Return strFehler = ""
    End Function

    Private Function WritePruefbuch() As String
        Dim strSQL As String
        'IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon
        strSQL = "SELECT IDPruefbuch, AppLizenznummer, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staPruefbuch"
        Dim myCmd As New OleDb.OleDbCommand(strSQL, myConnData)
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Try
            dsUpdate.Tables.Add("staPruefbuch")
            myDataAdapter = New OleDb.OleDbDataAdapter(myCmd)
            ' Filling into the empty table, added just before by name, creates its columns from
            ' the SELECT list.
            myDataAdapter.Fill(dsUpdate, "staPruefbuch")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            WritePruefbuch = ex.Message
        Finally
            myDataAdapter.Dispose()
            myCmd.Dispose()
        End Try
    End Function
    Private Function WritePruefbuchDaten() As String
        Dim strSQL As String
        'IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon
        strSQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staPruefbuchDaten"
        Dim myCmd As New OleDb.OleDbCommand(strSQL, myConnData)
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Try
            dsUpdate.Tables.Add("staPruefbuchDaten")
            myDataAdapter = New OleDb.OleDbDataAdapter(myCmd)
            ' Same pattern as the staPruefbuch loader, filling the table it has just added.
            myDataAdapter.Fill(dsUpdate, "staPruefbuchDaten")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Pruefbuch")
            WritePruefbuchDaten = ex.Message
        Finally
            myDataAdapter.Dispose()
            myCmd.Dispose()
        End Try
    End Function
End Module
