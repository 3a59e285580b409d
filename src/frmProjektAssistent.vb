' Imports a chosen ONLV file as a new project. The file is read into Base64, parsed and checked by
' the shared c_XMLXSDValidieren instance, matched by its namespace URI to a row of dtPruefbuch,
' validated against that book's schema and, on [Weiter], written into staProjekte and
' staProjekteDaten. The steps run in a fixed order: butONLVDatenSuchen_Click loads the file,
' FindPruefbuch checks the LB kennung and version and picks the book, MakeDatenComplete fills
' aktProjektDetail, and butWeiter_Click calls Datenschreiben, which inserts the project row and
' then the inspection rows built by MakePruefbuchDaten and DatenschreibenProjektDaten. Every
' failure while checking the file clears the loaded data through ClearVariable, sets the validator
' field to Nothing and shows the reason in txtTab1Meldung.
Imports System.Xml
Imports System.Xml.Schema
Imports System.Data.OleDb
Imports C1.C1Excel

Public Class frmProjektAssistent

    ''' <summary>
    ''' Empty until a save succeeds. butWeiter_Click then copies the new project GUID here for
    ''' callers that read aktSTRIDProjekt.
    ''' </summary>
    Private strIDProjekt As String = ""
    ''' <summary>
    ''' Reset to empty and refilled by GetProjektTitel in MakeDatenComplete. It becomes
    ''' aktProjektDetail.Projektkennung.
    ''' </summary>
    Private strProjektkennung As String = ""
    ''' <summary>
    ''' Key of the book row chosen by FindPruefbuch. It is passed on to MakeDatenComplete and stored
    ''' in the project row.
    ''' </summary>
    Private strIDPruefbuch As String = ""
    Private strPruefbuchBezeichnung As String = ""
    ''' <summary>
    ''' Set True only after Datenschreiben succeeds, which tells the caller through aktBOLGeaendert
    ''' that a project was added.
    ''' </summary>
    Private bolAktGeaendert As Boolean = False

    Private bolAufbau As Boolean
    ''' <summary>
    ''' Makes the Activated handler run its setup once. Later activations, such as returning from
    ''' another window, leave focus and buttons as they are.
    ''' </summary>
    Private bolFirstTime As Boolean = True
    Private bolManuelleAktivierung As Boolean = False
    Private bolDeAktivierung As Boolean = False

    ''' <summary>
    ''' Whole ONLV file as Base64. This string is what goes to the validator, to the schema check
    ''' and into the ONLVDaten column. ClearVariable empties it.
    ''' </summary>
    Private strXMLONLVDatenBase64 As String = ""
    ''' <summary>
    ''' Namespace URI of the loaded document. It is the key used to choose the book in dtPruefbuch.
    ''' </summary>
    Private strONLVNamespaceUri As String = ""
    ''' <summary>
    ''' One validator per form. FindPruefbuch resets it with SetNothing before parsing, and each
    ''' check path ends by setting this field to Nothing.
    ''' </summary>
    Private c_XMLXSDValidieren As clsXMLXSDValidieren = New clsXMLXSDValidieren


    ''' <summary>
    ''' Collects everything Datenschreiben writes. MakeDatenComplete fills it, and
    ''' MakePruefbuchDaten adds dtDatenProjekt to it.
    ''' </summary>
    Private aktProjektDetail As ProjektDetail


    Public Property aktSTRIDProjekt() As String

        Get
            Return strIDProjekt
        End Get
        Set(value As String)
            strIDProjekt = value
        End Set
    End Property

    Public Property aktSTRProjektkennung() As String

        Get
            Return strProjektkennung
        End Get
        Set(value As String)
            strProjektkennung = value
        End Set
    End Property

    Public Property aktBOLGeaendert() As Boolean

        Get
            Return bolAktGeaendert
        End Get
        Set(value As Boolean)
            bolAktGeaendert = value
        End Set
    End Property

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.FSVPBIcon

    End Sub

    Private Sub frmProjektAssistent_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If bolFirstTime Then
            bolFirstTime = False

            butONLVDatenSuchen.Focus()
            ' [Weiter] stays hidden until MakeDatenComplete has a file that passed all checks.
            butWeiter.Visible = False

        End If
    End Sub

    Private Sub frmProjektAssistent_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub frmProjektAssistent_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

#Region "Tab 1"


    Private Sub butONLVDatenSuchen_Click(sender As Object, e As EventArgs) Handles butONLVDatenSuchen.Click
        Dim SchemaFilePfad As String

        ' Earlier results are cleared before the dialog opens, so a cancelled dialog also leaves
        ' no file loaded.
        strXMLONLVDatenBase64 = ""
        strONLVNamespaceUri = ""
        txtONLVDatenPfad.Value = DBNull.Value
        txtTab1Meldung.Text = ""

        SchemaFilePfad = ""
        Dim fileSel As New OpenFileDialog

        fileSel.Multiselect = False
        fileSel.RestoreDirectory = True

        fileSel.Filter = "ONLV Daten Datei (*.onlv)|*.onlv"
        fileSel.FilterIndex = 1

        If fileSel.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor

            txtONLVDatenPfad.Text = fileSel.FileName

            ' DoEvents and Refresh let the path and the hidden button repaint before the file is
            ' read and checked on the UI thread, which blocks the form until FindPruefbuch
            ' returns.
            Application.DoEvents()
            txtONLVDatenPfad.Refresh()


            ' The search button is hidden once a file is chosen, so no second file can be picked
            ' while this one is being checked.
            butONLVDatenSuchen.Visible = False

            Application.DoEvents()

            Me.Refresh()

            ' From here on the file exists only as this Base64 string. FindPruefbuch and
            ' MakeDatenComplete work from it, not from the path.
            strXMLONLVDatenBase64 = LoadFileToBase64(fileSel.FileName)

            FindPruefbuch()

            Me.Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Parses the loaded Base64 and accepts it only if it has a namespace URI and the accepted LB
    ''' kennung with version 7. It then picks the book whose ONLVSchemaNamespaceUri equals that URI
    ''' and hands over to MakeDatenComplete. Each rejection clears the loaded data, drops the
    ''' validator, writes the reason to txtTab1Meldung and returns.
    ''' </summary>
    Private Sub FindPruefbuch()
        Dim strMeldung As String = ""
        Dim bolFehler As Boolean = True

        Dim newRow As DataRow
        Dim newRows() As DataRow

        ' SetNothing resets the validator, so nothing from an earlier file is left over before the
        ' new parse.
        c_XMLXSDValidieren.SetNothing()
        If c_XMLXSDValidieren.MakeXMLDocumentTextFromBase64(strXMLONLVDatenBase64) Then
            strONLVNamespaceUri = c_XMLXSDValidieren.XMLNamespaceUri
            ' Without a namespace URI there is no key for dtPruefbuch, so the file is rejected
            ' here.
            If strONLVNamespaceUri = "" Then
                ClearVariable()

                strMeldung += "Es wurde kein Verweis zu einem Prüfbuch gefunden!" + vbNewLine
                c_XMLXSDValidieren = Nothing
                txtTab1Meldung.Text = strMeldung

                Me.Cursor = Cursors.Default

                Exit Sub

            End If

            ' A parse that reported success but left no document is also rejected.
            If Not IsNothing(c_XMLXSDValidieren.newXMLDocument) Then
                Dim strLBKennung As String = ""
                Dim strLBVersionsnummer As String = ""
                ' The two ByRef strings come back filled even when the check fails. Here they only
                ' serve to choose the message below.
                If Not CheckXMLDatenVersion(c_XMLXSDValidieren.newXMLDocument, strLBKennung, strLBVersionsnummer) Then 'Gibt es wirklich das richtige Verzeichnis und eine passende Kennung (im richtigen Namespace)
                    ClearVariable()

                    ' For the accepted kennung with version 4, 5 or 6, the message adds a hint to
                    ' use an earlier book version. Any other version, including an empty one, gets
                    ' only the base sentence. For example, version "5" gives the longer text and
                    ' "8" gives the short one.
                    If strLBKennung.ToUpper = "RENBEDOR-VI" Then
                        If Not (strLBVersionsnummer = "4" OrElse strLBVersionsnummer = "5" OrElse strLBVersionsnummer = "6") Then
                            strMeldung += "Diese Version des RENBEDOR-Prüfbuches ist nur mit ÖNORM-Datenträgern der LB-VI, Version 7 verwendbar." + vbNewLine
                        Else
                            strMeldung += "Diese Version des RENBEDOR-Prüfbuches ist nur mit ÖNORM-Datenträgern der LB-VI, Version 7 verwendbar." + vbNewLine + vbNewLine + "Verwenden Sie bitte die passende Vorversion des Prüfbuches." + vbNewLine

                        End If

                    Else
                        strMeldung += "Diese Version des RENBEDOR-Prüfbuches ist nur mit ÖNORM-Datenträgern der LB-VI, Version 7 verwendbar." + vbNewLine

                    End If

                    c_XMLXSDValidieren = Nothing

                    txtTab1Meldung.Text = strMeldung

                    Me.Cursor = Cursors.Default

                    Exit Sub

                End If

            Else
                ClearVariable()

                strMeldung += "Es wurde keine XML-Datei geladen!" + vbNewLine
                c_XMLXSDValidieren = Nothing
                txtTab1Meldung.Text = strMeldung

                Me.Cursor = Cursors.Default

                Exit Sub

            End If

        Else
            ClearVariable()

            strMeldung += "Die gewählte Datei konnte NICHT korrekt geprüft werden!" + vbNewLine
            strMeldung += c_XMLXSDValidieren.Meldung + vbNewLine
            c_XMLXSDValidieren = Nothing
            txtTab1Meldung.Text = strMeldung

            Me.Cursor = Cursors.Default

            Exit Sub

        End If


        ' Quotes are doubled for the DataTable expression. Sorting by GueltigAb descending makes
        ' row 0 the book with the latest valid-from date when several books share the URI.
        newRows = dtPruefbuch.Select("ONLVSchemaNamespaceUri='" & strONLVNamespaceUri.Replace("'", "''") & "'", "GueltigAb DESC")
        If newRows.Length > 0 Then
            newRow = newRows(0)

            strIDPruefbuch = newRow.Item("IDPruefbuch").ToString
            strPruefbuchBezeichnung = newRow.Item("Bezeichnung").ToString

            strMeldung += "Es wurde ein gültiges Prüfbuch in den Daten gefunden." + vbNewLine
            strMeldung += "Es wurde das gültige Prüfbuch " & strPruefbuchBezeichnung & " zugeordnet." + vbNewLine

            txtTab1Meldung.Text = strMeldung
            ' The messages so far stay in txtTab1Meldung, and MakeDatenComplete appends to them on
            ' success.
            MakeDatenComplete(strIDPruefbuch)

            Me.Refresh()

        Else
            strMeldung += "Die ausgewählte ONLV Datei entspricht nicht dem Anwendungsbereich des RENBEDOR-Prüfbuches (LB-VI, Version 7 nach ÖNORM A2063:2015)." + vbNewLine

            ClearVariable()

            c_XMLXSDValidieren = Nothing
            txtTab1Meldung.Text = strMeldung

            Me.Cursor = Cursors.Default

            Exit Sub


        End If


    End Sub


    ''' <summary>
    ''' Reads the LB kennung and version from the document and returns True only for the accepted
    ''' kennung with version 7. The root is taken as the sibling after the first node, and that
    ''' first node must be the xml declaration. Without the declaration nothing is read, and the
    ''' result stays False. The root's prefix and namespace URI drive all tag lookups. Values are
    ''' read first from gliederung-lg, then from hg-liste or, if there is none, from a top-level
    ''' og-liste, and a later match overwrites an earlier one.
    ''' </summary>
    Private Function CheckXMLDatenVersion(ByRef myDocument As System.Xml.XmlDocument, ByRef strLBKennung As String, ByRef strVersionsnummer As String) As Boolean
        Dim bolResult As Boolean = False

        Dim bolGefunden As Boolean = False

        Dim XMLNode As System.Xml.XmlNode

        Dim strNamespaceName As String = ""
        Dim strNamespaceUri As String = ""
        Dim strNameNode As String = ""

        XMLNode = myDocument.FirstChild
        strNameNode = XMLNode.Name

        If strNameNode.ToLower = "xml" And Not IsNothing(XMLNode.NextSibling) Then
            'Namespace anhand der ersten Kind-Ebene erkennen
            Dim mySibling As System.Xml.XmlNode
            mySibling = XMLNode.NextSibling
            If IsNothing(mySibling) = False Then
                strNameNode = mySibling.Name
                If strNameNode <> "" Then
                    Dim myNameValues() As String
                    ' A root name such as "x:root" gives the prefix "x:", which is put in front of
                    ' every child name compared below. An unprefixed root leaves the prefix empty.
                    myNameValues = strNameNode.Split(":"c)
                    If myNameValues.Length > 1 Then
                        If myNameValues(0).ToString <> "" Then
                            strNamespaceName = myNameValues(0) & ":"
                        End If
                    End If
                End If
                strNamespaceUri = mySibling.NamespaceURI
            End If

            'Check Daten
            Dim myNodeList As System.Xml.XmlNodeList
            ' The single-argument lookup compares the full name including any prefix. Prefixed
            ' documents are therefore searched by local name and namespace URI instead.
            If strNamespaceUri <> "" Then
                myNodeList = myDocument.GetElementsByTagName("gliederung-lg", strNamespaceUri)
            Else
                myNodeList = myDocument.GetElementsByTagName("gliederung-lg")
            End If

            ' Only the first gliederung-lg is read, and only the lb elements among its direct
            ' children.
            If myNodeList.Count > 0 Then
                Dim myLB As String
                Dim strTempVersionsnummer As String

                myLB = ""
                strTempVersionsnummer = ""

                '<xsd:element name="lb">
                '<xsd:annotation>
                '<xsd:documentation>Dieses Element kennzeichnet einen oder mehrere Name-Wert-Paare der LB-Kennung.</xsd:documentation>
                '</xsd:annotation>
                '<xsd:complexType>
                '<xsd:sequence>
                '<xsd:element name="lbkennung">
                '<xsd:annotation>
                '<xsd:documentation>Dieses Element kennzeichnet die LB-Kennung.</xsd:documentation>
                '</xsd:annotation>
                '<xsd:simpleType>
                '<xsd:restriction base="xsd:string">
                '<xsd:enumeration value="RENBEDOR-VI"/>
                '</xsd:restriction>
                '</xsd:simpleType>
                '</xsd:element>
                '<xsd:element name="versionsnummer" minOccurs="0">
                '<xsd:annotation>
                '<xsd:documentation>Dieses Element kennzeichnet die Versionsnummer.</xsd:documentation>
                '</xsd:annotation>
                '</xsd:element>
                '<xsd:element name="datenlieferungsphase" minOccurs="0">
                '<xsd:annotation>
                '<xsd:documentation>Dieses Element kennzeichnet die Datenlieferungsphase.</xsd:documentation>
                '</xsd:annotation>
                '</xsd:element>
                '</xsd:sequence>
                '</xsd:complexType>
                '</xsd:element>

                For Each mySubNode As System.Xml.XmlNode In myNodeList.Item(0).ChildNodes
                    Select Case mySubNode.Name.ToLower
                        Case strNamespaceName & "lb"
                            For Each mySubSubNode As System.Xml.XmlNode In mySubNode.ChildNodes
                                Select Case mySubSubNode.Name.ToLower
                                    Case strNamespaceName & "lbkennung"
                                        myLB = mySubSubNode.InnerXml.ToString
                                    Case strNamespaceName & "versionsnummer"
                                        strTempVersionsnummer = mySubSubNode.InnerXml.ToString
                                End Select

                            Next

                    End Select

                Next

                ' Only an lb entry with kennung RENBEDOR-VI (any case) is taken. A missing
                ' versionsnummer leaves the version empty, which fails the version check below.
                If myLB.ToUpper = "RENBEDOR-VI" Then
                    strLBKennung = myLB

                    strVersionsnummer = ""
                    If strTempVersionsnummer <> "" Then
                        strVersionsnummer = strTempVersionsnummer
                    End If

                End If

            End If

            ' The hg-liste search follows here. Values it finds overwrite those taken from
            ' gliederung-lg.
            If Not bolGefunden Then
                If strNamespaceUri <> "" Then
                    myNodeList = myDocument.GetElementsByTagName("hg-liste", strNamespaceUri)
                Else
                    myNodeList = myDocument.GetElementsByTagName("hg-liste")
                End If

                ' Only the first hg-liste is walked. A top-level og-liste is searched only when
                ' the document has no hg-liste at all.
                If myNodeList.Count > 0 Then
                    CheckHGDaten(myDocument, myNodeList.Item(0).ChildNodes, strNamespaceName, strLBKennung, strVersionsnummer)

                Else
                    If strNamespaceUri <> "" Then
                        myNodeList = myDocument.GetElementsByTagName("og-liste", strNamespaceUri)
                    Else
                        myNodeList = myDocument.GetElementsByTagName("og-liste")
                    End If

                    If myNodeList.Count > 0 Then
                        CheckOGDaten(myDocument, myNodeList.Item(0).ChildNodes, strNamespaceName, strLBKennung, strVersionsnummer)

                    End If

                End If

            End If


        End If

        ' Passes only for RENBEDOR-VI with version "7" after trimming. " 7 " passes, "7.0" does
        ' not.
        If strLBKennung <> "" Then
            If strLBKennung.ToUpper = "RENBEDOR-VI" Then
                If Trim(strVersionsnummer) = "7" Then
                    bolResult = True
                End If
            End If

        End If


        Return bolResult

    End Function

    ''' <summary>
    ''' Walks the hg elements of one hg-liste and passes each hg's og-liste to CheckOGDaten, so
    ''' kennung and version flow back to the caller through the ByRef parameters. An hg without an
    ''' nr attribute is skipped. If an hg has several og-liste children, only the last one is used.
    ''' </summary>
    Private Sub CheckHGDaten(ByRef myDocument As System.Xml.XmlDocument, ByRef aktNodeList As System.Xml.XmlNodeList, ByVal strNamespaceName As String, ByRef strLBKennung As String, ByRef strVersionsnummer As String)
        Dim strNr As String
        Dim strNachfolger As String
        Dim strBezeichnung As String

        Dim strGuid As String

        For Each nodORDHG As System.Xml.XmlNode In aktNodeList

            strGuid = System.Guid.NewGuid.ToString()

            strNr = ""
            strNachfolger = ""
            strBezeichnung = ""

            If nodORDHG.Name = strNamespaceName & "hg" Then

                Dim attribcOrdnungsmerkmal As System.Xml.XmlAttributeCollection
                attribcOrdnungsmerkmal = nodORDHG.Attributes

                ' Only the first attribute named nr counts.
                For Each attribOrdnungsmerkmal As System.Xml.XmlAttribute In attribcOrdnungsmerkmal

                    If attribOrdnungsmerkmal.Name = "nr" Then
                        strNr = attribOrdnungsmerkmal.Value
                        Exit For

                    End If

                Next


                Dim myOGNodeList As System.Xml.XmlNodeList = Nothing
                For Each myHGNode As System.Xml.XmlNode In nodORDHG.ChildNodes
                    Select Case myHGNode.Name.ToLower
                        Case strNamespaceName & "og-liste"
                            myOGNodeList = myHGNode.ChildNodes
                    End Select


                Next

                ' An hg without og-liste has no lb entries to check.
                If strNr <> "" And Not IsNothing(myOGNodeList) Then
                    CheckOGDaten(myDocument, myOGNodeList, strNamespaceName, strLBKennung, strVersionsnummer)

                End If

            End If

        Next


    End Sub

    ''' <summary>
    ''' Every og element's lb entries are checked in document order, so the last RENBEDOR-VI entry
    ''' sets the kennung and version.
    ''' </summary>
    Private Sub CheckOGDaten(ByRef myDocument As System.Xml.XmlDocument, ByRef aktOGNodeList As System.Xml.XmlNodeList, ByVal strNamespaceName As String, ByRef strLBKennung As String, ByRef strVersionsnummer As String)
        Dim strNr As String
        Dim strNachfolger As String
        Dim strBezeichnung As String

        Dim strGuid As String


        For Each nodORDOG As System.Xml.XmlNode In aktOGNodeList

            strGuid = System.Guid.NewGuid.ToString()

            strNr = ""
            strNachfolger = ""
            strBezeichnung = ""

            ' Children that are not og elements, such as whitespace or comments, fail this name
            ' test. Unlike CheckHGDaten, no nr attribute is required here before the lb entries
            ' are read.
            If nodORDOG.Name = strNamespaceName & "og" Then

                Dim attribcOrdnungsmerkmal As System.Xml.XmlAttributeCollection
                attribcOrdnungsmerkmal = nodORDOG.Attributes

                For Each attribOrdnungsmerkmal As System.Xml.XmlAttribute In attribcOrdnungsmerkmal

                    If attribOrdnungsmerkmal.Name = "nr" Then
                        strNr = attribOrdnungsmerkmal.Value
                        Exit For

                    End If

                Next


                For Each myOGNode As System.Xml.XmlNode In nodORDOG.ChildNodes
                    Dim myLB As String
                    Dim strTempVersionsnummer As String
                    ' These are reset for each child, so an lb without a versionsnummer sets the
                    ' version to empty instead of keeping an earlier one. That empty version then
                    ' fails the check in CheckXMLDatenVersion.
                    myLB = ""
                    strTempVersionsnummer = ""

                    Select Case myOGNode.Name.ToLower
                        Case strNamespaceName & "lb"
                            For Each mySubSubNode As System.Xml.XmlNode In myOGNode.ChildNodes
                                Select Case mySubSubNode.Name.ToLower
                                    Case strNamespaceName & "lbkennung"
                                        myLB = mySubSubNode.InnerXml.ToString
                                    Case strNamespaceName & "versionsnummer"
                                        strTempVersionsnummer = mySubSubNode.InnerXml.ToString
                                End Select
                            Next

                    End Select

                    If myLB.ToUpper = "RENBEDOR-VI" Then
                        strLBKennung = myLB

                        strVersionsnummer = ""
                        If strTempVersionsnummer <> "" Then
                            strVersionsnummer = strTempVersionsnummer
                        End If

                    End If

                Next
            End If

        Next

    End Sub

    ''' <summary>
    ''' Loads the chosen book, validates the file against its schema, extracts the position,
    ''' document, tender and title data from the parsed document, fills aktProjektDetail and shows
    ''' [Weiter]. It needs c_XMLXSDValidieren to still hold the document parsed in FindPruefbuch. On
    ''' failure it clears the data and replaces the message text; on success it appends to it.
    ''' </summary>
    Private Sub MakeDatenComplete(ByVal strIDPruefbuch As String)
        Dim strMeldung As String = ""
        Dim myPruefbuchDetail As PruefbuchDetail

        myPruefbuchDetail = GetPruefbuch(strIDPruefbuch)

        ' GetPruefbuch reports failure through a non-empty strMeldung on the returned detail.
        If myPruefbuchDetail.strMeldung <> "" Then
            'Datensatz konnten nicht gelesen werden

            ClearVariable()

            strMeldung += "Die Prüfbuch-Daten konnten nicht gelesen werden." + vbNewLine
            c_XMLXSDValidieren = Nothing
            txtTab1Meldung.Text = strMeldung

            Me.Cursor = Cursors.Default

            Exit Sub

        End If

        ' The file is checked against the schema Base64 stored with the chosen book. The
        ' validator's Meldung carries the reason when the check fails.
        If c_XMLXSDValidieren.validateXML(strXMLONLVDatenBase64, myPruefbuchDetail.ONLVSchemaBase64) Then

            strMeldung += "Die Validierung gegen das Prüfbuch-Schema war erfolgreich." + vbNewLine
        Else

            ClearVariable()

            strMeldung += "Die Validierung gegen das Prüfbuch-Schema war NICHT erfolgreich." + vbNewLine
            strMeldung += c_XMLXSDValidieren.Meldung + vbNewLine
            c_XMLXSDValidieren = Nothing
            txtTab1Meldung.Text = strMeldung

            Me.Cursor = Cursors.Default

            Exit Sub
        End If


        Dim strHGOrdnungszahl As String = ""
        Dim strOGOrdnungszahl As String = ""

        Dim dtDatenExport As DataTable = New DataTable
        Dim bolOGLBUngueltig As Boolean = False
        ' dtDatenExport is filled with the file's positions. If bolOGLBUngueltig comes back True,
        ' it only adds a note at the end and does not stop the import.
        GetProjektLGULGPOS(c_XMLXSDValidieren.newXMLDocument, dtDatenExport, bolOGLBUngueltig)

        strHGOrdnungszahl = ""
        strOGOrdnungszahl = ""
        Dim strDokumentdaten As String = ""
        GetProjektDokumentdaten(c_XMLXSDValidieren.newXMLDocument, strDokumentdaten)


        '09.07.2015
        strHGOrdnungszahl = ""
        strOGOrdnungszahl = ""
        Dim strAusschreibungsdaten As String = "" 'Tabelle [staProjekteDaten], Spalte [Projektdaten] 
        GetProjektAusschreibungsdaten(c_XMLXSDValidieren.newXMLDocument, strAusschreibungsdaten)
        ' Tender data follow the document data after one blank line. If there are no document
        ' data, the tender data stand alone.
        If strAusschreibungsdaten <> "" Then
            If strDokumentdaten <> "" Then
                strDokumentdaten = strDokumentdaten & vbNewLine & vbNewLine & strAusschreibungsdaten
            Else
                strDokumentdaten = strAusschreibungsdaten

            End If

        End If
        '09.07.2015

        strHGOrdnungszahl = ""
        strOGOrdnungszahl = ""
        ' Emptied first so an earlier value cannot carry over when GetProjektTitel leaves it
        ' unchanged.
        strProjektkennung = ""
        GetProjektTitel(c_XMLXSDValidieren.newXMLDocument, strProjektkennung)


        ' A fresh GUID on every run makes each import a new project. Both timestamps are taken
        ' from Now at this point.
        aktProjektDetail.IDProjekt = System.Guid.NewGuid.ToString()
        aktProjektDetail.IDPruefbuch = strIDPruefbuch
        aktProjektDetail.Projektkennung = strProjektkennung
        aktProjektDetail.Projektdaten = strDokumentdaten
        aktProjektDetail.Beschreibung = ""
        aktProjektDetail.ONLVDatenBase64 = strXMLONLVDatenBase64
        aktProjektDetail.ONLVNamespaceUri = strONLVNamespaceUri
        aktProjektDetail.ONLVSchemaBase64 = myPruefbuchDetail.ONLVSchemaBase64
        aktProjektDetail.Erstelldatum = Now
        aktProjektDetail.Aenderung = Now
        aktProjektDetail.AenderungVon = strSYSArbeitsplatz

        aktProjektDetail.dtDatenExport = dtDatenExport

        If Not IsNothing(myPruefbuchDetail.dtDaten) Then
            aktProjektDetail.dtDatenPruefbuch = myPruefbuchDetail.dtDaten
        Else
            aktProjektDetail.dtDatenPruefbuch = Nothing
        End If

        aktProjektDetail.strMeldung = ""


        ' Clearing the fields loses nothing here, because the Base64 and the URI were already
        ' copied into aktProjektDetail.
        ClearVariable()

        strMeldung = vbNewLine + strMeldung + vbNewLine

        If bolOGLBUngueltig Then
            strMeldung += "In der ausgewählten Datei wurden OG Daten gefunden, welche nicht der RENBEDOR-VI zugeordnet sind." + vbNewLine + "Diese Datenbereiche wurden nicht importiert!" + vbNewLine + vbNewLine
        End If

        strMeldung += "Die ausgewählte Datei kann als neues Projekt abgespeichert werden." + vbNewLine + vbNewLine + "Drücken Sie den Button [Weiter] um das Projekt zu speichern."
        butWeiter.Visible = True

        c_XMLXSDValidieren = Nothing
        ' The += appends to the FindPruefbuch messages already shown, whereas the failure paths
        ' above replace the text with =.
        txtTab1Meldung.Text += strMeldung


    End Sub

    ''' <summary>
    ''' Forgets the loaded file and its namespace URI. aktProjektDetail keeps whatever was already
    ''' copied into it.
    ''' </summary>
    Private Sub ClearVariable()
        strXMLONLVDatenBase64 = ""
        strONLVNamespaceUri = ""

    End Sub

    Private Sub cmb_ItemNotInList(sender As Object, e As Infragistics.Win.UltraWinEditors.ValidationErrorEventArgs) Handles cmbIDPruefbuch.ItemNotInList
        ' VB treats an empty string as equal to Nothing, so an empty entry lets the focus leave
        ' the combo instead of holding it for a value not in the list.
        If e.InvalidText = Nothing Or e.InvalidText.Length = Nothing Then
            e.RetainFocus = False
        End If

    End Sub

    ''' <summary>
    ''' Choosing a book by hand reruns MakeDatenComplete with that book's key instead of the one
    ''' found by URI.
    ''' </summary>
    Private Sub cmb_ValueChanged(sender As Object, e As EventArgs) Handles cmbIDPruefbuch.ValueChanged

        If cmbIDPruefbuch.Text <> "" Then
            MakeDatenComplete(cmbIDPruefbuch.Value.ToString)
        End If

    End Sub


    Private Sub butTab1Proxy_Click(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Closing without [Weiter] leaves aktBOLGeaendert False and strIDProjekt empty.
    ''' </summary>
    Private Sub butTab1Abbruch_Click(sender As Object, e As EventArgs) Handles butTab1Abbruch.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Shows wait cursors on this form and on the main form while saving. On success the project ID
    ''' is published, the changed flag is set and the form closes. On failure the form stays open.
    ''' </summary>
    Private Sub butWeiter_Click(sender As Object, e As EventArgs) Handles butWeiter.Click
        Dim bolResult As Boolean = False

        aktfrmHaupt.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        bolResult = Datenschreiben()

        If bolResult Then
            strIDProjekt = aktProjektDetail.IDProjekt

            bolAktGeaendert = True

            Application.DoEvents()
            aktfrmHaupt.Cursor = Cursors.Default
            Application.DoEvents()
            Me.Close()

        End If

        ' This also runs after Close, so both cursors are reset on every path.
        Me.Cursor = Cursors.Default
        Application.DoEvents()
        aktfrmHaupt.Cursor = Cursors.Default
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Inserts one staProjekte row from aktProjektDetail on a new connection. Then, when both the
    ''' export table and the book table exist, it writes the inspection rows through
    ''' DatenschreibenProjektDaten on the same connection. It returns True only when the insert ran
    ''' and the second step, if called, returned True. If the second step fails, the project row is
    ''' already written but the result is False.
    ''' </summary>
    Private Function Datenschreiben() As Boolean
        Dim bolResult As Boolean
        Dim myDataAdapter As OleDbDataAdapter
        Dim myConnUserWrite As OleDbConnection
        Dim strSQL As String
        Dim newRow As DataRow
        Dim myCommand As OleDbCommand
        Dim myCommandBuilder As OleDbCommandBuilder
        Dim dtProjekt As DataTable

        Try
            ' If the connection cannot be opened, the error is shown, the form closes and False is
            ' returned.
            myConnUserWrite = New OleDbConnection(strConnectionUserWrite)
            myConnUserWrite.Open()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Me.Close()
            Return bolResult
        End Try

        dtProjekt = New DataTable
        bolResult = False

        Try
            strSQL = "SELECT IDProjekt, IDPruefbuch, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
            strSQL += " FROM staProjekte"
            ' Fill gives dtProjekt the columns of staProjekte, so NewRow below has the right
            ' schema. The empty-ID filter keeps existing projects out of the table.
            strSQL += " WHERE IDProjekt=''"
            myCommand = New OleDbCommand(strSQL, myConnUserWrite)
            Try
                myDataAdapter = New OleDbDataAdapter(myCommand)
                myDataAdapter.Fill(dtProjekt)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            Finally
                myDataAdapter.Dispose()
                myCommand.Dispose()
            End Try

            newRow = dtProjekt.NewRow()
            newRow.Item("IDProjekt") = aktProjektDetail.IDProjekt
            newRow.Item("IDPruefbuch") = aktProjektDetail.IDPruefbuch
            ' Projektkennung is cut to its first 255 characters. For example, a 300-character
            ' title is stored as characters 1 to 255.
            If aktProjektDetail.Projektkennung.Length > 255 Then
                newRow.Item("Projektkennung") = aktProjektDetail.Projektkennung.Substring(0, 255)
            Else
                newRow.Item("Projektkennung") = aktProjektDetail.Projektkennung
            End If
            newRow.Item("Projektdaten") = aktProjektDetail.Projektdaten
            newRow.Item("Beschreibung") = aktProjektDetail.Beschreibung
            newRow.Item("ONLVDaten") = aktProjektDetail.ONLVDatenBase64
            newRow.Item("ONLVNamespaceUri") = aktProjektDetail.ONLVNamespaceUri
            newRow.Item("ONLVSchema") = aktProjektDetail.ONLVSchemaBase64
            newRow.Item("Erstelldatum") = aktProjektDetail.Erstelldatum
            newRow.Item("Aenderung") = aktProjektDetail.Aenderung
            newRow.Item("AenderungVon") = aktProjektDetail.AenderungVon
            dtProjekt.Rows.Add(newRow)

            ' The command builder derives the INSERT from this full SELECT. Because dtProjekt
            ' holds only the one Added row, Update issues a single INSERT and the UPDATE command
            ' is not used.
            strSQL = "SELECT IDProjekt, IDPruefbuch, Projektkennung, Projektdaten, Beschreibung, ONLVDaten, ONLVNamespaceUri, ONLVSchema, Erstelldatum, Aenderung, AenderungVon"
            strSQL += " FROM staProjekte"
            myDataAdapter = New OleDbDataAdapter(strSQL, myConnUserWrite)
            myCommandBuilder = New OleDbCommandBuilder(myDataAdapter)
            myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
            myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()
            myDataAdapter.Update(dtProjekt)
            myCommandBuilder.Dispose()
            myDataAdapter.Dispose()
            dtProjekt.Dispose()

            ' Inspection items are written only when both the export table and the book data
            ' exist. If they fail, the result stays False.
            If Not IsNothing(aktProjektDetail.dtDatenExport) Then
                If Not IsNothing(aktProjektDetail.dtDatenPruefbuch) Then
                    If Not DatenschreibenProjektDaten(myConnUserWrite) Then Exit Try
                End If
            End If

            bolResult = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try

        myConnUserWrite.Close()
        myConnUserWrite.Dispose()

        Return bolResult

    End Function

    ''' <summary>
    ''' Builds dtDatenProjekt through MakePruefbuchDaten. It then joins each book row with the
    ''' export rows at the same LG, ULG, Pos and FPos and inserts one staProjekteDaten row per pair,
    ''' using the connection passed in. It returns False if dtDatenProjekt is missing or any step
    ''' throws.
    ''' </summary>
    Private Function DatenschreibenProjektDaten(ByRef myConnUserData As OleDbConnection) As Boolean
        MakePruefbuchDaten()

        Dim bolResult As Boolean
        Dim strSQL As String
        Dim myRow As DataRow
        Dim newRow As DataRow
        Dim myRows() As DataRow
        Dim myColumn As DataColumn
        Dim myDataAdapter As OleDbDataAdapter

        ' With no project data, bolResult keeps its default of False, which makes Datenschreiben
        ' report failure.
        If IsNothing(aktProjektDetail.dtDatenProjekt) Then
        Else
            Dim myCommand As OleDbCommand
            Dim myCommandBuilder As OleDbCommandBuilder
            Dim dtProjektDaten As DataTable = New DataTable

            bolResult = False

            Try
                strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                strSQL += " FROM staProjekteDaten"
                ' As in Datenschreiben, this Fill gives dtProjektDaten the table's columns to
                ' create rows from.
                strSQL += " WHERE IDProjektDaten=''"
                myCommand = New OleDbCommand(strSQL, myConnUserData)
                Try
                    myDataAdapter = New OleDbDataAdapter(myCommand)
                    myDataAdapter.Fill(dtProjektDaten)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly)
                Finally
                    myDataAdapter.Dispose()
                    myCommand.Dispose()
                End Try

                ' Book rows are walked sorted by LG, ULG, Pos and FPos, so inspection rows are
                ' added in position order.
                For Each myRow In aktProjektDetail.dtDatenProjekt.Select("", "LG, ULG, Pos, FPos")
                    Dim strLG As String = ""
                    Dim strULG As String = ""
                    Dim strPos As String = ""
                    Dim strFPos As String = ""
                    Dim strFilter As String = ""

                    If Not IsDBNull(myRow.Item("LG")) Then
                        strLG = myRow.Item("LG").ToString
                    End If
                    If Not IsDBNull(myRow.Item("ULG")) Then
                        strULG = myRow.Item("ULG").ToString
                    End If
                    If Not IsDBNull(myRow.Item("Pos")) Then
                        strPos = myRow.Item("Pos").ToString
                    End If
                    If Not IsDBNull(myRow.Item("FPos")) Then
                        strFPos = myRow.Item("FPos").ToString
                    End If

                    ' LG, ULG and Pos are left-padded to two characters before they are compared.
                    ' "5" becomes "005" and then "05", while "123" becomes "00123" and then "23".
                    ' An empty value matches an empty or NULL column instead.
                    If strLG.Length > 0 Then
                        strLG = "00" & strLG
                        strLG = strLG.Substring(strLG.Length - 2, 2)
                        strFilter = strFilter & "LG='" & strLG & "' AND "
                    Else
                        strFilter += "(LG='' OR LG is NULL) AND "
                    End If

                    If strULG.Length > 0 Then
                        strULG = "00" & strULG
                        strULG = strULG.Substring(strULG.Length - 2, 2)
                        strFilter = strFilter & "ULG='" & strULG & "' AND "
                    Else
                        strFilter += "(ULG='' OR ULG is NULL) AND "
                    End If

                    If strPos.Length > 0 Then
                        strPos = "00" & strPos
                        strPos = strPos.Substring(strPos.Length - 2, 2)
                        strFilter = strFilter & "Pos='" & strPos & "' AND "
                    Else
                        strFilter += "(Pos='' OR Pos is NULL) AND "
                    End If

                    ' FPos is compared only when it is set, with its quotes doubled. An empty FPos
                    ' matches any FPos.
                    If strFPos.Length > 0 Then
                        strFilter = strFilter & "FPos='" & strFPos.Replace("'", "''") & "' AND "
                    End If

                    ' The three fixed clauses always make the filter longer than five characters,
                    ' and cutting the last five removes the trailing " AND ". For example, LG 3,
                    ' ULG 12 and an empty Pos give LG='03' AND ULG='12' AND (Pos='' OR Pos is
                    ' NULL).
                    If strFilter.Length > 5 Then
                        strFilter = strFilter.Substring(0, strFilter.Length - 5)

                        myRows = aktProjektDetail.dtDatenExport.Select(strFilter, "")
                        For Each myExportRow As DataRow In myRows
                            ' A row is reused only when one with the export row's IDProjekteDaten
                            ' already exists in dtProjektDaten. Otherwise a new row is added with
                            ' a fresh GUID and its identity, heading and quantity columns.
                            Dim myFoundRows() As DataRow = dtProjektDaten.Select("IDProjektDaten='" & myExportRow.Item("IDProjekteDaten") & "'", "")
                            If myFoundRows.Length > 0 Then
                                newRow = myFoundRows(0)
                            Else
                                newRow = dtProjektDaten.NewRow()
                                dtProjektDaten.Rows.Add(newRow)

                                newRow.Item("IDProjektDaten") = System.Guid.NewGuid.ToString()
                                newRow.Item("IDProjekt") = aktProjektDetail.IDProjekt
                                ' HG and OG names come from the export row's Ueberschrift columns,
                                ' while LG through LGULFPos come from the book row.
                                newRow.Item("HG") = myExportRow.Item("HG")
                                newRow.Item("HGBezeichnung") = myExportRow.Item("HGUeberschrift")
                                newRow.Item("OG") = myExportRow.Item("OG")
                                newRow.Item("OGBezeichnung") = myExportRow.Item("OGUeberschrift")
                                newRow.Item("LG") = myRow.Item("LG")
                                newRow.Item("ULG") = myRow.Item("ULG")
                                newRow.Item("Pos") = myRow.Item("Pos")
                                newRow.Item("FPos") = myRow.Item("FPos")
                                newRow.Item("LGULFPos") = myRow.Item("LGULFPos")
                                newRow.Item("Bezeichnung") = myExportRow.Item("Bezeichnung")
                                newRow.Item("Einheit") = myExportRow.Item("Einheit")
                                newRow.Item("Leistungsteil") = myExportRow.Item("Leistungsteil")
                                newRow.Item("LVMenge") = myExportRow.Item("LVMenge")
                            End If

                            ' The inspection columns and the change stamp are written for new and
                            ' reused rows alike.
                            newRow.Item("Zeile") = myRow.Item("Zeile")
                            newRow.Item("Pruefgut") = myRow.Item("Pruefgut")
                            newRow.Item("Pruefart") = myRow.Item("Pruefart")
                            newRow.Item("Kurzbeschreibung") = myRow.Item("Kurzbeschreibung")
                            newRow.Item("Beschreibung") = myRow.Item("Beschreibung")
                            newRow.Item("Haeufigkeit") = myRow.Item("Haeufigkeit")
                            newRow.Item("Veranlassung") = myRow.Item("Veranlassung")
                            newRow.Item("Durchführung") = myRow.Item("Durchführung")
                            newRow.Item("Kostentragung") = myRow.Item("Kostentragung")
                            newRow.Item("Grundlagen") = myRow.Item("Grundlagen")
                            newRow.Item("Hilfsmittel") = myRow.Item("Hilfsmittel")
                            newRow.Item("Dokumentation") = myRow.Item("Dokumentation")
                            newRow.Item("Bemerkung") = myRow.Item("Bemerkung")
                            newRow.Item("Aenderung") = Now
                            newRow.Item("AenderungVon") = strSYSArbeitsplatz
                        Next

                    End If

                Next

                ' Every row in dtProjektDaten is in the Added state, so Update sends an INSERT for
                ' each of them.
                strSQL = "SELECT IDProjektDaten, IDProjekt, HG, HGBezeichnung, OG, OGBezeichnung, LG, ULG, Pos, FPos, LGULFPos, Bezeichnung, Herkunftskennzeichen, Einheit, Normalposition, Leistungsteil, LVMenge, Zeile, Pruefgut, Pruefart, Kurzbeschreibung, Beschreibung, Haeufigkeit, Veranlassung, Durchführung, Kostentragung, Grundlagen, Hilfsmittel, Dokumentation, Bemerkung, Aenderung, AenderungVon"
                strSQL += " FROM staProjekteDaten"
                myDataAdapter = New OleDbDataAdapter(strSQL, myConnUserData)
                myCommandBuilder = New OleDbCommandBuilder(myDataAdapter)
                myDataAdapter.InsertCommand = myCommandBuilder.GetInsertCommand()
                myDataAdapter.UpdateCommand = myCommandBuilder.GetUpdateCommand()
                myDataAdapter.Update(dtProjektDaten)
                myCommandBuilder.Dispose()
                myDataAdapter.Dispose()
                dtProjektDaten.Dispose()

                bolResult = True
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly)
            End Try
        End If

        Return bolResult

    End Function

    ''' <summary>
    ''' Builds dtDatenProjekt from a copy of the book data, keeping only rows for which
    ''' dtDatenExport has at least one row with the same LG, ULG, Pos and FPos. A temporary gefunden
    ''' column marks the matches and is removed again afterwards. The book table itself is left
    ''' unchanged, and the function returns True when it completes.
    ''' </summary>
    Private Function MakePruefbuchDaten() As Boolean
        Dim bolResult As Boolean = False
        Dim myRow As DataRow
        Dim myRows() As DataRow
        Dim dtDaten As DataTable = aktProjektDetail.dtDatenPruefbuch.Copy()

        ' The flag column exists only on the copy.
        dtDaten.Columns.Add("gefunden", System.Type.GetType("System.Boolean"))

        For Each myRow In dtDaten.Rows
            myRow.Item("gefunden") = False
        Next
        ' Accepting here turns every row Unchanged. Delete below then marks rows instead of
        ' removing them at once, so the For Each over Rows is not disturbed.
        dtDaten.AcceptChanges()

        For Each myRow In dtDaten.Rows
            Dim strLG As String = ""
            Dim strULG As String = ""
            Dim strPos As String = ""
            Dim strFPos As String = ""
            Dim strFilter As String = ""

            If Not IsDBNull(myRow.Item("LG")) Then
                strLG = myRow.Item("LG").ToString
            End If
            If Not IsDBNull(myRow.Item("ULG")) Then
                strULG = myRow.Item("ULG").ToString
            End If
            If Not IsDBNull(myRow.Item("Pos")) Then
                strPos = myRow.Item("Pos").ToString
            End If
            If Not IsDBNull(myRow.Item("FPos")) Then
                strFPos = myRow.Item("FPos").ToString
            End If

            ' This uses the same padding and filter as DatenschreibenProjektDaten. The two must
            ' stay alike, so that a book row kept here also finds its export rows there.
            If strLG.Length > 0 Then
                strLG = "00" & strLG
                strLG = strLG.Substring(strLG.Length - 2, 2)
                strFilter = strFilter & "LG='" & strLG & "' AND "
            Else
                strFilter += "(LG='' OR LG is NULL) AND "
            End If

            If strULG.Length > 0 Then
                strULG = "00" & strULG
                strULG = strULG.Substring(strULG.Length - 2, 2)
                strFilter = strFilter & "ULG='" & strULG & "' AND "
            Else
                strFilter += "(ULG='' OR ULG is NULL) AND "
            End If

            If strPos.Length > 0 Then
                strPos = "00" & strPos
                strPos = strPos.Substring(strPos.Length - 2, 2)
                strFilter = strFilter & "Pos='" & strPos & "' AND "
            Else
                strFilter += "(Pos='' OR Pos is NULL) AND "
            End If

            If strFPos.Length > 0 Then
                strFilter = strFilter & "FPos='" & strFPos.Replace("'", "''") & "' AND "
            End If

            If strFilter.Length > 5 Then
                strFilter = strFilter.Substring(0, strFilter.Length - 5)

                ' One matching export row is enough to keep the book row.
                myRows = aktProjektDetail.dtDatenExport.Select(strFilter, "")
                If myRows.Length > 0 Then
                    myRow.Item("gefunden") = True
                End If
            End If
        Next
        dtDaten.AcceptChanges()

        For Each myRow In dtDaten.Rows
            If myRow.Item("gefunden") = False Then
                myRow.Delete()
            End If
        Next
        ' This AcceptChanges removes the rows marked as Deleted.
        dtDaten.AcceptChanges()

        dtDaten.Columns.Remove("gefunden")
        dtDaten.AcceptChanges()

        ' DatenschreibenProjektDaten reads this filtered copy right after the call.
        aktProjektDetail.dtDatenProjekt = dtDaten

        bolResult = True

        Return bolResult

    End Function


#End Region


End Class
