''' <summary>
''' Reads a stored project and its position rows from the database, and builds display text from
''' ONLV XML documents. GetProjekt opens one read connection, queries staProjekte for the header row
''' and staProjekteDaten for the ordered rows, and returns everything in a ProjektDetail value.
''' Database errors are reported through strMeldung rather than thrown. The three text builders each
''' find the root element that follows the XML declaration, take its prefix and namespace, look up
''' the first metadaten or kenndaten element, and join values from its children into CRLF-separated
''' lines. Stored ONLV data and schema are Base64 text and are decoded through LoadBase64ToText,
''' while GetProjektLGULGPOS passes a parsed document on to ONLV4Import and ONLV4MakeListe.
''' </summary>
Module modProjektDaten

    ''' <summary>
    ''' Value type returned by GetProjekt. ONLV data and schema are held twice, as the stored Base64
    ''' text and as decoded UTF-8 text. strMeldung carries an exception message and stays empty on
    ''' success.
    ''' </summary>
    Structure ProjektDetail
        Dim IDProjekt As String
        Dim IDPruefbuch As String
        Dim Projektkennung As String
        Dim Projektdaten As String
        Dim Beschreibung As String
        '
        Dim ONLVDatenBase64 As String
        Dim ONLVDatenText As String
        Dim ONLVNamespaceUri As String
        Dim ONLVSchemaBase64 As String
        Dim ONLVSchemaText As String
        '
        Dim Erstelldatum As Date
        Dim Aenderung As Date
        Dim AenderungVon As String
        '
        Dim dtDatenExport As DataTable
        Dim dtDatenPruefbuch As DataTable
        ''' <summary>
        ''' Receives the staProjekteDaten rows of the project, in the order set by GetProjekt's
        ''' second query.
        ''' </summary>
        Dim dtDatenProjekt As DataTable
        Dim strMeldung As String
    End Structure

    ''' <summary>
    ''' Returns the project whose IDProjekt equals strIDProjekt and never throws for database
    ''' errors. A failed open or query returns the partly filled structure, with the exception
    ''' message in strMeldung and the connection closed. Callers should check strMeldung first and
    ''' then IDProjekt, which stays empty when no single header row matched.
    ''' </summary>
    Function GetProjekt(ByVal strIDProjekt As String) As ProjektDetail

        Dim structProjektDetail As ProjektDetail

        '###############################################################################
        '# Projektdaten zurücksetzen
        '###############################################################################
        structProjektDetail.IDProjekt = ""
        structProjektDetail.IDPruefbuch = ""
        structProjektDetail.Projektkennung = ""
        structProjektDetail.Projektdaten = ""
        structProjektDetail.Beschreibung = ""
        structProjektDetail.ONLVDatenBase64 = ""
        structProjektDetail.ONLVDatenText = ""
        structProjektDetail.ONLVNamespaceUri = ""
        structProjektDetail.ONLVSchemaBase64 = ""
        structProjektDetail.ONLVSchemaText = ""
        ' Assigning Nothing to a Date field gives its default, 1/1/0001 00:00. Callers see this
        ' value when the column is null or no row was found.
        structProjektDetail.Erstelldatum = Nothing
        structProjektDetail.Aenderung = Nothing
        structProjektDetail.AenderungVon = ""
        structProjektDetail.dtDatenExport = Nothing
        structProjektDetail.dtDatenPruefbuch = Nothing
        structProjektDetail.dtDatenProjekt = Nothing
        structProjektDetail.strMeldung = ""
        '###############################################################################
        Dim dataAdapter As OleDb.OleDbDataAdapter = Nothing
        Dim objCmd As OleDb.OleDbCommand
        Dim conn As OleDb.OleDbConnection
        Try
            ' If opening fails, the structure goes back with only strMeldung set and no connection
            ' open.
            conn = New System.Data.OleDb.OleDbConnection(strConnectionUserRead)
            conn.Open()
        Catch ex As Exception
            structProjektDetail.strMeldung = ex.Message
            Return structProjektDetail
        End Try
        Dim strSQL As Object = ""
        '#####################################################################################################################################
        '# staProjekte
        '#####################################################################################################################################
        Dim dtErgebnis As New DataTable
        strSQL = "SELECT IDProjekt, IDPruefbuch, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staProjekte"
        strSQL = strSQL & " WHERE IDProjekt=?"
        objCmd = New OleDb.OleDbCommand(strSQL, conn)
        ' OleDb binds ? placeholders by position, so the parameter name is only a label. A Nothing
        ' ID is replaced by an empty string, so the query runs with an empty key and matches no
        ' row unless a stored IDProjekt is empty.
        objCmd.Parameters.AddWithValue("@IDProjekt", If(strIDProjekt, ""))
        Try
            dataAdapter = New System.Data.OleDb.OleDbDataAdapter(objCmd)
            dataAdapter.Fill(dtErgebnis)
        Catch ex As Exception
            structProjektDetail.strMeldung = ex.Message
            conn.Close()
            conn.Dispose()
            Return structProjektDetail
        Finally
            ' Finally runs even when the Catch returns, so the adapter and command are disposed on
            ' both paths. The connection is closed only in the Catch, because the second query
            ' below still needs it.
            dataAdapter.Dispose()
            objCmd.Dispose()
        End Try
        '#################################################################################
        If dtErgebnis.Rows.Count = 1 Then
            With dtErgebnis.Rows(0)
                ' IDProjekt needs no DBNull check, because the row was matched by IDProjekt=? and
                ' that comparison never matches a null column.
                structProjektDetail.IDProjekt = CStr(.Item("IDProjekt"))
                If Not IsDBNull(.Item("IDPruefbuch")) Then structProjektDetail.IDPruefbuch = CStr(.Item("IDPruefbuch"))
                If Not IsDBNull(.Item("Projektkennung")) Then structProjektDetail.Projektkennung = CStr(.Item("Projektkennung"))
                If Not IsDBNull(.Item("Projektdaten")) Then structProjektDetail.Projektdaten = CStr(.Item("Projektdaten"))
                If Not IsDBNull(.Item("Beschreibung")) Then structProjektDetail.Beschreibung = CStr(.Item("Beschreibung"))
                ' The stored Base64 is kept unchanged and also decoded as UTF-8. LoadBase64ToText
                ' yields an empty string for invalid Base64, so ONLVDatenText can be empty while
                ' ONLVDatenBase64 is not.
                If Not IsDBNull(.Item("ONLVDaten")) Then
                    Dim strONLVDaten As String = CStr(.Item("ONLVDaten"))
                    structProjektDetail.ONLVDatenBase64 = strONLVDaten
                    structProjektDetail.ONLVDatenText = LoadBase64ToText(strONLVDaten)
                End If
                If Not IsDBNull(.Item("ONLVNamespaceUri")) Then structProjektDetail.ONLVNamespaceUri = CStr(.Item("ONLVNamespaceUri"))
                If Not IsDBNull(.Item("ONLVSchema")) Then
                    Dim strONLVSchema As String = CStr(.Item("ONLVSchema"))
                    structProjektDetail.ONLVSchemaBase64 = strONLVSchema
                    structProjektDetail.ONLVSchemaText = LoadBase64ToText(strONLVSchema)
                End If
                If Not IsDBNull(.Item("Erstelldatum")) Then structProjektDetail.Erstelldatum = CDate(.Item("Erstelldatum"))
                If Not IsDBNull(.Item("Aenderung")) Then structProjektDetail.Aenderung = CDate(.Item("Aenderung"))
                If Not IsDBNull(.Item("AenderungVon")) Then structProjektDetail.AenderungVon = CStr(.Item("AenderungVon"))
                ' The message is already empty at this point, since every earlier error path
                ' returned before reaching here.
                structProjektDetail.strMeldung = ""
            End With
        End If
        '########################################################################################################################################
        Dim dtErgebnis2 As New DataTable
        strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
        strSQL = strSQL & " FROM staProjekteDaten"
        strSQL = strSQL & " WHERE IDProjekt=?"
        ' Rows are grouped by LG, then ULG, then Pos. Zeile and LGULFPos only decide the order
        ' among rows with the same LG, ULG and Pos.
        strSQL = strSQL & " ORDER BY LG, ULG, Pos, Zeile, LGULFPos"
        objCmd = New OleDb.OleDbCommand(strSQL, conn)
        ' The command is rebuilt and its parameter added again, because the first command was
        ' disposed in its Finally block.
        objCmd.Parameters.AddWithValue("@IDProjekt", If(strIDProjekt, ""))
        Try
            dataAdapter = New System.Data.OleDb.OleDbDataAdapter(objCmd)
            dataAdapter.Fill(dtErgebnis2)
        Catch ex As Exception
            structProjektDetail.strMeldung = ex.Message
            conn.Close()
            conn.Dispose()
            Return structProjektDetail
        Finally
            dataAdapter.Dispose()
            objCmd.Dispose()
        End Try
        structProjektDetail.dtDatenProjekt = dtErgebnis2
        '#################################################################################
        conn.Close()
        conn.Dispose()
        '#################################################################################

        GetProjekt = structProjektDetail

    End Function

    ''' <summary>
    ''' Loads a parsed ONLV document into a fresh DataSet through ONLV4Import, then turns that
    ''' DataSet into dtErgebnis through ONLV4MakeListe. One new GUID string is created per call and
    ''' passed to both steps, so they work with the same value. bolEntfernteDatensaetze is handed on
    ''' to ONLV4Import.
    ''' </summary>
    Function GetProjektLGULGPOS(ByRef myDocument As System.Xml.XmlDocument, ByRef dtErgebnis As DataTable, ByRef bolEntfernteDatensaetze As Boolean) As Boolean
        '########################################################################################################
        Dim strGUID = System.Guid.NewGuid.ToString
        Dim myDataSetONLV As New DataSet
        ONLV4Import(myDataSetONLV, myDocument, strGUID, bolEntfernteDatensaetze)
        ONLV4MakeListe(myDataSetONLV, dtErgebnis, strGUID)
        '########################################################################################################
    End Function

    ''' <summary>
    ''' Builds a summary of the first metadaten element as up to four CRLF-separated lines, in the
    ''' fixed order Programmsystem, Programmversion, Erstellt am, Dateiname, skipping empty values.
    ''' The output is reset to an empty string first. It stays empty when the document does not
    ''' start with an XML declaration or has no metadaten element.
    ''' </summary>
    Function GetProjektDokumentdaten(ByRef myDocument As System.Xml.XmlDocument, ByRef strProjektDokumentdaten As String) As Boolean

        Dim node As System.Xml.XmlNode
        Dim strNamespaceURI As String = ""
        Dim strTagPrefix As String = ""
        '###########################################################################################################
        strProjektDokumentdaten = ""
        '###########################################################################################################
        node = myDocument.FirstChild
        ' An XML declaration node is named "xml", so the root is looked for only when the document
        ' starts with a declaration followed by another node. The node right after the declaration
        ' is treated as the root element.
        If node.Name.ToLower = "xml" And Not IsNothing(node.NextSibling) Then
            node = node.NextSibling
            If Not IsNothing(node) Then
                Dim strTagName As String = node.Name
                If strTagName <> "" Then
                    ' The root's prefix is reused when matching child names. A root named
                    ' "ns:onlv" splits into "ns" and "onlv" and gives the prefix "ns:", while an
                    ' unprefixed root leaves the prefix empty.
                    Dim tagPrefix() As String = strTagName.Split(":"c)
                    If tagPrefix.Length > 1 Then
                        If tagPrefix(0).ToString <> "" Then
                            strTagPrefix = tagPrefix(0) & ":"
                        End If
                    End If
                End If
                strNamespaceURI = node.NamespaceURI
            End If
            Dim nlMetaDaten As System.Xml.XmlNodeList
            If strNamespaceURI <> "" Then
                ' With a namespace URI, GetElementsByTagName matches by local name within that
                ' namespace, so "metadaten" is found under whatever prefix the document binds to
                ' the root's namespace. Without a namespace, the literal name is matched.
                nlMetaDaten = myDocument.GetElementsByTagName("metadaten", strNamespaceURI)
            Else
                nlMetaDaten = myDocument.GetElementsByTagName("metadaten")
            End If
            If nlMetaDaten.Count > 0 Then
                Dim strErstelltAm As String = "" 'erstelltam
                Dim strDateiname As String = "" 'dateiname
                Dim strProgrammSystem As String = "" 'programmsystem
                Dim strProgrammVersion As String = "" 'programmversion
                ' Only the direct children of the first metadaten element are read. Their names
                ' are lowercased and compared with the prefix plus the lowercase field name, so
                ' "ns:ErstelltAm" matches "ns:erstelltam", and a repeated child overwrites the
                ' earlier value.
                For Each nodeMetaDaten As System.Xml.XmlNode In nlMetaDaten.Item(0).ChildNodes
                    Select Case nodeMetaDaten.Name.ToLower
                        Case Is = strTagPrefix & "erstelltam"
                            ' InnerXml keeps entity references such as "&amp;" escaped, so
                            ' HtmlDecode turns them back into plain characters before display.
                            strErstelltAm = System.Web.HttpUtility.HtmlDecode(nodeMetaDaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "dateiname"
                            strDateiname = System.Web.HttpUtility.HtmlDecode(nodeMetaDaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "programmsystem"
                            strProgrammSystem = System.Web.HttpUtility.HtmlDecode(nodeMetaDaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "programmversion"
                            strProgrammVersion = System.Web.HttpUtility.HtmlDecode(nodeMetaDaten.InnerXml.ToString)
                    End Select
                Next
                ' The output is still empty here, so the Else branch applies. Each later block
                ' adds a CRLF only when text already precedes it, so Programmsystem "S" and
                ' Erstellt am "D" alone give "Programmsystem: S", CRLF, "Erstellt am: D".
                If strProgrammSystem.Length > 0 Then
                    If strProjektDokumentdaten <> "" Then
                        strProjektDokumentdaten = strProjektDokumentdaten & vbCrLf & "Programmsystem: " & strProgrammSystem
                    Else
                        strProjektDokumentdaten = strProjektDokumentdaten & "Programmsystem: " & strProgrammSystem
                    End If
                End If
                If strProgrammVersion.Length > 0 Then
                    If strProjektDokumentdaten <> "" Then
                        strProjektDokumentdaten = strProjektDokumentdaten & vbCrLf & "Programmversion: " & strProgrammVersion
                    Else
                        strProjektDokumentdaten = strProjektDokumentdaten & "Programmversion: " & strProgrammVersion
                    End If
                End If
                If strErstelltAm.Length > 0 Then
                    If strProjektDokumentdaten <> "" Then
                        strProjektDokumentdaten = strProjektDokumentdaten & vbCrLf & "Erstellt am: " & strErstelltAm
                    Else
                        strProjektDokumentdaten = strProjektDokumentdaten & "Erstellt am: " & strErstelltAm
                    End If
                End If
                If strDateiname.Length > 0 Then
                    If strProjektDokumentdaten <> "" Then
                        strProjektDokumentdaten = strProjektDokumentdaten & vbCrLf & "Dateiname: " & strDateiname
                    Else
                        strProjektDokumentdaten = strProjektDokumentdaten & "Dateiname: " & strDateiname
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds a multi-block text from the first kenndaten element. It starts with the LV code,
    ''' Vorhaben and LV Bezeichnung lines, followed by the Auftraggeber name and address, then
    ''' telephone and fax. The output is reset to an empty string first and stays empty under the
    ''' same conditions as in GetProjektDokumentdaten.
    ''' </summary>
    Function GetProjektAusschreibungsdaten(ByRef myDocument As System.Xml.XmlDocument, ByRef strProjektAusschreibungsdaten As String) As Boolean

        Dim node As System.Xml.XmlNode
        Dim strNamespaceURI As String = ""
        Dim strTagPrefix As String = ""
        '##########################################################################################################
        strProjektAusschreibungsdaten = ""
        '##########################################################################################################

        node = myDocument.FirstChild
        If node.Name.ToLower = "xml" And Not IsNothing(node.NextSibling) Then
            node = node.NextSibling
            If Not IsNothing(node) Then
                Dim strTagName As String = node.Name
                If strTagName <> "" Then
                    Dim tagPrefix() As String = strTagName.Split(":"c)
                    If tagPrefix.Length > 1 Then
                        If tagPrefix(0).ToString <> "" Then
                            strTagPrefix = tagPrefix(0) & ":"
                        End If
                    End If
                End If
                strNamespaceURI = node.NamespaceURI
            End If

            Dim nlKenndaten As System.Xml.XmlNodeList
            If strNamespaceURI <> "" Then
                nlKenndaten = myDocument.GetElementsByTagName("kenndaten", strNamespaceURI)
            Else
                nlKenndaten = myDocument.GetElementsByTagName("kenndaten")
            End If
            If nlKenndaten.Count > 0 Then
                Dim strLVCode As String = "" 'LVCode
                Dim strVorhaben As String = "" 'Vorhaben
                Dim strLVBezeichnung As String = "" 'Lvbezeichnung
                '################################################################
                Dim strAuftraggeberFirma As String = "" 'Auftraggeber 'Firma 'Name
                Dim strAuftraggeberFirmaStr As String = ""
                Dim strAuftraggeberFirmaOrt As String = ""
                Dim strAuftraggeberFirmaPLZ As String = ""
                Dim strAuftraggeberFirmaLand As String = ""
                Dim strAuftraggeberFirmaTel As String = "" 'Auftraggeber 'Firma 'Kommunikation 'Telefon
                Dim strAuftraggeberFirmaFax As String = "" 'Auftraggeber 'Firma 'Kommunikation 'Fax
                ' Values come from fixed nesting levels. The name comes from auftraggeber > firma
                ' > name. Strasse, ort, plz and land come from firma > kommunikation > adresse,
                ' and telefon and fax from firma > kommunikation. Elements at any other depth are
                ' ignored, and a repeated element overwrites the earlier value.
                For Each nodeKenndaten As System.Xml.XmlNode In nlKenndaten.Item(0).ChildNodes
                    Select Case nodeKenndaten.Name.ToLower
                        Case Is = strTagPrefix & "lvcode"
                            strLVCode = System.Web.HttpUtility.HtmlDecode(nodeKenndaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "vorhaben"
                            strVorhaben = System.Web.HttpUtility.HtmlDecode(nodeKenndaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "lvbezeichnung"
                            strLVBezeichnung = System.Web.HttpUtility.HtmlDecode(nodeKenndaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "auftraggeber"
                            For Each nodeFirma As System.Xml.XmlNode In nodeKenndaten.ChildNodes
                                Select Case nodeFirma.Name.ToLower
                                    Case Is = strTagPrefix & "firma"
                                        For Each nodeName As System.Xml.XmlNode In nodeFirma.ChildNodes
                                            Select Case nodeName.Name.ToLower
                                                Case Is = strTagPrefix & "name"
                                                    strAuftraggeberFirma = System.Web.HttpUtility.HtmlDecode(nodeName.InnerXml.ToString)
                                                Case Is = strTagPrefix & "kommunikation"
                                                    For Each nodeKommunikation As System.Xml.XmlNode In nodeName.ChildNodes
                                                        Select Case nodeKommunikation.Name.ToLower
                                                            Case Is = strTagPrefix & "adresse"
                                                                For Each nodeAdresse As System.Xml.XmlNode In nodeKommunikation.ChildNodes
                                                                    Select Case nodeAdresse.Name.ToLower
                                                                        Case Is = strTagPrefix & "strasse"
                                                                            strAuftraggeberFirmaStr = System.Web.HttpUtility.HtmlDecode(nodeAdresse.InnerXml.ToString)
                                                                        Case Is = strTagPrefix & "ort"
                                                                            strAuftraggeberFirmaOrt = System.Web.HttpUtility.HtmlDecode(nodeAdresse.InnerXml.ToString)
                                                                        Case Is = strTagPrefix & "plz"
                                                                            strAuftraggeberFirmaPLZ = System.Web.HttpUtility.HtmlDecode(nodeAdresse.InnerXml.ToString)
                                                                        Case Is = strTagPrefix & "land"
                                                                            strAuftraggeberFirmaLand = System.Web.HttpUtility.HtmlDecode(nodeAdresse.InnerXml.ToString)
                                                                    End Select
                                                                Next
                                                            Case Is = strTagPrefix & "telefon"
                                                                strAuftraggeberFirmaTel = System.Web.HttpUtility.HtmlDecode(nodeKommunikation.InnerXml.ToString)
                                                            Case Is = strTagPrefix & "fax"
                                                                strAuftraggeberFirmaFax = System.Web.HttpUtility.HtmlDecode(nodeKommunikation.InnerXml.ToString)
                                                        End Select
                                                    Next
                                            End Select
                                        Next
                                End Select
                            Next
                    End Select
                Next
                '#####################################################################
                If strLVCode.Length > 0 Then
                    If strProjektAusschreibungsdaten <> "" Then
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf & "LV Code: " & strLVCode
                    Else
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & "LV Code: " & strLVCode
                    End If
                End If
                If strVorhaben.Length > 0 Then
                    If strProjektAusschreibungsdaten <> "" Then
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf & "Vorhaben: " & strVorhaben
                    Else
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & "Vorhaben: " & strVorhaben
                    End If
                End If
                If strLVBezeichnung.Length > 0 Then
                    If strProjektAusschreibungsdaten <> "" Then
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf & "LV Bezeichnung: " & strLVBezeichnung
                    Else
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & "LV Bezeichnung: " & strLVBezeichnung
                    End If
                End If
                '#####################################################################
                If strProjektAusschreibungsdaten <> "" Then
                    strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf
                End If
                Dim strAuftraggeber As String = ""
                If strAuftraggeberFirma.Length > 0 Then
                    strAuftraggeber = strAuftraggeberFirma
                End If
                If strAuftraggeberFirmaStr.Length > 0 Then
                    If strAuftraggeber <> "" Then
                        strAuftraggeber = strAuftraggeber & vbCrLf & strAuftraggeberFirmaStr
                    Else
                        strAuftraggeber = strAuftraggeberFirmaStr
                    End If
                End If
                ' PLZ and Ort share one line, PLZ first, separated by a space. Ort gets its own
                ' line only when there is no PLZ, so name "F", PLZ "P" and Ort "O" give "F", CRLF,
                ' "P O".
                If strAuftraggeberFirmaPLZ.Length > 0 Then
                    If strAuftraggeber <> "" Then
                        strAuftraggeber = strAuftraggeber & vbCrLf & strAuftraggeberFirmaPLZ
                    Else
                        strAuftraggeber = strAuftraggeberFirmaPLZ
                    End If
                    If strAuftraggeberFirmaOrt.Length > 0 Then
                        strAuftraggeber = strAuftraggeber & " " & strAuftraggeberFirmaOrt
                    End If
                Else
                    If strAuftraggeberFirmaOrt.Length > 0 Then
                        If strAuftraggeber <> "" Then
                            strAuftraggeber = strAuftraggeber & vbCrLf & strAuftraggeberFirmaOrt
                        Else
                            strAuftraggeber = strAuftraggeberFirmaOrt
                        End If
                    End If
                End If
                If strAuftraggeberFirmaLand.Length > 0 Then
                    If strAuftraggeber <> "" Then
                        strAuftraggeber = strAuftraggeber & vbCrLf & strAuftraggeberFirmaLand
                    Else
                        strAuftraggeber = strAuftraggeberFirmaLand
                    End If
                End If
                If strAuftraggeber <> "" Then
                    ' The address block is framed by CRLFs. LV code "A", name "F" and telephone
                    ' "T" give "LV Code: A", CRLF, CRLF, "F", CRLF, CRLF, "Tel: T", an empty line
                    ' before and after the address.
                    strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf & strAuftraggeber & vbCrLf
                End If
                '#####################################################################
                If strAuftraggeberFirmaTel.Length > 0 Then
                    If strProjektAusschreibungsdaten <> "" Then
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf & "Tel: " & strAuftraggeberFirmaTel
                    Else
                        ' With no earlier text, the Tel line starts the output directly, without a
                        ' leading CRLF.
                        strProjektAusschreibungsdaten = "Tel: " & strAuftraggeberFirmaTel
                    End If
                End If
                If strAuftraggeberFirmaFax.Length > 0 Then
                    If strProjektAusschreibungsdaten <> "" Then
                        strProjektAusschreibungsdaten = strProjektAusschreibungsdaten & vbCrLf & "Fax: " & strAuftraggeberFirmaFax
                    Else
                        strProjektAusschreibungsdaten = "Fax: " & strAuftraggeberFirmaFax
                    End If
                End If
                '#####################################################################
            End If
        End If

    End Function

    ''' <summary>
    ''' Sets strProjektkennung to the LV code and Vorhaben of the first kenndaten element, joined by
    ''' one space, so "A" and "B" give "A B". With only one present, that value alone is used. With
    ''' neither, or with no declaration-led root or no kenndaten, the result stays empty.
    ''' </summary>
    Function GetProjektTitel(ByRef myDocument As System.Xml.XmlDocument, ByRef strProjektkennung As String) As Boolean


        Dim node As System.Xml.XmlNode
        Dim strNamespaceURI As String = ""
        Dim strTagPrefix As String = ""
        '##########################################################################################################
        strProjektkennung = ""
        '##########################################################################################################

        node = myDocument.FirstChild
        If node.Name.ToLower = "xml" And Not IsNothing(node.NextSibling) Then
            node = node.NextSibling
            If Not IsNothing(node) Then
                Dim strTagName As String = node.Name
                If strTagName <> "" Then
                    Dim tagPrefix() As String = strTagName.Split(":"c)
                    If tagPrefix.Length > 1 Then
                        If tagPrefix(0).ToString <> "" Then
                            strTagPrefix = tagPrefix(0) & ":"
                        End If
                    End If
                End If
                strNamespaceURI = node.NamespaceURI
            End If
            Dim nlKenndaten As System.Xml.XmlNodeList
            If strNamespaceURI <> "" Then
                nlKenndaten = myDocument.GetElementsByTagName("kenndaten", strNamespaceURI)
            Else
                nlKenndaten = myDocument.GetElementsByTagName("kenndaten")
            End If
            If nlKenndaten.Count > 0 Then
                Dim strLVCode As String = "" 'LVCode
                Dim strVorhaben As String = "" 'Vorhaben
                ' As in GetProjektAusschreibungsdaten, only the direct children of the first
                ' kenndaten element are compared, prefix included.
                For Each nodeKenndaten As System.Xml.XmlNode In nlKenndaten.Item(0).ChildNodes
                    Select Case nodeKenndaten.Name.ToLower
                        Case Is = strTagPrefix & "lvcode"
                            strLVCode = System.Web.HttpUtility.HtmlDecode(nodeKenndaten.InnerXml.ToString)
                        Case Is = strTagPrefix & "vorhaben"
                            strVorhaben = System.Web.HttpUtility.HtmlDecode(nodeKenndaten.InnerXml.ToString)
                    End Select
                Next
                If strLVCode.Length > 0 Then
                    strProjektkennung = strLVCode
                End If
                If strVorhaben.Length > 0 Then
                    If strProjektkennung <> "" Then
                        strProjektkennung = strProjektkennung & " " & strVorhaben
                    Else
                        strProjektkennung = strVorhaben
                    End If
                End If
            End If
        End If

    End Function

End Module
