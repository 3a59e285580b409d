' Loads startup data from two OleDb sources into module-wide tables and global settings, and
' writes or deletes license rows. MakeStart opens one connection per source and refills the proxy,
' license, license-article, test-book and project tables. It derives the global proxy and license
' values from the first row of each table, then hands the still-open read connection to
' PrintTabelleConfigDatenlesen before closing both. LizenzDatenlesen, ProxyDatenlesen and
' PrintTabelleConfigDatenlesen each refresh one part on their own connection, while
' LizenzDatenschreiben and LizenzLoeschen use a separate write connection and a command builder.
' Every license table is post-processed by MakeAuswertungAppLizenzenZusatz, which relies on
' strSYSMachineID being numeric.
Option Strict Off
Option Explicit On

Imports System.IO

Module modDaten
	
    ''' <summary>
    ''' Read connection built from strConnectionRead and shared by MakeStart, LizenzDatenlesen,
    ''' ProxyDatenlesen and PrintTabelleConfigDatenlesen; each of them assigns a new instance to
    ''' this field, so their runs must not overlap.
    ''' </summary>
    Private myConn As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Second read connection, built from strConnectionUserRead; it is opened only by MakeStart and
    ''' used only for the project query.
    ''' </summary>
    Private myConnUser As System.Data.OleDb.OleDbConnection

    ''' <summary>
    ''' Returns an empty string on success and "Conn" when either connection cannot be opened. A
    ''' failing query is only shown in a message box, leaves its table empty and does not change the
    ''' result.
    ''' </summary>
    Public Function MakeStart() As String
        Dim strError As String
        strError = ""

        Dim aktSQL As String
        Dim aktOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim aktOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim aktDataRow As System.Data.DataRow
        Dim aktDatacolumn As System.Data.DataColumn

        myConn = New System.Data.OleDb.OleDbConnection(strConnectionRead)

        Try
            myConn.Open()
        Catch ex As Exception
            strError = "Conn"
            myConn.Dispose()
            Return strError
        End Try

        myConnUser = New System.Data.OleDb.OleDbConnection(strConnectionUserRead)

        Try
            myConnUser.Open()
        Catch ex As Exception
            strError = "Conn"
            ' The first connection is already open at this point, so both connections are disposed
            ' before returning.
            myConnUser.Dispose()
            myConn.Dispose()
            Return strError
        End Try

        ' The shared tables and the data set must already exist before the first call, because
        ' they are disposed here before being replaced with fresh empty instances.
        dtProxy.Dispose()
        dtAppLizenzen.Dispose()
        dtAppLizenzenArtikel.Dispose()
        dtProjekte.Dispose()
        dtPruefbuch.Dispose()
        dsPrintTabelleConfig.Dispose()

        dtProxy = New System.Data.DataTable
        dtAppLizenzen = New System.Data.DataTable
        dtAppLizenzenArtikel = New System.Data.DataTable
        dtProjekte = New System.Data.DataTable
        dtPruefbuch = New System.Data.DataTable
        dsPrintTabelleConfig = New System.Data.DataSet

        'Proxy---------------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDProxy, ProxyServer, ProxyUser, ProxyPassword, ProxyDomain, ProxyAuthType"
        aktSQL = aktSQL & " FROM vgProxy"


        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)

        Try
            ' myConn is already open, so Fill leaves it open for the following queries instead of
            ' closing it after this one.
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtProxy)

            aktOleDbDataAdapter.Dispose()

            aktOleDbCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try

        ' The proxy globals are reset before reading, so an empty proxy view leaves them as empty
        ' strings and auth type 0.
        strSYSProxyServer = ""
        strSYSProxyUser = ""
        strSYSProxyPassword = ""
        strSYSProxyDomain = ""
        intSYSProxyAuthType = 0
        If dtProxy.Rows.Count > 0 Then
            ' Only the first row counts; a DBNull column keeps the reset value.
            aktDataRow = dtProxy.Rows(0)

            If Not IsDBNull(aktDataRow("ProxyServer")) Then strSYSProxyServer = aktDataRow("ProxyServer")
            If Not IsDBNull(aktDataRow("ProxyUser")) Then strSYSProxyUser = aktDataRow("ProxyUser")
            If Not IsDBNull(aktDataRow("ProxyPassword")) Then strSYSProxyPassword = aktDataRow("ProxyPassword")
            ' The stored password goes through strDecrypt only when it is non-empty, so a missing
            ' password stays an empty string.
            If strSYSProxyPassword <> "" Then
                strSYSProxyPassword = strDecrypt(strSYSProxyPassword)
            End If
            If Not IsDBNull(aktDataRow("ProxyDomain")) Then strSYSProxyDomain = aktDataRow("ProxyDomain")
            If Not IsDBNull(aktDataRow("ProxyAuthType")) Then intSYSProxyAuthType = aktDataRow("ProxyAuthType")
        End If

        'AppLizenzen---------------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung"
        aktSQL = aktSQL & " FROM staAppLizenzen"
        aktSQL = aktSQL & " ORDER BY AppLizenznummer"


        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtAppLizenzen)
            ' Sorting the default view by the same key keeps bound views in license-number order
            ' even after rows change.
            dtAppLizenzen.DefaultView.Sort = "AppLizenznummer"

            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()

            'Zusätzlich die folgenden Columns hinzufügen
            dtAppLizenzen.Columns.Add("Schulversion", System.Type.GetType("System.Boolean"))
            ' These Boolean and DateTime columns do not come from staAppLizenzen; they exist only
            ' in this in-memory table and are filled by name in the next step.
            dtAppLizenzen.Columns.Add("PDFDrucken", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFSpeichern", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFTextKopieren", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("Drucken", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("GueltigAb", System.Type.GetType("System.DateTime"))
            dtAppLizenzen.Columns.Add("GueltigBis", System.Type.GetType("System.DateTime"))
            dtAppLizenzen.Columns.Add("Gueltig", System.Type.GetType("System.Boolean"))

            Call MakeAuswertungAppLizenzenZusatz(dtAppLizenzen)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try
        ' AcceptChanges marks all rows as unchanged, so the computed column values are not
        ' reported as pending edits.
        dtAppLizenzen.AcceptChanges()

        If dtAppLizenzen.Rows.Count > 0 Then
            ' The first row in license-number order supplies the global customer, place and key
            ' strings. MakeStart does not clear these globals first, so a DBNull column leaves the
            ' earlier value in place.
            aktDataRow = dtAppLizenzen.Rows(0)

            If Not IsDBNull(aktDataRow("Name")) Then strSYSAppKunde = aktDataRow("Name")
            If Not IsDBNull(aktDataRow("Ort")) Then strSYSAppOrt = aktDataRow("Ort")
            If Not IsDBNull(aktDataRow("Lizenzkey")) Then strSYSAppLizenzkey = aktDataRow("Lizenzkey")
            If Not IsDBNull(aktDataRow("Registrierung")) Then strSYSAppRegistrierkey = aktDataRow("Registrierung")
            If Not IsDBNull(aktDataRow("Freischaltung")) Then strSYSAppFreischaltkey = aktDataRow("Freischaltung")

            Dim aktAppLizenzDetail As modAppLizenz.AppLizenzDetail

            aktAppLizenzDetail = GetAppLizenzGesamtDetail(strSYSAppKunde, strSYSAppOrt, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
            If aktAppLizenzDetail.strMeldung = "" Then
                If aktAppLizenzDetail.bolGueltig Then
                    ' The license is taken over only when the check reports no message, reports
                    ' validity, gives a type from 1 to 4 and gives a hardware number equal to
                    ' CLng(strSYSMachineID). CLng throws if strSYSMachineID is not numeric.
                    ' Example: type 3 with intHDNrGesamt 12345 and a machine ID of "12345" stores
                    ' type, application and license number.
                    If aktAppLizenzDetail.intLizenzart = 1 Or aktAppLizenzDetail.intLizenzart = 2 Or aktAppLizenzDetail.intLizenzart = 3 Or aktAppLizenzDetail.intLizenzart = 4 Then
                        If aktAppLizenzDetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                            intSYSAppLizenzart = aktAppLizenzDetail.intLizenzart
                            intSYSAppIDINTApplication = aktAppLizenzDetail.intApplicationnummer
                            intSYSAppLizenznummer = aktAppLizenzDetail.intAppLizenznummer
                            ' The flag becomes True only for application numbers 13 or 14. Other
                            ' numbers are still stored, but the flag keeps its prior value because
                            ' MakeStart never resets it.
                            If intSYSAppIDINTApplication = 13 Or intSYSAppIDINTApplication = 14 Then
                                bolSYSAppLizenzGueltig = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        'AppLizenzenArtikel--------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDAppLizenzenArtikel, IDAppLizenzen, AppLizenznummer, IDArtikel, Ausgabedatum, nAktiv"
        aktSQL = aktSQL & " FROM staAppLizenzenArtikel"

        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtAppLizenzenArtikel)
            ' The default view shows the newest Ausgabedatum first; the query itself has no ORDER
            ' BY.
            dtAppLizenzenArtikel.DefaultView.Sort = "Ausgabedatum DESC"
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try

        'Prüfbuch------------------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDPruefbuch, Bezeichnung, ONLVSchemaNamespaceUri, GueltigAb, GueltigBis"
        aktSQL = aktSQL & " FROM staPruefbuch"
        ' Only rows whose nAktiv is NULL or 0 are loaded.
        aktSQL = aktSQL & " WHERE (nAktiv IS NULL OR nAktiv = 0)"
        aktSQL = aktSQL & " ORDER BY Bezeichnung, GueltigAb DESC"

        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtPruefbuch)
            ' For equal Bezeichnung the latest GueltigAb comes first, matching the ORDER BY of the
            ' query.
            dtPruefbuch.DefaultView.Sort = "Bezeichnung, GueltigAb DESC"
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try

        'Projekte------------------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDProjekt, IDPruefbuch, Projektkennung, Erstelldatum"
        aktSQL = aktSQL & " FROM staProjekte"
        aktSQL = aktSQL & " ORDER BY Projektkennung, Erstelldatum DESC"

        ' Projects come from the second source through myConnUser, not through myConn.
        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConnUser)

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtProjekte)
            dtProjekte.DefaultView.Sort = "Projektkennung, Erstelldatum DESC"
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try

        ' This call must come before myConn is closed below: with True the routine reuses the open
        ' myConn and leaves closing it to this method.
        Call PrintTabelleConfigDatenlesen(True)

        myConn.Close()
        myConn.Dispose()
        myConnUser.Close()
        myConnUser.Dispose()

        Return strError
    End Function

    ''' <summary>
    ''' Fills the computed columns of every row from the result of GetAppLizenzGesamtDetail. Each
    ''' row starts with Schulversion True and every other flag False. A row becomes Gueltig only if
    ''' the check has no message and reports validity; for types 1 and 2 its hardware number must
    ''' also match strSYSMachineID. Types 1 and 3 clear Schulversion whenever the check is valid,
    ''' regardless of the machine match.
    ''' </summary>
    Private Sub MakeAuswertungAppLizenzenZusatz(ByRef dtAkt As DataTable)
        Dim aktDataRow As DataRow

        For Each aktDataRow In dtAkt.Rows
            aktDataRow("Schulversion") = True
            aktDataRow("PDFDrucken") = False
            aktDataRow("PDFSpeichern") = False
            aktDataRow("PDFTextKopieren") = False
            aktDataRow("Drucken") = False
            aktDataRow("Gueltig") = False

            Dim bolGueltig As Boolean

            'Gültigkeit prüfen
            bolGueltig = False
            Dim aktAppLizenzDetail As modAppLizenz.AppLizenzDetail
            aktAppLizenzDetail = GetAppLizenzGesamtDetail(aktDataRow("Name"), aktDataRow("Ort"), aktDataRow("Lizenzkey"), aktDataRow("Registrierung"), aktDataRow("Freischaltung"))
            If aktAppLizenzDetail.strMeldung = "" Then
                If aktAppLizenzDetail.bolGueltig Then
                    ' Example: type 1 with a mismatched hardware number stays Gueltig False, yet
                    ' still gets Schulversion False below. Type 4 is Gueltig True with
                    ' Schulversion True on any machine.
                    If aktAppLizenzDetail.intLizenzart = 1 Or aktAppLizenzDetail.intLizenzart = 2 Then
                        If aktAppLizenzDetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                            ' The four output flags are set to False here, the same as their
                            ' initial values, so only Gueltig actually changes.
                            aktDataRow("PDFDrucken") = False
                            aktDataRow("PDFSpeichern") = False
                            aktDataRow("PDFTextKopieren") = False
                            aktDataRow("Drucken") = False
                            aktDataRow("Gueltig") = True
                        End If
                    Else
                        If aktAppLizenzDetail.intLizenzart = 3 Or aktAppLizenzDetail.intLizenzart = 4 Then
                            aktDataRow("PDFDrucken") = False
                            aktDataRow("PDFSpeichern") = False
                            aktDataRow("PDFTextKopieren") = False
                            aktDataRow("Drucken") = False
                            aktDataRow("Gueltig") = True
                        End If
                    End If
                    If aktAppLizenzDetail.intLizenzart = 1 Or aktAppLizenzDetail.intLizenzart = 3 Then
                        aktDataRow("Schulversion") = False
                    End If
                End If
            End If
        Next

        ' Resets the row states after the computed values have been written.
        dtAkt.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Reloads only the license table and the global license values on a fresh read connection,
    ''' clearing every license global and refreshing strSYSMachineID first. If the connection cannot
    ''' be opened, it returns at once and the globals keep their earlier values.
    ''' </summary>
    Public Function LizenzDatenlesen() As Short
        Dim aktSQL As String
        Dim aktOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim aktOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim aktDataRow As System.Data.DataRow

        myConn = New System.Data.OleDb.OleDbConnection(strConnectionRead)

        Try
            myConn.Open()
        Catch ex As Exception
            myConn.Dispose()
            Exit Function
        End Try

        ' Because everything is cleared here, a table without rows or a failed check leaves the
        ' license invalid, with empty keys and zero numbers.
        bolSYSAppLizenzGueltig = False
        strSYSAppKunde = ""
        strSYSAppOrt = ""
        strSYSAppLizenzkey = ""
        strSYSAppRegistrierkey = ""
        strSYSAppFreischaltkey = ""
        intSYSAppLizenznummer = 0
        intSYSAppLizenzart = 0
        intSYSAppIDINTApplication = 0
        strSYSAppIDAppLizenzen = ""

        ' The machine ID must be current before MakeAuswertungAppLizenzenZusatz and the check
        ' below compare hardware numbers against it.
        strSYSMachineID = GetMachineID()

        ' dtAppLizenzen must already exist, since it is disposed before it is replaced.
        dtAppLizenzen.Dispose()
        dtAppLizenzen = New System.Data.DataTable

        'AppLizenzen---------------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung"
        aktSQL = aktSQL & " FROM staAppLizenzen"
        aktSQL = aktSQL & " ORDER BY AppLizenznummer"

        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtAppLizenzen)
            dtAppLizenzen.DefaultView.Sort = "AppLizenznummer"
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()

            'Zusätzlich die folgenden Columns hinzufügen
            dtAppLizenzen.Columns.Add("Schulversion", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFDrucken", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFSpeichern", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("PDFTextKopieren", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("Drucken", System.Type.GetType("System.Boolean"))
            dtAppLizenzen.Columns.Add("GueltigAb", System.Type.GetType("System.DateTime"))
            dtAppLizenzen.Columns.Add("Gueltig", System.Type.GetType("System.Boolean"))

            Call MakeAuswertungAppLizenzenZusatz(dtAppLizenzen)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try
        dtAppLizenzen.AcceptChanges()

        ' Same take-over rule as in MakeStart: first row, no message, valid, type 1 to 4 and a
        ' matching hardware number; the flag is set only for application numbers 13 or 14.
        If dtAppLizenzen.Rows.Count > 0 Then
            aktDataRow = dtAppLizenzen.Rows(0)

            If Not IsDBNull(aktDataRow("Name")) Then strSYSAppKunde = aktDataRow("Name")
            If Not IsDBNull(aktDataRow("Ort")) Then strSYSAppOrt = aktDataRow("Ort")
            If Not IsDBNull(aktDataRow("Lizenzkey")) Then strSYSAppLizenzkey = aktDataRow("Lizenzkey")
            If Not IsDBNull(aktDataRow("Registrierung")) Then strSYSAppRegistrierkey = aktDataRow("Registrierung")
            If Not IsDBNull(aktDataRow("Freischaltung")) Then strSYSAppFreischaltkey = aktDataRow("Freischaltung")

            Dim aktAppLizenzDetail As modAppLizenz.AppLizenzDetail

            aktAppLizenzDetail = GetAppLizenzGesamtDetail(strSYSAppKunde, strSYSAppOrt, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
            If aktAppLizenzDetail.strMeldung = "" Then
                If aktAppLizenzDetail.bolGueltig Then
                    If aktAppLizenzDetail.intLizenzart = 1 Or aktAppLizenzDetail.intLizenzart = 2 Or aktAppLizenzDetail.intLizenzart = 3 Or aktAppLizenzDetail.intLizenzart = 4 Then
                        If aktAppLizenzDetail.intHDNrGesamt = CLng(strSYSMachineID) Then
                            intSYSAppLizenzart = aktAppLizenzDetail.intLizenzart
                            intSYSAppIDINTApplication = aktAppLizenzDetail.intApplicationnummer
                            intSYSAppLizenznummer = aktAppLizenzDetail.intAppLizenznummer
                            If intSYSAppIDINTApplication = 13 Or intSYSAppIDINTApplication = 14 Then
                                bolSYSAppLizenzGueltig = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        myConn.Close()
        myConn.Dispose()
    End Function

    ''' <summary>
    ''' Reloads only the proxy settings. If the connection fails, the proxy globals keep their
    ''' values, because they are reset only after the open succeeds.
    ''' </summary>
    Public Sub ProxyDatenlesen()
        Dim aktSQL As String
        Dim aktOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim aktOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim aktDataRow As System.Data.DataRow

        myConn = New System.Data.OleDb.OleDbConnection(strConnectionRead)

        Try
            myConn.Open()
        Catch ex As Exception
            myConn.Dispose()
            Exit Sub
        End Try

        strSYSProxyServer = ""
        strSYSProxyUser = ""
        strSYSProxyPassword = ""
        strSYSProxyDomain = ""
        intSYSProxyAuthType = 0

        dtProxy.Dispose()

        dtProxy = New System.Data.DataTable


        'Proxy---------------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDProxy, ProxyServer, ProxyUser, ProxyPassword, ProxyDomain, ProxyAuthType"
        aktSQL = aktSQL & " FROM vgProxy"


        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtProxy)

            aktOleDbDataAdapter.Dispose()

            aktOleDbCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try

        If dtProxy.Rows.Count > 0 Then
            aktDataRow = dtProxy.Rows(0)

            If Not IsDBNull(aktDataRow("ProxyServer")) Then strSYSProxyServer = aktDataRow("ProxyServer")
            If Not IsDBNull(aktDataRow("ProxyUser")) Then strSYSProxyUser = aktDataRow("ProxyUser")
            If Not IsDBNull(aktDataRow("ProxyPassword")) Then strSYSProxyPassword = aktDataRow("ProxyPassword")
            If strSYSProxyPassword <> "" Then
                strSYSProxyPassword = strDecrypt(strSYSProxyPassword)
            End If
            If Not IsDBNull(aktDataRow("ProxyDomain")) Then strSYSProxyDomain = aktDataRow("ProxyDomain")
            If Not IsDBNull(aktDataRow("ProxyAuthType")) Then intSYSProxyAuthType = aktDataRow("ProxyAuthType")
        End If

        myConn.Close()
        myConn.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the print-table layout stored for this workstation into dsPrintTabelleConfig, or
    ''' builds an empty default table when none is stored.
    ''' </summary>
    Public Sub PrintTabelleConfigDatenlesen(Optional ByVal bolStart As Boolean = False) 'bolstart=True für ersten Start (nach app-dm-install). Dort ist die Connection bereits hergestellt!!!
        Dim aktSQL As String
        Dim aktOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim aktOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim aktDataRow As System.Data.DataRow
        Dim dtAkt As New System.Data.DataTable
        Dim strAkt As String

        ' Only when bolStart is False does this routine open, and at the end close, its own
        ' connection.
        If Not bolStart Then
            myConn = New System.Data.OleDb.OleDbConnection(strConnectionRead)

            Try
                myConn.Open()
            Catch ex As Exception
                myConn.Dispose()
                Exit Sub
            End Try
        End If

        ' dsPrintTabelleConfig must exist beforehand; it is replaced so that tables from an
        ' earlier read do not remain.
        dsPrintTabelleConfig.Dispose()
        dsPrintTabelleConfig = New System.Data.DataSet
        'PrintTabelleConfig------------------------------------------------------------------------------------------------
        'sql-Statement aufbauen
        aktSQL = "SELECT IDLizenzenNews, Bezeichnung, Inhalt, Von, Aenderung, AenderungVon"
        aktSQL = aktSQL & " FROM staLizenzenNews"
        ' The row is selected by a fixed Bezeichnung and by the workstation name stored in
        ' AenderungVon.
        aktSQL = aktSQL & " WHERE Bezeichnung ='PrintTabelleConfig' AND AenderungVon=?"

        aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, myConn)
        ' OleDb binds the ? placeholder by position, so the parameter name does not matter.
        ' Appending an empty string turns a Nothing workstation name into an empty string.
        aktOleDbCommand.Parameters.AddWithValue("@AenderungVon", strSYSArbeitsplatz & "")

        Try
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtAkt)
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        Finally
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
        End Try

        strAkt = ""
        If dtAkt.Rows.Count > 0 Then
            aktDataRow = dtAkt.Rows(0)
            ' Only the first matching row is used. A DBNull Inhalt becomes an empty string through
            ' ToString and so leads to the default table.
            strAkt = aktDataRow("Inhalt").ToString
        End If

        If strAkt <> "" Then
            ' Inhalt holds XML with an inline schema; ReadSchema creates the tables and columns
            ' from that schema before loading rows. With no resolver set, external references in
            ' the XML are not fetched.
            Dim aktXmlReader As New Xml.XmlTextReader(New IO.StringReader(strAkt))
            aktXmlReader.XmlResolver = Nothing
            dsPrintTabelleConfig.ReadXml(aktXmlReader, Data.XmlReadMode.ReadSchema)
        Else
            ' Fallback layout: a single empty table tabPrintConfig with position, key, label and
            ' visibility columns.
            dsPrintTabelleConfig.Tables.Add("tabPrintConfig")
            dsPrintTabelleConfig.Tables("tabPrintConfig").Columns.Add("intPosition", System.Type.GetType("System.Int16"))
            dsPrintTabelleConfig.Tables("tabPrintConfig").Columns.Add("strKey", System.Type.GetType("System.String"))
            dsPrintTabelleConfig.Tables("tabPrintConfig").Columns.Add("strBezeichnung", System.Type.GetType("System.String"))
            dsPrintTabelleConfig.Tables("tabPrintConfig").Columns.Add("bolAnzeigen", System.Type.GetType("System.Boolean"))
        End If

        If Not bolStart Then
            myConn.Close()
            myConn.Dispose()
        End If

        ' dtAkt only carried the raw row and is disposed once the XML has been read.
        dtAkt.Dispose()
    End Sub

    ''' <summary>
    ''' Writes one license through strConnectionWrite, as an insert or an update keyed by the
    ''' license key, and returns True. Any database error shows a message and returns the default
    ''' False. The table is read and written in two separate open/close phases of the same
    ''' connection.
    ''' </summary>
    Public Function LizenzDatenschreiben(ByVal strKunde As String, ByVal strOrt As String, ByVal aktAppLizenzGesamtDetail As modAppLizenz.AppLizenzDetail) As Boolean
        Dim aktOleDb As Boolean

        Dim dtAkt As New System.Data.DataTable
        Dim aktSQL As String
        Dim aktOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim aktOleDbCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim aktOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim aktConn As New System.Data.OleDb.OleDbConnection(strConnectionWrite)
        Dim aktDataRow As System.Data.DataRow
        Dim arrayDataRow() As System.Data.DataRow


        'Speichern der Lizenzdaten-----------------------------------------------------------------------------------------
        Try
            aktConn.Open()

            dtAkt.Dispose()
            dtAkt = New System.Data.DataTable

            'sql-Statement aufbauen
            aktSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication, Aenderung"
            aktSQL = aktSQL & " FROM staAppLizenzen"

            aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, aktConn)
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtAkt)
            aktOleDbDataAdapter.Dispose()

            aktOleDbCommand.Dispose()
            aktConn.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
            aktConn.Close()
            aktConn.Dispose()
            Exit Function
        Finally
        End Try

        ' Looks up an existing row by license key; if there are duplicates, only the first match
        ' is updated.
        arrayDataRow = dtAkt.Select("Lizenzkey='" & aktAppLizenzGesamtDetail.AppLizenzkey & "'", "")

        If arrayDataRow.Length > 0 Then
            aktDataRow = arrayDataRow(0)
        Else
            ' A new license gets a fresh GUID string as IDAppLizenzen and the current time as
            ' FreischaltungAm; an existing row keeps its original FreischaltungAm.
            aktDataRow = dtAkt.NewRow
            aktDataRow("IDAppLizenzen") = System.Guid.NewGuid.ToString
            aktDataRow("FreischaltungAm") = Now
            dtAkt.Rows.Add(aktDataRow)
        End If

        ' These fields are overwritten on both paths, from the caller's customer and place and
        ' from the check result.
        aktDataRow("AppLizenznummer") = aktAppLizenzGesamtDetail.intAppLizenznummer
        aktDataRow("Name") = strKunde
        aktDataRow("Ort") = strOrt
        aktDataRow("Lizenzkey") = aktAppLizenzGesamtDetail.AppLizenzkey
        aktDataRow("Registrierung") = aktAppLizenzGesamtDetail.AppRegistrierkey
        aktDataRow("Freischaltung") = aktAppLizenzGesamtDetail.AppFreischaltkey
        aktDataRow("IDLizenzart") = aktAppLizenzGesamtDetail.intLizenzart
        aktDataRow("IDINTApplication") = aktAppLizenzGesamtDetail.intApplicationnummer


        Try
            aktConn.Open()
            'sql-Statement aufbauen
            aktSQL = "SELECT IDAppLizenzen, AppLizenznummer, Name, Ort, Lizenzkey, Registrierung, Freischaltung, FreischaltungAm, IDLizenzart, IDINTApplication"
            aktSQL = aktSQL & " FROM staAppLizenzen"

            ' The command builder derives its insert and update statements from this SELECT.
            ' Aenderung is missing from it, so that column is not written back even though dtAkt
            ' holds it.
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktSQL, aktConn)
            aktOleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(aktOleDbDataAdapter)
            aktOleDbDataAdapter.InsertCommand = aktOleDbCommandBuilder.GetInsertCommand
            aktOleDbDataAdapter.UpdateCommand = aktOleDbCommandBuilder.GetUpdateCommand
            ' Update sends an INSERT for the added row or an UPDATE for the changed one. The
            ' builder can only generate the UPDATE when the SELECT returns a primary key or unique
            ' column.
            aktOleDbDataAdapter.Update(dtAkt)
            dtAkt.AcceptChanges()
            aktConn.Close()
        Catch ex As Exception
            aktOleDbCommandBuilder.Dispose()
            aktOleDbDataAdapter.Dispose()
            aktConn.Close()
            aktConn.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            Exit Function
        Finally
        End Try
        aktConn.Dispose()

        aktOleDb = True

        Return aktOleDb
    End Function

    ''' <summary>
    ''' Deletes every row of staAppLizenzen through the write connection. It loads all IDs, marks
    ''' each row as deleted and pushes the deletions through a command builder. Returns True on
    ''' success, including when the table is already empty; a database error shows a message and
    ''' returns False.
    ''' </summary>
    Public Function LizenzLoeschen() As Boolean
        Dim aktOleDb As Boolean
        Dim dtAkt As New System.Data.DataTable
        Dim aktSQL As String
        Dim aktOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim aktOleDbCommandBuilder As System.Data.OleDb.OleDbCommandBuilder
        Dim aktOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim aktConn As New System.Data.OleDb.OleDbConnection(strConnectionWrite)
        Dim aktDataRow As System.Data.DataRow

        'Daten löschen Anfang --------------------------------------------------------------------------------------------------------
        Try
            aktConn.Open()

            dtAkt.Dispose()
            dtAkt = New System.Data.DataTable

            'sql-Statement aufbauen
            aktSQL = "SELECT IDAppLizenzen, AppLizenznummer"
            aktSQL = aktSQL & " FROM staAppLizenzen"

            aktOleDbCommand = New System.Data.OleDb.OleDbCommand(aktSQL, aktConn)
            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktOleDbCommand)
            aktOleDbDataAdapter.Fill(dtAkt)
            aktOleDbDataAdapter.Dispose()

            aktOleDbCommand.Dispose()
            aktConn.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            aktOleDbDataAdapter.Dispose()
            aktOleDbCommand.Dispose()
            aktConn.Close()
            aktConn.Dispose()
            Exit Function
        Finally
        End Try

        'Daten löschen (alle Zeilen)
        For Each aktDataRow In dtAkt.Rows
            ' Delete on a freshly loaded row only marks it as Deleted; nothing is removed from the
            ' database until Update runs below.
            aktDataRow.Delete()
        Next

        'Daten löschen (update) Anfang ----------------------------------------------------------------------------------------------
        Try
            aktConn.Open()
            'sql-Statement aufbauen
            aktSQL = "SELECT IDAppLizenzen, AppLizenznummer"
            aktSQL = aktSQL & " FROM staAppLizenzen"

            aktOleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(aktSQL, aktConn)
            aktOleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(aktOleDbDataAdapter)
            aktOleDbDataAdapter.InsertCommand = aktOleDbCommandBuilder.GetInsertCommand
            aktOleDbDataAdapter.UpdateCommand = aktOleDbCommandBuilder.GetUpdateCommand
            ' No delete command is assigned explicitly; the command builder generates the DELETE
            ' itself when Update reaches a row marked as Deleted.
            aktOleDbDataAdapter.Update(dtAkt)
            dtAkt.AcceptChanges()
            aktConn.Close()
        Catch ex As Exception
            aktOleDbCommandBuilder.Dispose()
            aktOleDbDataAdapter.Dispose()
            aktConn.Close()
            aktConn.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
            Exit Function
        Finally
        End Try
        'Daten löschen Ende ----------------------------------------------------------------------------------------------------------

        aktConn.Dispose()

        aktOleDb = True

        Return aktOleDb

    End Function

End Module
