' Lets the user switch an existing project to another Prüfbuch that shares the ONLV schema
' namespace of the project's stored XML. On first activation the form reads the project row and
' has clsXMLXSDValidieren decode the base64 XML and report its namespace URI. It then fills the
' combo with the other books in dtPruefbuch that carry that URI. Picking one validates the XML
' against that book's schema, collects positions, document texts and title into aktProjektDetail,
' and shows Weiter. Weiter updates the project row, replaces its detail rows, sets aktBOLGeaendert
' and closes. The validator and the XML are released after every outcome, so one form instance
' handles one selection only.
Imports System.Web
Imports System.Math
Imports C1.C1Excel

Public Class frmProjektAssistentChange
    ''' <summary>
    ''' Project key. It must be set through aktSTRIDProjekt before the first activation, otherwise
    ''' the form closes itself. Every read, update and delete uses it as its parameter.
    ''' </summary>
    Private strIDProjekt As String = ""
    ''' <summary>
    ''' MakeDatenComplete overwrites this with the title read from the XML, so after a selection
    ''' aktSTRProjektkennung returns the new title.
    ''' </summary>
    Private strProjektkennung As String = ""
    ''' <summary>
    ''' Book currently linked to the project, read in Datenlesen. DropDownFillPruefbuch leaves it
    ''' out, so only other books can be chosen.
    ''' </summary>
    Private strOldIDPruefbuch As String = ""
    ''' <summary>
    ''' Set to True only after Datenschreiben succeeds. The caller reads it through aktBOLGeaendert.
    ''' </summary>
    Private bolAktGeaendert As Boolean = False

    Private bolAufbau As Boolean
    ''' <summary>
    ''' Activated fires each time the form regains focus, and this flag limits the load sequence to
    ''' the first activation.
    ''' </summary>
    Private bolFirstTime As Boolean = True

    Private bolManuelleAktivierung As Boolean = False
    Private bolDeAktivierung As Boolean = False

    ''' <summary>
    ''' Base64 ONLV XML from staProjekte.ONLVDaten. ClearVariable empties it together with the
    ''' namespace after every outcome; on success the values live on in aktProjektDetail.
    ''' </summary>
    Private strXMLONLVDatenBase64 As String = ""
    Private strONLVNamespaceUri As String = ""

    ''' <summary>
    ''' One validator per form. It is set to Nothing after any failure in FindPruefbuch and at the
    ''' end of MakeDatenComplete, so it serves a single parse and a single validation.
    ''' </summary>
    Private c_XMLXSDValidieren As New clsXMLXSDValidieren

    ''' <summary>
    ''' Filled by MakeDatenComplete and read by Datenschreiben, DatenschreibenProjektDaten and
    ''' MakePruefbuchDaten. It is the only carrier of the selected data between the choice and the
    ''' save.
    ''' </summary>
    Private aktProjektDetail As ProjektDetail

    Public Property aktSTRIDProjekt() As String
        Get
            Return strIDProjekt
        End Get
        Set(ByVal value As String)
            strIDProjekt = value
        End Set
    End Property

    Public Property aktSTRProjektkennung() As String
        Get
            Return strProjektkennung
        End Get
        Set(ByVal value As String)
            strProjektkennung = value
        End Set
    End Property


    Public Property aktBOLGeaendert() As Boolean
        Get
            Return bolAktGeaendert
        End Get
        Set(ByVal value As Boolean)
            bolAktGeaendert = value
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Me.Icon = My.Resources.FSVPBIcon

    End Sub

    Private Sub frmProjektAssistentChange_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        ' The Weiter button stays hidden until MakeDatenComplete has validated the data for a
        ' chosen book.
        If bolFirstTime = True Then
            bolFirstTime = False

            butWeiter.Visible = False


            If strIDProjekt <> "" Then
                Datenlesen()
            Else
                Close()
            End If

        End If
    End Sub

    Private Sub frmProjektAssistentChange_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmProjektAssistentChange_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    ''' <summary>
    ''' Reads the stored project row and hands over to FindPruefbuch. If the connection cannot open,
    ''' the message is shown and the form closes. With no matching row nothing more happens and the
    ''' controls stay empty.
    ''' </summary>
    Private Sub Datenlesen()
        Dim myConnLVData As System.Data.OleDb.OleDbConnection

        Try
            myConnLVData = New System.Data.OleDb.OleDbConnection(strConnectionUserWrite)
            myConnLVData.Open()

        Catch exc As Exception
            MsgBox(exc.Message)
            Me.Close()
            Exit Sub
        End Try

        Dim myData As System.Data.OleDb.OleDbDataAdapter
        Dim myCommand As System.Data.OleDb.OleDbCommand

        Dim strSQL As String
        Dim rowTemp As System.Data.DataRow
        Dim dtTemp As New System.Data.DataTable

        strSQL = "SELECT IDProjekt, IDPruefbuch, Projektkennung, ONLVDaten"
        strSQL = strSQL & " FROM staProjekte"
        strSQL = strSQL & " WHERE IDProjekt=?"

        myCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnLVData)
        ' OleDb binds "?" placeholders by position, so the parameter name is only a label and the
        ' order of the Add calls must follow the placeholders.
        myCommand.Parameters.AddWithValue("@IDProjekt", strIDProjekt)

        Try
            myData = New System.Data.OleDb.OleDbDataAdapter(myCommand)
            myData.Fill(dtTemp)

        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            myData.Dispose()
            myCommand.Dispose()
        End Try

        If dtTemp.Rows.Count > 0 Then
            rowTemp = dtTemp.Rows(0)

            ' DBNull columns leave the controls and fields at their initial values.
            If IsDBNull(rowTemp.Item("Projektkennung")) = False Then
                txtProjektkennung.Text = rowTemp.Item("Projektkennung")
            End If

            If IsDBNull(rowTemp.Item("ONLVDaten")) = False Then
                strXMLONLVDatenBase64 = rowTemp.Item("ONLVDaten")
            End If

            If IsDBNull(rowTemp.Item("IDPruefbuch")) = False Then
                strOldIDPruefbuch = rowTemp.Item("IDPruefbuch")
            End If

            FindPruefbuch()
        End If

        myConnLVData.Close()
        myConnLVData.Dispose()
    End Sub

    ''' <summary>
    ''' Finds the book family for the project's XML. The validator decodes the base64 and exposes
    ''' the namespace URI; a failed parse or an empty URI ends with a message. Otherwise dtPruefbuch
    ''' is searched for books with the same ONLVSchemaNamespaceUri. With a hit the combo is filled
    ''' and shown; without one the message says the file is outside the supported range. Every
    ''' failure path clears the XML and releases the validator.
    ''' </summary>
    Private Sub FindPruefbuch()
        Dim strMeldung As String = ""
        Dim rowFound As DataRow
        Dim rowsFound() As DataRow

        Dim bolOK As Boolean = True

        ' Resets the validator's previous state before parsing.
        c_XMLXSDValidieren.SetNothing()

        ' versuche den Namespaceuri aus den Daten zu lesen
        If c_XMLXSDValidieren.MakeXMLDocumentTextFromBase64(strXMLONLVDatenBase64) = True Then
            ' versuche den Namespaceuri zu finden

            strONLVNamespaceUri = c_XMLXSDValidieren.XMLNamespaceUri

            If strONLVNamespaceUri = "" Then
                ClearVariable()
                strMeldung = strMeldung & "Es wurde kein Verweis zu einem Prüfbuch gefunden!" & vbNewLine

                c_XMLXSDValidieren = Nothing
                txtTab1Meldung.Text = strMeldung
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
        Else
            ClearVariable()
            strMeldung = strMeldung & "Die gewählte Datei konnte NICHT korrekt geprüft werden!" & vbNewLine
            strMeldung = strMeldung & c_XMLXSDValidieren.Meldung & vbNewLine
            c_XMLXSDValidieren = Nothing
            txtTab1Meldung.Text = strMeldung
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' The URI is inserted literally into the DataTable filter. Only whether a match exists is
        ' used here; the full list is built by DropDownFillPruefbuch.
        rowsFound = dtPruefbuch.Select("ONLVSchemaNamespaceUri='" & strONLVNamespaceUri & "'", "")

        If rowsFound.Length > 0 Then
            rowFound = rowsFound(0)

            Dim strBezeichnung As String = ""

            If IsDBNull(rowFound.Item("Bezeichnung")) = False Then
                strBezeichnung = rowFound.Item("Bezeichnung")
            End If

            strMeldung = strMeldung & "Es wurde ein gültiges Prüfbuch in den Daten gefunden." & vbNewLine


            strMeldung = strMeldung & "Bitte wählen Sie die gewünschte Version aus." & vbNewLine

            DropDownFillPruefbuch(strONLVNamespaceUri)
            lblIDPruefbuch.Visible = True
            cmbIDPruefbuch.Visible = True

            ' With no selection the combo text is empty, so cmb_ValueChanged does not start
            ' MakeDatenComplete until the user picks an entry.
            cmbIDPruefbuch.Value = DBNull.Value

            Refresh()
        Else


            strMeldung = strMeldung & "Die ausgewählte ONLV Datei entspricht nicht dem Anwendungsbereich des RENBEDOR-Prüfbuches (LB-VI, Version 5 nach ÖNORM A2063:2015)." & vbNewLine

            ClearVariable()

            c_XMLXSDValidieren = Nothing

            txtTab1Meldung.Text = strMeldung
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        txtTab1Meldung.Text = strMeldung

    End Sub

    ''' <summary>
    ''' Binds the combo to a filtered copy of dtPruefbuch, so the shared table keeps all its rows.
    ''' Unbinding first lets the copy replace any earlier data source.
    ''' </summary>
    Private Sub DropDownFillPruefbuch(ByVal strONLVNamespaceUri As String)
        ' ***** combopopulation

        ' DropDown wieder löschen
        ' und auf Ursprung zurücksetzen

        cmbIDPruefbuch.DisplayMember = Nothing
        cmbIDPruefbuch.ValueMember = Nothing
        cmbIDPruefbuch.DataSource = Nothing

        Dim rowPruefbuch As System.Data.DataRow
        Dim dtPruefbuchKopie As System.Data.DataTable


        Try

            dtPruefbuchKopie = dtPruefbuch.Copy

            ' Delete on an accepted row only marks it and leaves it in Rows, so the loop can go
            ' on. AcceptChanges after the loop then removes the marked rows from the copy.
            For Each rowPruefbuch In dtPruefbuchKopie.Rows
                If IsDBNull(rowPruefbuch.Item("ONLVSchemaNamespaceUri")) = False Then
                    If rowPruefbuch.Item("ONLVSchemaNamespaceUri") <> strONLVNamespaceUri Then
                        rowPruefbuch.Delete()
                    End If
                Else
                    ' Prüfbuch ohne ONLVSchemaNamespaceUri NICHT anzeigen!
                    rowPruefbuch.Delete()
                End If

                ' aktuelles prüfbuch NICHT anzeigen
                If rowPruefbuch.RowState <> DataRowState.Deleted Then
                    ' The RowState check is needed because reading Item on a row already deleted
                    ' above would throw.
                    If rowPruefbuch.Item("IDPruefbuch") = strOldIDPruefbuch Then
                        rowPruefbuch.Delete()
                    End If
                End If
            Next

            dtPruefbuchKopie.AcceptChanges()

            ' Adds a blank entry (IDPruefbuch and Bezeichnung both "") so the combo can show no
            ' choice. With the ascending sort on Bezeichnung the empty text comes first.
            rowPruefbuch = dtPruefbuchKopie.NewRow
            dtPruefbuchKopie.Rows.Add(rowPruefbuch)
            rowPruefbuch.BeginEdit()

            rowPruefbuch.Item("IDPruefbuch") = ""
            rowPruefbuch.Item("Bezeichnung") = ""

            rowPruefbuch.EndEdit()

            rowPruefbuch = Nothing

            dtPruefbuchKopie.AcceptChanges()


            ' Sorted by name, then newest GueltigAb first, so the versions of one book are listed
            ' latest first.
            dtPruefbuchKopie.DefaultView.Sort = "Bezeichnung ASC, GueltigAb DESC"
            dtPruefbuchKopie.AcceptChanges()

            cmbIDPruefbuch.DisplayMember = "Bezeichnung"
            cmbIDPruefbuch.ValueMember = "IDPruefbuch"
            ' Bound to the DefaultView so the sort set above applies to the displayed list.
            cmbIDPruefbuch.DataSource = dtPruefbuchKopie.DefaultView

        Catch exc As Exception
            MsgBox(exc.Message)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Runs for the chosen book. It loads the book with GetPruefbuch and validates the stored XML
    ''' against that book's schema. It then takes positions, document texts and title from the
    ''' validated document into aktProjektDetail. Any failure writes a message, clears the XML and
    ''' releases the validator; success shows Weiter. Of the header fields, Datenschreiben later
    ''' writes back only IDPruefbuch, Projektkennung, ONLVSchemaBase64, Aenderung and AenderungVon.
    ''' </summary>
    Private Sub MakeDatenComplete(ByVal strIDPruefbuch As String)

        Dim strMeldung As String = ""

        Dim fdPruefbuch As PruefbuchDetail


        fdPruefbuch = GetPruefbuch(strIDPruefbuch)

        ' A non-empty strMeldung from GetPruefbuch marks a failed read.
        If fdPruefbuch.strMeldung <> "" Then
            ClearVariable()
            strMeldung = strMeldung & "Die Prüfbuch-Daten konnten nicht gelesen werden." & vbNewLine

            c_XMLXSDValidieren = Nothing

            txtTab1Meldung.Text = strMeldung

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        ' The extraction below reads newXMLDocument from this same validator, so it must run
        ' before the validator is released.
        If c_XMLXSDValidieren.validateXML(strXMLONLVDatenBase64, fdPruefbuch.ONLVSchemaBase64) = True Then
            strMeldung = strMeldung & "Die Validierung gegen das Prüfbuch-Schema war erfolgreich." & vbNewLine
        Else
            ClearVariable()
            strMeldung = strMeldung & "Die Validierung gegen das Prüfbuch-Schema war NICHT erfolgreich." & vbNewLine
            strMeldung = strMeldung & c_XMLXSDValidieren.Meldung & vbNewLine

            c_XMLXSDValidieren = Nothing

            txtTab1Meldung.Text = strMeldung

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        ' alles ok, Daten vervollständigen

        Dim strLG As String = ""
        Dim strULG As String = ""
        Dim dtExport As System.Data.DataTable = New System.Data.DataTable
        Dim bolOgVorhanden As Boolean = False


        ' Fills dtExport with the positions found in the document. bolOgVorhanden reports OG
        ' sections that were left out, which adds a note to the message below.
        GetProjektLGULGPOS(c_XMLXSDValidieren.newXMLDocument, dtExport, bolOgVorhanden)

        strLG = ""
        strULG = ""

        Dim strDokumentdaten As String = ""

        GetProjektDokumentdaten(c_XMLXSDValidieren.newXMLDocument, strDokumentdaten)

        strLG = ""
        strULG = ""

        Dim strAusschreibung As String = ""

        GetProjektAusschreibungsdaten(c_XMLXSDValidieren.newXMLDocument, strAusschreibung)

        ' Tender data follows the document data after a blank line, or stands alone when there is
        ' no document data.
        If strAusschreibung <> "" Then
            If strDokumentdaten <> "" Then
                strDokumentdaten = strDokumentdaten & vbNewLine & vbNewLine & strAusschreibung
            Else
                strDokumentdaten = strAusschreibung
            End If
        End If

        strLG = ""
        strULG = ""

        ' Reset first so the field holds only the title found in this document.
        strProjektkennung = ""
        GetProjektTitel(c_XMLXSDValidieren.newXMLDocument, strProjektkennung)

        aktProjektDetail.IDProjekt = strIDProjekt
        aktProjektDetail.IDPruefbuch = strIDPruefbuch
        aktProjektDetail.Projektkennung = strProjektkennung
        aktProjektDetail.Projektdaten = strDokumentdaten
        aktProjektDetail.Beschreibung = ""
        aktProjektDetail.ONLVDatenBase64 = strXMLONLVDatenBase64
        aktProjektDetail.ONLVNamespaceUri = strONLVNamespaceUri
        aktProjektDetail.ONLVSchemaBase64 = fdPruefbuch.ONLVSchemaBase64
        aktProjektDetail.Erstelldatum = Now
        aktProjektDetail.Aenderung = Now
        aktProjektDetail.AenderungVon = strSYSArbeitsplatz

        aktProjektDetail.dtDatenExport = dtExport

        ' A missing book table leaves dtDatenPruefbuch Nothing, which makes Datenschreiben skip
        ' the detail rows and update only the project row.
        If IsNothing(fdPruefbuch.dtDaten) = False Then
            aktProjektDetail.dtDatenPruefbuch = fdPruefbuch.dtDaten
        Else
            aktProjektDetail.dtDatenPruefbuch = Nothing
        End If


        aktProjektDetail.strMeldung = ""

        ' The XML now lives in aktProjektDetail, so the form fields are cleared as on the failure
        ' paths.
        ClearVariable()

        Dim strTemp As String = vbNewLine & strMeldung & vbNewLine

        If bolOgVorhanden = True Then
            strTemp = strTemp & "In der ausgewählten Datei wurden OG Daten gefunden, welche nicht der RENBEDOR-VI zugeordnet sind." & vbNewLine & "Diese Datenbereiche wurden nicht importiert!" & vbNewLine & vbNewLine
        End If

        strTemp = strTemp & "Die ausgewählte Datei kann als neues Projekt abgespeichert werden." & vbNewLine & vbNewLine & "Drücken Sie den Button [Weiter] um das Projekt zu speichern."

        butWeiter.Visible = True

        c_XMLXSDValidieren = Nothing

        ' Appended so the FindPruefbuch message above stays visible.
        txtTab1Meldung.Text &= strTemp


    End Sub

    ''' <summary>
    ''' Clears the XML and its namespace. Called on each failure path and at the end of a successful
    ''' MakeDatenComplete.
    ''' </summary>
    Private Sub ClearVariable()
        strXMLONLVDatenBase64 = ""
        strONLVNamespaceUri = ""
    End Sub

    ''' <summary>
    ''' An empty entry that is not in the list lets focus leave the combo instead of holding it.
    ''' Other texts keep the control's default handling.
    ''' </summary>
    Private Sub cmb_ItemNotInList(sender As Object, e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles cmbIDPruefbuch.ItemNotInList
        If e.InvalidText = Nothing Or e.InvalidText.Length = 0 Then
            e.RetainFocus = False
        End If
    End Sub

    Private Sub cmb_ValueChanged(sender As Object, e As System.EventArgs) Handles cmbIDPruefbuch.ValueChanged
        ' The blank entry or a cleared combo has empty text and triggers nothing. MakeDatenComplete
        ' releases the data and the validator, so one book is chosen per run.
        If cmbIDPruefbuch.Text <> "" Then
            MakeDatenComplete(cmbIDPruefbuch.Value.ToString)
            cmbIDPruefbuch.Enabled = False
        End If
    End Sub

    Private Sub butTab1Proxy_Click(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub butTab1Abbruch_Click(sender As System.Object, e As System.EventArgs) Handles butTab1Abbruch.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The form closes only on a successful save. On failure it stays open and aktBOLGeaendert
    ''' stays False.
    ''' </summary>
    Private Sub butWeiter_Click(sender As System.Object, e As System.EventArgs) Handles butWeiter.Click

        If Datenschreiben() = True Then
            bolAktGeaendert = True
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Updates the project row and then its inspection rows on one open connection. Errors inside
    ''' are shown as a message box and give False.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        ' Starts False and becomes True only when the whole Try has run through.
        Dim fdReturn As Boolean

        Dim myConnUserData As System.Data.OleDb.OleDbConnection


        Try
            myConnUserData = New System.Data.OleDb.OleDbConnection(strConnectionUserWrite)
            myConnUserData.Open()

        Catch exc As Exception
            MsgBox(exc.Message)
            ' On a connection failure the form closes and Exit Function returns False.
            Me.Close()
            Exit Function
        End Try


        Dim locAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim locOleDbCommand As System.Data.OleDb.OleDbCommand
        Dim locOleDbCommandBuilder As System.Data.OleDb.OleDbCommandBuilder

        Dim strSQL As String

        Dim dtTemp As System.Data.DataTable
        Dim rowTemp As System.Data.DataRow

        dtTemp = New DataTable

        fdReturn = False

        Try
            strSQL = "SELECT IDProjekt, IDPruefbuch, IDPruefbuchZ, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
            strSQL = strSQL & " FROM staProjekte"
            strSQL = strSQL & " WHERE IDProjekt=?"

            locOleDbCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnUserData)
            locOleDbCommand.Parameters.AddWithValue("@IDProjekt", strIDProjekt)
            Try
                locAdapter = New System.Data.OleDb.OleDbDataAdapter(locOleDbCommand)
                locAdapter.Fill(dtTemp)

            Catch exc As Exception
                MsgBox(exc.Message)
            Finally
                locAdapter.Dispose()
                locOleDbCommand.Dispose()
            End Try


            ' After Fill the row is Unchanged, so the assignments below make it Modified and
            ' Update sends one UPDATE for it. If no row is found nothing is written and the
            ' function still returns True.
            If dtTemp.Rows.Count > 0 Then
                rowTemp = dtTemp.Rows(0)


                rowTemp.Item("IDPruefbuch") = aktProjektDetail.IDPruefbuch
                ' IDPruefbuchZ is cleared to DBNull on every book change.
                rowTemp.Item("IDPruefbuchZ") = DBNull.Value
                rowTemp.Item("Projektkennung") = aktProjektDetail.Projektkennung
                rowTemp.Item("ONLVSchema") = aktProjektDetail.ONLVSchemaBase64
                rowTemp.Item("Aenderung") = aktProjektDetail.Aenderung
                rowTemp.Item("AenderungVon") = aktProjektDetail.AenderungVon

                ' This second SELECT is never filled. It only gives OleDbCommandBuilder the table
                ' schema from which it builds the INSERT and UPDATE commands.
                strSQL = "SELECT IDProjekt, IDPruefbuch, IDPruefbuchZ, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM staProjekte"

                locAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, myConnUserData)

                locOleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(locAdapter)

                locAdapter.InsertCommand = locOleDbCommandBuilder.GetInsertCommand()
                locAdapter.UpdateCommand = locOleDbCommandBuilder.GetUpdateCommand()

                locAdapter.Update(dtTemp)

                locOleDbCommandBuilder.Dispose()
                locAdapter.Dispose()
                dtTemp.Dispose()


                ' Detail rows are rebuilt only when both the export table and the book table
                ' exist; otherwise only the project row changes.
                If IsNothing(aktProjektDetail.dtDatenExport) = False Then
                    If IsNothing(aktProjektDetail.dtDatenPruefbuch) = False Then
                        DatenloeschenProjekteDatenExport(myConnUserData)
                        ' Exit Try skips fdReturn = True, so a failed detail write returns False
                        ' even though the project row is already updated.
                        If DatenschreibenProjektDaten(myConnUserData) = False Then Exit Try
                    End If
                End If

            End If

            fdReturn = True
        Catch exc As Exception
            MsgBox(exc.Message)

        End Try

        myConnUserData.Close()
        myConnUserData.Dispose()

        Return fdReturn
    End Function

    ''' <summary>
    ''' Removes the project's rows from staProjektExport and staProjekteDaten on the caller's open
    ''' connection. This must run first so DatenschreibenProjektDaten inserts the new set in place
    ''' of the old rows rather than beside them.
    ''' </summary>
    Private Function DatenloeschenProjekteDatenExport(ByRef myConnData As System.Data.OleDb.OleDbConnection) As Boolean
        Dim strDelete As String

        Dim cmdDeleteData As System.Data.OleDb.OleDbCommand
        Dim fdReturn As Boolean


        Try

            '*** Projekte Export

            strDelete = "DELETE FROM staProjektExport WHERE IDProjekt= ?"
            cmdDeleteData = New System.Data.OleDb.OleDbCommand(strDelete, myConnData)
            cmdDeleteData.Parameters.AddWithValue("@IDProjekt", strIDProjekt)

            cmdDeleteData.ExecuteNonQuery()
            cmdDeleteData.Dispose()

            '*** Projekte Daten

            strDelete = "DELETE FROM staProjekteDaten WHERE IDProjekt= ?"
            cmdDeleteData = New System.Data.OleDb.OleDbCommand(strDelete, myConnData)
            cmdDeleteData.Parameters.AddWithValue("@IDProjekt", strIDProjekt)

            cmdDeleteData.ExecuteNonQuery()
            cmdDeleteData.Dispose()


        Catch exc As Exception
        End Try

        Return fdReturn
    End Function

    ''' <summary>
    ''' Builds the new staProjekteDaten rows. MakePruefbuchDaten first narrows the book rows to
    ''' those with a matching export position. Each remaining book row, in LG, ULG, Pos, FPos order,
    ''' is matched to its export rows. Each match gives one row with structural columns from the
    ''' export row and inspection columns from the book row. Returns True only if the Update ran.
    ''' </summary>
    Private Function DatenschreibenProjektDaten(ByRef myConnUserData As System.Data.OleDb.OleDbConnection) As Boolean
        MakePruefbuchDaten()

        Dim rowTemp As System.Data.DataRow
        Dim strSQL As String
        Dim locAdapter As System.Data.OleDb.OleDbDataAdapter
        Dim rowDaten As System.Data.DataRow
        Dim rowsFound() As System.Data.DataRow
        Dim rowData As System.Data.DataRow
        Dim dtData As System.Data.DataTable
        Dim dcCol As System.Data.DataColumn

        Dim strTemp As String
        Dim strLG As String
        Dim strULG As String
        Dim strPos As String
        Dim strFPos As String
        Dim strWhere As String

        Dim fdReturn As Boolean


        ' With no dtDatenProjekt nothing is written and the function returns False.
        If IsNothing(aktProjektDetail.dtDatenProjekt) = True Then

        Else

            Dim locOleDbCommand As System.Data.OleDb.OleDbCommand
            Dim locOleDbCommandBuilder As System.Data.OleDb.OleDbCommandBuilder

            dtData = New DataTable

            fdReturn = False

            Try

                strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM staProjekteDaten"
                ' Only rows with an empty IDProjektDaten can match, so dtData gets the column
                ' layout and at most such rows.
                strSQL = strSQL & " WHERE IDProjektDaten=''"

                locOleDbCommand = New System.Data.OleDb.OleDbCommand(strSQL, myConnUserData)

                Try
                    locAdapter = New System.Data.OleDb.OleDbDataAdapter(locOleDbCommand)
                    locAdapter.Fill(dtData)

                Catch exc As Exception
                    MsgBox(exc.Message)
                Finally
                    locAdapter.Dispose()
                    locOleDbCommand.Dispose()
                End Try

                For Each rowTemp In aktProjektDetail.dtDatenProjekt.Select("", "LG, ULG, Pos, FPos")

                    strLG = ""
                    strULG = ""
                    strPos = ""
                    strFPos = ""
                    strWhere = ""

                    If IsDBNull(rowTemp.Item("LG")) = False Then
                        strLG = rowTemp.Item("LG").ToString
                    End If

                    If IsDBNull(rowTemp.Item("ULG")) = False Then
                        strULG = rowTemp.Item("ULG").ToString
                    End If

                    If IsDBNull(rowTemp.Item("Pos")) = False Then
                        strPos = rowTemp.Item("Pos").ToString
                    End If

                    If IsDBNull(rowTemp.Item("FPos")) = False Then
                        strFPos = rowTemp.Item("FPos").ToString
                    End If

                    ' Codes are right-aligned to two digits: "5" becomes "005" and then "05", "12"
                    ' stays "12", and "123" keeps its last two digits "23". An empty code matches
                    ' both '' and NULL.
                    If strLG.Length > 0 Then
                        strLG = "00" & strLG
                        strLG = strLG.Substring(strLG.Length - 2, 2)

                        strWhere = strWhere & "LG='" & strLG & "' AND "
                    Else
                        strWhere = strWhere & "(LG='' OR LG is NULL) AND "
                    End If

                    If strULG.Length > 0 Then
                        strULG = "00" & strULG
                        strULG = strULG.Substring(strULG.Length - 2, 2)

                        strWhere = strWhere & "ULG='" & strULG & "' AND "
                    Else
                        strWhere = strWhere & "(ULG='' OR ULG is NULL) AND "
                    End If

                    If strPos.Length > 0 Then
                        strPos = "00" & strPos
                        strPos = strPos.Substring(strPos.Length - 2, 2)

                        strWhere = strWhere & "Pos='" & strPos & "' AND "
                    Else
                        strWhere = strWhere & "(Pos='' OR Pos is NULL) AND "
                    End If

                    If strFPos.Length > 0 Then
                        ' FPos is compared only when present, with quotes doubled, so A'1 becomes
                        ' 'A''1' in the filter.
                        strWhere = strWhere & "FPos='" & strFPos.Replace("'", "''") & "' AND "
                    End If

                    ' Cuts the trailing " AND " (5 characters). Example: LG 5, ULG 12, no Pos and
                    ' no FPos give "LG='05' AND ULG='12' AND (Pos='' OR Pos is NULL)".
                    If strWhere.Length > 5 Then
                        strWhere = strWhere.Substring(0, strWhere.Length - 5)

                        For Each rowData In aktProjektDetail.dtDatenExport.Select(strWhere, "")
                            ' A dtData row whose IDProjektDaten equals the export row's
                            ' IDProjekteDaten is reused, and only its inspection columns are
                            ' overwritten. Otherwise a new row gets a fresh GUID key.
                            rowsFound = dtData.Select("IDProjektDaten='" & rowData.Item("IDProjekteDaten") & "'", "")
                            If rowsFound.Length > 0 Then
                                rowDaten = rowsFound(0)
                            Else
                                rowDaten = dtData.NewRow
                                dtData.Rows.Add(rowDaten)

                                rowDaten.Item("IDProjektDaten") = Guid.NewGuid.ToString
                                rowDaten.Item("IDProjekt") = aktProjektDetail.IDProjekt
                                rowDaten.Item("HG") = rowData.Item("HG")
                                rowDaten.Item("HGBezeichnung") = rowData.Item("HGUeberschrift")
                                rowDaten.Item("OG") = rowData.Item("OG")
                                rowDaten.Item("OGBezeichnung") = rowData.Item("OGUeberschrift")
                                ' Position keys are copied from the book row's original values,
                                ' not from the padded filter strings.
                                rowDaten.Item("LG") = rowTemp.Item("LG")
                                rowDaten.Item("ULG") = rowTemp.Item("ULG")
                                rowDaten.Item("Pos") = rowTemp.Item("Pos")
                                rowDaten.Item("FPos") = rowTemp.Item("FPos")
                                rowDaten.Item("LGULFPos") = rowTemp.Item("LGULFPos")
                                rowDaten.Item("Bezeichnung") = rowData.Item("Bezeichnung")
                                rowDaten.Item("Einheit") = rowData.Item("Einheit")
                                rowDaten.Item("Leistungsteil") = rowData.Item("Leistungsteil")
                                rowDaten.Item("LVMenge") = rowData.Item("LVMenge")
                            End If

                            ' These columns are set from the book row for new and reused rows
                            ' alike.
                            rowDaten.Item("Zeile") = rowTemp.Item("Zeile")
                            rowDaten.Item("Pruefgut") = rowTemp.Item("Pruefgut")
                            rowDaten.Item("Pruefart") = rowTemp.Item("Pruefart")
                            rowDaten.Item("Kurzbeschreibung") = rowTemp.Item("Kurzbeschreibung")
                            rowDaten.Item("Beschreibung") = rowTemp.Item("Beschreibung")
                            rowDaten.Item("Haeufigkeit") = rowTemp.Item("Haeufigkeit")
                            rowDaten.Item("Veranlassung") = rowTemp.Item("Veranlassung")
                            rowDaten.Item("Durchführung") = rowTemp.Item("Durchführung")
                            rowDaten.Item("Kostentragung") = rowTemp.Item("Kostentragung")
                            rowDaten.Item("Grundlagen") = rowTemp.Item("Grundlagen")
                            rowDaten.Item("Hilfsmittel") = rowTemp.Item("Hilfsmittel")
                            rowDaten.Item("Dokumentation") = rowTemp.Item("Dokumentation")
                            rowDaten.Item("Bemerkung") = rowTemp.Item("Bemerkung")

                            rowDaten.Item("Aenderung") = Now
                            rowDaten.Item("AenderungVon") = strSYSArbeitsplatz

                        Next


                    End If

                Next


                strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                strSQL = strSQL & " FROM staProjekteDaten"

                locAdapter = New System.Data.OleDb.OleDbDataAdapter(strSQL, myConnUserData)

                locOleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(locAdapter)

                locAdapter.InsertCommand = locOleDbCommandBuilder.GetInsertCommand()
                locAdapter.UpdateCommand = locOleDbCommandBuilder.GetUpdateCommand()

                ' The rows in dtData are in Added state, so Update issues an INSERT for each.
                locAdapter.Update(dtData)

                locOleDbCommandBuilder.Dispose()
                locAdapter.Dispose()
                dtData.Dispose()

                fdReturn = True
            Catch exc As Exception
                MsgBox(exc.Message)
            End Try
        End If

        Return fdReturn

    End Function

    ''' <summary>
    ''' Sets dtDatenProjekt to a copy of the book table holding only rows with at least one export
    ''' row at the same position. A temporary column "gefunden" marks the hits and is removed again,
    ''' so the result has the book's own columns. The function returns True on every path that
    ''' reaches its end.
    ''' </summary>
    Private Function MakePruefbuchDaten() As Boolean
        Dim boolReturn As Boolean = False

        Dim rowTemp As System.Data.DataRow
        Dim rowsFound() As System.Data.DataRow
        Dim dttemp As DataTable

        dttemp = aktProjektDetail.dtDatenPruefbuch.Copy

        dttemp.Columns.Add("gefunden", Type.GetType("System.Boolean"))

        For Each rowTemp In dttemp.Rows
            rowTemp.Item("gefunden") = False
        Next

        ' Accepting the initial False values takes the rows out of Added state. Delete on an Added
        ' row removes it at once, which would break the For Each further down.
        dttemp.AcceptChanges()

        For Each rowTemp In dttemp.Rows

            Dim strLG As String = ""
            Dim strULG As String = ""
            Dim strPos As String = ""
            Dim strFPos As String = ""
            Dim strWhere As String = ""

            If IsDBNull(rowTemp.Item("LG")) = False Then
                strLG = rowTemp.Item("LG").ToString
            End If

            If IsDBNull(rowTemp.Item("ULG")) = False Then
                strULG = rowTemp.Item("ULG").ToString
            End If

            If IsDBNull(rowTemp.Item("Pos")) = False Then
                strPos = rowTemp.Item("Pos").ToString
            End If

            If strLG.Length > 0 Then
                strLG = "00" & strLG
                strLG = strLG.Substring(strLG.Length - 2, 2)

                strWhere = strWhere & "LG='" & strLG & "' AND "
            Else
                strWhere = strWhere & "(LG='' OR LG is NULL) AND "
            End If

            If strULG.Length > 0 Then
                strULG = "00" & strULG
                strULG = strULG.Substring(strULG.Length - 2, 2)

                strWhere = strWhere & "ULG='" & strULG & "' AND "
            Else
                strWhere = strWhere & "(ULG='' OR ULG is NULL) AND "
            End If

            If strPos.Length > 0 Then
                strPos = "00" & strPos
                strPos = strPos.Substring(strPos.Length - 2, 2)

                strWhere = strWhere & "Pos='" & strPos & "' AND "
            Else
                strWhere = strWhere & "(Pos='' OR Pos is NULL) AND "
            End If

            ' strFPos is never read from the row here, so this clause is never added and the match
            ' uses only LG, ULG and Pos.
            If strFPos.Length > 0 Then
                strWhere = strWhere & "FPos='" & strFPos.Replace("'", "''") & "' AND "
            End If

            If strWhere.Length > 5 Then
                strWhere = strWhere.Substring(0, strWhere.Length - 5)

                rowsFound = aktProjektDetail.dtDatenExport.Select(strWhere, "")
                If rowsFound.Length > 0 Then
                    rowTemp.Item("gefunden") = True
                End If
            End If
        Next

        ' Accepting again before the delete loop means Delete only marks rows, so the For Each
        ' keeps a stable row list. The AcceptChanges after the loop removes the marked rows.
        dttemp.AcceptChanges()

        For Each rowTemp In dttemp.Rows
            If rowTemp.Item("gefunden") = False Then
                rowTemp.Delete()
            End If
        Next

        dttemp.AcceptChanges()

        ' Dropping the helper column leaves the book table's own columns, which
        ' DatenschreibenProjektDaten reads by name.
        dttemp.Columns.Remove("gefunden")

        dttemp.AcceptChanges()

        aktProjektDetail.dtDatenProjekt = dttemp

        boolReturn = True

        Return boolReturn
    End Function


End Class
