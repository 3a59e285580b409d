' Loads one staPruefbuch header row and its sorted staPruefbuchDaten rows from an OLE DB source
' into a PruefbuchDetail value. GetPruefbuch opens a single connection from strConnectionRead and
' runs two parameterized queries on it in sequence, header first and details second. It closes the
' connection before returning. Failures while opening or filling are caught, and their message
' goes into strMeldung; the caller gets back whatever was filled before the failure.
#Region "Imports"

Imports System.Data.OleDb

#End Region


Module modPruefbuchDaten

    ''' <summary>
    ''' Result of GetPruefbuch; an empty strMeldung alone does not prove a header row was found.
    ''' </summary>
    Public Structure PruefbuchDetail
        Dim IDPruefbuch As String
        Dim Bezeichnung As String
        Dim LBVIVersion As String
        Dim ONLVSchemaBase64 As String
        Dim ONLVSchemaText As String
        Dim ONLVSchemaNamespaceUri As String
        Dim GueltigAb As Date
        Dim GueltigBis As Date
        Dim nAktiv As Boolean
        Dim dtDaten As Data.DataTable
        Dim strMeldung As String
    End Structure

    Public Function GetPruefbuch(ByVal strIDPruefbuch As String) As PruefbuchDetail

        ' Every field is preset, so any early return yields empty strings, DateTime.MinValue
        ' dates, False and no table.
        Dim C As PruefbuchDetail
        C.IDPruefbuch = ""
        C.Bezeichnung = ""
        C.LBVIVersion = ""
        C.ONLVSchemaBase64 = ""
        C.ONLVSchemaText = ""
        C.ONLVSchemaNamespaceUri = ""
        C.GueltigAb = System.DateTime.MinValue
        C.GueltigBis = System.DateTime.MinValue
        C.nAktiv = False
        C.dtDaten = Nothing
        C.strMeldung = ""

        Dim cnn As OleDbConnection
        Try
            cnn = New OleDbConnection(strConnectionRead)
            cnn.Open()
        Catch exp As Exception
            C.strMeldung = exp.Message
            Return C
        End Try

        Dim SQL As Object = ""
        Dim dbcmd As OleDbCommand
        Dim dbAdp As OleDbDataAdapter
        Dim dbRow As DataRow


        Dim dt As New Data.DataTable

        ' OLE DB binds the ? placeholder by position, so the parameter name added below does not
        ' control binding.
        SQL = "SELECT IDPruefbuch, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv"
        SQL &= " FROM staPruefbuch"
        SQL &= " WHERE IDPruefbuch=?"
        dbcmd = New OleDbCommand(SQL, cnn)
        ' A Nothing ID is bound as an empty string rather than as a null.
        dbcmd.Parameters.AddWithValue("@IDPruefbuch", If(strIDPruefbuch, ""))
        Try
            dbAdp = New OleDbDataAdapter(dbcmd)
            dbAdp.Fill(dt)
        Catch exp As Exception
            C.strMeldung = exp.Message
            cnn.Close()
            cnn.Dispose()
            Return C
        Finally
            dbAdp.Dispose()
            dbcmd.Dispose()
        End Try

        ' Header fields are copied only on exactly one match; zero or several rows leave the
        ' defaults and add no message.
        If (dt.Rows.Count = 1) Then
            dbRow = dt.Rows(0)
            C.IDPruefbuch = dbRow.Item("IDPruefbuch")
            If (Not IsDBNull(dbRow.Item("Bezeichnung"))) Then
                C.Bezeichnung = dbRow.Item("Bezeichnung")
            End If
            If (Not IsDBNull(dbRow.Item("LBVIVersion"))) Then
                C.LBVIVersion = dbRow.Item("LBVIVersion")
            End If
            ' The stored column text is kept unchanged in ONLVSchemaBase64, and the result of
            ' LoadBase64ToText goes into ONLVSchemaText.
            If (Not IsDBNull(dbRow.Item("ONLVSchema"))) Then
                Dim strXML As String = dbRow.Item("ONLVSchema")
                C.ONLVSchemaBase64 = strXML
                C.ONLVSchemaText = LoadBase64ToText(strXML)
            End If
            If (Not IsDBNull(dbRow.Item("ONLVSchemaNamespaceUri"))) Then
                C.ONLVSchemaNamespaceUri = dbRow.Item("ONLVSchemaNamespaceUri")
            End If
            If (Not IsDBNull(dbRow.Item("GueltigAb"))) Then
                C.GueltigAb = dbRow.Item("GueltigAb")
            End If
            If (Not IsDBNull(dbRow.Item("GueltigBis"))) Then
                C.GueltigBis = dbRow.Item("GueltigBis")
            End If
            If (Not IsDBNull(dbRow.Item("nAktiv"))) Then
                C.nAktiv = dbRow.Item("nAktiv")
            End If
            C.strMeldung = ""
        End If


        ' The detail query runs even when no header row matched, so details can load for an ID
        ' without a header.
        Dim dtd As New Data.DataTable

        SQL = "SELECT IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
        SQL &= " FROM staPruefbuchDaten"
        SQL &= " WHERE IDPruefbuch=?"
        SQL &= " ORDER BY LG, ULG, Pos, Zeile, LGULFPos"
        dbcmd = New OleDbCommand(SQL, cnn)
        dbcmd.Parameters.AddWithValue("@IDPruefbuch", If(strIDPruefbuch, ""))
        Try
            dbAdp = New OleDbDataAdapter(dbcmd)
            dbAdp.Fill(dtd)
        Catch exp As Exception
            ' On a detail failure, header values already copied are kept and returned together
            ' with the message.
            C.strMeldung = exp.Message
            cnn.Close()
            cnn.Dispose()
            Return C
        Finally
            dbAdp.Dispose()
            dbcmd.Dispose()
        End Try

        ' dtDaten is assigned only after a successful fill, so on any earlier failure callers see
        ' Nothing.
        C.dtDaten = dtd

        ' The connection is closed only here, after both commands that share it have finished.
        cnn.Close()
        cnn.Dispose()

        Return C

    End Function

End Module
