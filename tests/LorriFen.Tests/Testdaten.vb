Imports Mono.Data.Sqlite

''' <summary>
''' Legt Testdaten direkt in den Datenbankdateien des Testordners an, so wie sie das Online-Update
''' (Prüfbücher) ablegen würde: Kopf und Zeilen, mit Parametern.
''' </summary>
Public Module Testdaten

    ''' <summary>Führt eine SQL-Anweisung mit ?-Parametern auf der Datei aus.</summary>
    Public Sub SqlAusfuehren(ByVal strDatei As String, ByVal strSql As String, ParamArray arrWerte() As Object)
        Using aktConn As New SqliteConnection("Data Source=" & strDatei), aktCmd As New SqliteCommand(strSql, aktConn)
            aktConn.Open()
            For Each aktWert As Object In arrWerte
                aktCmd.Parameters.Add(New SqliteParameter With {.Value = If(aktWert, DBNull.Value)})
            Next
            aktCmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Speichert ein Standard-Prüfbuch (Hauptdatei) mit Zeilen; jede Zeile: LG, ULG, Pos, FPos, Prüfgut,
    ''' Kurzbeschreibung. Gibt die ID zurück.
    ''' </summary>
    Public Function PruefbuchSpeichern(ByVal strBezeichnung As String, ByVal strNamespace As String, ByVal strSchemaXsd As String, ByVal datGueltigAb As Date, ParamArray arrZeilen()() As String) As String
        Dim strID As String = Guid.NewGuid().ToString()
        Dim strDatei As String = Path.Combine(strSYSDBPfad, "RENBEDORPruef7.fgd")
        SqlAusfuehren(strDatei, "INSERT INTO staPruefbuch (IDPruefbuch, Bezeichnung, LBVIVersion, ONLVSchema, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis, nAktiv, Aenderung) VALUES (?,?,?,?,?,?,?,?,?)",
                      strID, strBezeichnung, "7", LoadTextToBase64(strSchemaXsd), strNamespace, datGueltigAb, datGueltigAb.AddYears(5), False, Now)
        Dim intZeile As Integer = 0
        For Each arrZeile() As String In arrZeilen
            intZeile += 1
            SqlAusfuehren(strDatei, "INSERT INTO staPruefbuchDaten (IDPruefbuchDaten, IDPruefbuch, LG, ULG, Pos, FPos, LGULFPos, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung) VALUES (?,?,?,?,?,?,?,?,?,?,?,?)",
                          Guid.NewGuid().ToString(), strID, arrZeile(0), arrZeile(1), arrZeile(2), arrZeile(3), arrZeile(0) & arrZeile(1) & arrZeile(2) & arrZeile(3), intZeile, arrZeile(4), "Sichtprüfung", arrZeile(5), "Beschreibung " & arrZeile(5))
        Next
        Return strID
    End Function

    ''' <summary>Pfad einer Testdatei aus tests/LorriFen.Tests/Daten.</summary>
    Public Function Daten(ByVal strName As String) As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Testdaten).Assembly.Location), "../../../Daten", strName))
    End Function

End Module
