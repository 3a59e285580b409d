' Checks XML documents and XSD schemas for well-formedness and validity, taking input either as a
' file path or as a Base64 string, and writes every problem as a timestamped line into a message
' log. Each public check first sets the pass flag to True. Validation callbacks or catch blocks
' then set it to False, and the check returns the flag. The flag is therefore reset on every call,
' but the log keeps growing until SetNothing or the Meldung setter clears it. validateXML and
' MakeXMLDocumentTextFromBase64 also keep the loaded XmlDocument, and the latter also records the
' declared encoding, the namespace after the declaration and the decoded text.
Imports System.Text
Imports System.IO
Imports System.Xml
Public Class clsXMLXSDValidieren
    ''' <summary>
    ''' Accumulated message log; writertbox only ever appends to it, so it holds every message since
    ''' New, SetNothing or the last assignment through Meldung.
    ''' </summary>
    Private c_Meldung As String = ""
    ''' <summary>
    ''' Pass flag shared by all checks and both event handlers; the initializer True is overwritten
    ''' by New, so it reads False until a check has run.
    ''' </summary>
    Private c_InOrdnung As Boolean = True
    ''' <summary>
    ''' Filled only by validateXML once the schema set compiles, and by
    ''' MakeXMLDocumentTextFromBase64 once the prolog is read; both clear it first.
    ''' </summary>
    Private c_XMLDocument As XmlDocument
    Private c_XMLDocumentText As String = ""
    Private c_Encoding As String = ""   'Wird nur im Fall der XML-Datei benutzt ....
    ''' <summary>
    ''' Holds the namespace URI of the node directly after the XML declaration, and stays empty when
    ''' the document has no declaration.
    ''' </summary>
    Private c_NamespaceUri As String = ""   'Nur im Fall der XML-Datei ausgefuellt 

    ''' <summary>
    ''' Starts with the pass flag False, so InOrdnung reports failure until some check has set it.
    ''' </summary>
    Public Sub New()
        c_Meldung = ""
        c_InOrdnung = False
        c_XMLDocument = Nothing      'Hier wird das XML-Dokument hineinkommen, wenn es passt ...
        c_XMLDocumentText = ""
        c_Encoding = ""
        c_NamespaceUri = ""
    End Sub

    ''' <summary>
    ''' Puts every field back to the state New leaves, which also empties the accumulated log
    ''' between runs.
    ''' </summary>
    Public Sub SetNothing()
        c_Meldung = ""
        c_InOrdnung = False
        c_XMLDocument = Nothing      'Hier wird das XML-Dokument hineinkommen, wenn es passt ...
        c_XMLDocumentText = ""
        c_Encoding = ""
        c_NamespaceUri = ""
    End Sub


    Public Property Meldung() As String
        Get
            Meldung = c_Meldung
        End Get
        Set(ByVal Value As String)
            c_Meldung = Value
        End Set
    End Property

    Public Property InOrdnung() As Boolean
        Get
            InOrdnung = c_InOrdnung
        End Get
        Set(ByVal Value As Boolean)
            c_InOrdnung = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing unless the last validateXML or MakeXMLDocumentTextFromBase64 call got past loading;
    ''' it cannot be set from outside.
    ''' </summary>
    Public ReadOnly Property newXMLDocument() As XmlDocument
        Get
            newXMLDocument = c_XMLDocument
        End Get
    End Property

    Public Property XMLDocumentText() As String
        Get
            XMLDocumentText = c_XMLDocumentText
        End Get
        Set(ByVal Value As String)
            c_XMLDocumentText = Value
        End Set
    End Property

    Public Property XMLEncoding() As String
        Get
            XMLEncoding = c_Encoding
        End Get
        Set(ByVal Value As String)
            c_Encoding = Value
        End Set
    End Property

    Public Property XMLNamespaceUri() As String
        Get
            XMLNamespaceUri = c_NamespaceUri
        End Get
        Set(ByVal Value As String)
            c_NamespaceUri = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends one line made of timestamp, space, message and newline after the existing log, e.g.
    ''' "dd.MM.yyyy HH:mm:ss Validierungsfehler: &lt;message&gt;", so entries appear oldest first.
    ''' </summary>
    Private Sub writertbox(ByVal instr As String)
        Dim sbmeld As StringBuilder = New StringBuilder()
        sbmeld.Append(c_Meldung)
        ' HH is the 24-hour clock, so a time of 14:05:09 is written as 14:05:09.
        sbmeld.Append(Now().ToString("dd.MM.yyyy HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo) & " " & instr & vbNewLine)
        c_Meldung = sbmeld.ToString
    End Sub

    ''' <summary>
    ''' Validates a file against whatever schema or DTD the document itself references, using
    ''' XmlValidatingReader; returns the flag left by ValidationCallBack.
    ''' </summary>
    Public Function validateXMLFilepath(ByVal strXMLFilePath As String) As Boolean
        ' A missing or unreadable path throws to the caller, either here or on the first Read;
        ' nothing is written to the log in that case.
        Dim instream As New XmlTextReader(strXMLFilePath)
        Dim intxtreader As New XmlValidatingReader(instream)

        AddHandler intxtreader.ValidationEventHandler, New System.Xml.Schema.ValidationEventHandler( _
            AddressOf Me.ValidationCallBack)

        ' Reset just before reading, so only callbacks raised by this document count toward the
        ' result.
        c_InOrdnung = True
        ' Validation happens only while reading, so this empty loop is what drives it. Malformed
        ' XML throws from Read instead of raising the callback; the file is closed either way.
        Try
            While intxtreader.Read()
            End While
        Finally
            intxtreader.Close()
        End Try
        validateXMLFilepath = c_InOrdnung
    End Function

    ''' <summary>
    ''' Does the same check as validateXMLFilepath, but on Base64-decoded bytes; a string that is
    ''' not valid Base64 throws from FromBase64String before anything is logged.
    ''' </summary>
    Public Function validateXMLBase64(ByVal strXMLBase64 As String) As Boolean
        Dim tmpArray() As Byte
        Dim tmpMemStream As MemoryStream
        Dim intxtreader As XmlValidatingReader
        Dim tmpXMLReader As XmlReader
        Dim tmpxmldoc As XmlDocument

        'Byte-Array aus Base64 erzeugen  
        tmpArray = Convert.FromBase64String(strXMLBase64)
        tmpMemStream = New MemoryStream(tmpArray)

        ' If the reader cannot be created, the error is logged and the jump skips the result
        ' assignment, so the function returns its default False.
        Try
            tmpXMLReader = XmlReader.Create(tmpMemStream)
        Catch exc As Exception
            c_InOrdnung = False
            writertbox("XSD-Dokument Ladefehler: " & exc.Message)
            tmpMemStream.Close()
            tmpMemStream.Dispose()
            c_XMLDocument = Nothing
            GoTo EndFkt
        End Try

        intxtreader = New XmlValidatingReader(tmpXMLReader)

        AddHandler intxtreader.ValidationEventHandler, New System.Xml.Schema.ValidationEventHandler( _
            AddressOf Me.ValidationCallBack)

        c_InOrdnung = True
        ' The read loop drives validation; there is no Try around it here, so malformed XML throws
        ' from Read to the caller.
        While intxtreader.Read()
        End While
        intxtreader.Close()
        tmpMemStream.Close()
        tmpMemStream.Dispose()

        validateXMLBase64 = c_InOrdnung
EndFkt:
    End Function

    ''' <summary>
    ''' Parses an XSD file and then compiles it; both steps report problems through
    ''' ValidationCallBack, so a schema that parses but fails compilation still returns False.
    ''' </summary>
    Public Function validateXSDFilepath(ByVal strXSDFilePath As String) As Boolean
        Dim reader As StreamReader

        c_InOrdnung = True

        Try
            reader = New StreamReader(strXSDFilePath)
            Dim firstschema As System.Xml.Schema.XmlSchema = System.Xml.Schema.XmlSchema.Read(reader, New System.Xml.Schema.ValidationEventHandler(AddressOf ValidationCallBack))
            firstschema.Compile(New System.Xml.Schema.ValidationEventHandler(AddressOf ValidationCallBack))
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
        validateXSDFilepath = c_InOrdnung
    End Function

    ''' <summary>
    ''' Base64 counterpart of validateXSDFilepath; the decoded bytes are parsed straight from a
    ''' memory stream.
    ''' </summary>
    Public Function validateXSDBase64(ByVal strXSDBase64 As String) As Boolean
        Dim tmpArray() As Byte
        Dim tmpMemStream As MemoryStream
        Dim ms As MemoryStream

        'Byte-Array aus Base64 erzeugen  
        tmpArray = Convert.FromBase64String(strXSDBase64)
        tmpMemStream = New MemoryStream(tmpArray)

        c_InOrdnung = True

        Try
            Dim firstschema As System.Xml.Schema.XmlSchema = System.Xml.Schema.XmlSchema.Read(tmpMemStream, New System.Xml.Schema.ValidationEventHandler(AddressOf ValidationCallBack))
            firstschema.Compile(New System.Xml.Schema.ValidationEventHandler(AddressOf ValidationCallBack))
        Finally
            ' The stream is released in Finally, whether parsing and compiling succeed or throw.
            tmpMemStream.Close()
            tmpMemStream.Dispose()
        End Try
        validateXSDBase64 = c_InOrdnung
    End Function

    ''' <summary>
    ''' Used by the four single-document checks; it ignores severity, so warnings fail a check just
    ''' as errors do.
    ''' </summary>
    Private Sub ValidationCallBack(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
        c_InOrdnung = False
        writertbox("Validierungsfehler: " & args.Message)
    End Sub

    ''' <summary>
    ''' Loads the Base64 XML into an XmlDocument, adds the Base64 XSD to that document's schema set
    ''' and validates the whole tree. Each loading failure logs its own message prefix and jumps
    ''' past the result assignment, so the function returns False.
    ''' </summary>
    Public Function validateXML(ByVal strXMLBase64 As String, ByVal strXSDBase64 As String) As Boolean
        Dim tmpArray() As Byte
        Dim tmpMemStreamXML As MemoryStream
        Dim tmpXmlDoc As XmlDocument

        c_XMLDocument = Nothing
        c_InOrdnung = True

        'Base 64 String zur XML konvertieren
        tmpArray = Convert.FromBase64String(strXMLBase64)
        tmpMemStreamXML = New MemoryStream(tmpArray)

        'XML laden
        tmpXmlDoc = New XmlDocument()
        ' With no resolver, loading does not fetch external DTDs or entities that the document
        ' references.
        tmpXmlDoc.XmlResolver = Nothing
        Try
            tmpXmlDoc.Load(tmpMemStreamXML)
        Catch exc As Exception
            c_InOrdnung = False
            writertbox("XML-Dokument Ladefehler: " & exc.Message)
            tmpMemStreamXML.Close()
            tmpMemStreamXML.Dispose()
            c_XMLDocument = Nothing
            GoTo EndFkt
        End Try
        tmpMemStreamXML.Close()
        tmpMemStreamXML.Dispose()

        'XSD zur xmlschema konvertieren
        Dim tmpArrayXSD() As Byte
        Dim tmpMemStreamXSD As MemoryStream
        tmpArrayXSD = Convert.FromBase64String(strXSDBase64)
        'Memory-Stream erzeugen
        tmpMemStreamXSD = New MemoryStream(tmpArrayXSD)

        'XSD laden
        Dim tmpxmlReaderXSD As XmlReader
        Try
            tmpxmlReaderXSD = XmlReader.Create(tmpMemStreamXSD)
        Catch exc As Exception
            c_InOrdnung = False
            writertbox("XSD-Dokument Ladefehler: " & exc.Message)
            tmpMemStreamXSD.Close()
            tmpMemStreamXSD.Dispose()
            c_XMLDocument = Nothing
            GoTo EndFkt
        End Try

        'Schema laden und zur richtigen XML ziehen
        Try
            ' Passing Nothing as the namespace makes the schema's own targetNamespace apply; a
            ' schema that cannot be read throws here and is logged as an integration error.
            tmpXmlDoc.Schemas.Add(Nothing, tmpxmlReaderXSD)
        Catch exc As Exception
            c_InOrdnung = False
            writertbox("XSD-Schema Integrationsfehler: " & exc.Message)
            tmpMemStreamXSD.Close()
            tmpMemStreamXSD.Dispose()
            c_XMLDocument = Nothing
            GoTo EndFkt
        End Try
        tmpMemStreamXSD.Close()
        tmpMemStreamXSD.Dispose()

        'Event handler erzeugen und validieren starten
        Dim NotifyEventHandler As New System.Xml.Schema.ValidationEventHandler(AddressOf XMLXSDValidationEventHandler)

        ' Validate reports each problem to XMLXSDValidationEventHandler instead of throwing, so
        ' every error and warning lands in the log and in the flag.
        tmpXmlDoc.Validate(NotifyEventHandler)

        Try
            ' A compile exception here is logged and skips storing the document, so newXMLDocument
            ' stays Nothing.
            tmpXmlDoc.Schemas.Compile()     'Compileintensiv!
        Catch exc As Exception
            c_InOrdnung = False
            writertbox("XML-XSD Kompilierungsfehler: " & exc.Message)
            tmpMemStreamXML.Close()
            tmpMemStreamXML.Dispose()
            c_XMLDocument = Nothing
            GoTo EndFkt
        End Try

        ' Stored even when validation reported errors, because only exceptions skip this line;
        ' callers must check the returned flag before using the document.
        c_XMLDocument = tmpXmlDoc   'Als Ergebnis übernehmen

        validateXML = c_InOrdnung
EndFkt:
    End Function
    ''' <summary>
    ''' Looks at severity, but Error and Warning both set the flag to False; only the log prefix
    ''' differs, so any warning makes validateXML return False.
    ''' </summary>
    Private Sub XMLXSDValidationEventHandler(ByVal sender As Object, ByVal e As System.Xml.Schema.ValidationEventArgs)
        Select Case e.Severity
            Case Schema.XmlSeverityType.Error
                c_InOrdnung = False
                writertbox("XML-XSD Validierungsfehler: " & e.Message)
            Case Schema.XmlSeverityType.Warning
                c_InOrdnung = False
                writertbox("XML-XSD Validierungswarnung: " & e.Message)
        End Select
    End Sub

    ''' <summary>
    ''' Decodes Base64 XML and parses it to check that it is well formed. Then it reads the encoding
    ''' from the XML declaration and the namespace of the node after it, and turns the raw bytes
    ''' into text using that encoding.
    ''' </summary>
    Public Function MakeXMLDocumentTextFromBase64(ByVal strXMLBase64 As String) As Boolean
        Dim tmpArray() As Byte
        Dim tmpMemStreamXML As MemoryStream
        Dim tmpXmlDoc As XmlDocument

        c_XMLDocument = Nothing      'Hier wird das XML-Dokument hineinkommen, wenn es passt ...
        c_XMLDocumentText = ""
        c_InOrdnung = True
        c_Encoding = ""
        c_NamespaceUri = ""

        'Base 64 String zur XML konvertieren
        tmpArray = Convert.FromBase64String(strXMLBase64)
        tmpMemStreamXML = New MemoryStream(tmpArray)

        'XML laden
        tmpXmlDoc = New XmlDocument()
        tmpXmlDoc.XmlResolver = Nothing
        Try
            tmpXmlDoc.Load(tmpMemStreamXML)
        Catch exc As Exception
            c_InOrdnung = False
            writertbox("XML-Dokument Ladefehler: " & exc.Message)
            tmpMemStreamXML.Close()
            tmpMemStreamXML.Dispose()
            c_XMLDocument = Nothing
            GoTo EndFkt
        End Try
        tmpMemStreamXML.Close()
        tmpMemStreamXML.Dispose()

        'XMLDocument gewonnen, nun Encoding holen 

        Dim tmpNode As XmlNode
        Dim tmpstrEncoding As String = ""
        Dim tmpstrNamespaceUri As String = ""

        Try
            ' FirstChild is the declaration only when the document has one; otherwise Case Else
            ' leaves encoding and namespace empty.
            tmpNode = tmpXmlDoc.FirstChild
            Select Case tmpNode.Name.ToLower
                Case "xml"
                    If Not IsNothing(tmpNode.Attributes) Then
                        If Not IsNothing(tmpNode.Attributes("encoding")) Then
                            tmpstrEncoding = tmpNode.Attributes("encoding").Value
                        End If
                    End If
                    ' Takes the namespace of whatever node directly follows the declaration, e.g.
                    ' "urn:a" for a root element written as <r xmlns="urn:a">.
                    If Not IsNothing(tmpNode.NextSibling) Then
                        Dim tmpNode2 As XmlNode = tmpNode.NextSibling
                        If Not IsNothing(tmpNode2) Then
                            tmpstrNamespaceUri = tmpNode2.NamespaceURI
                        End If
                    End If
                Case Else
                    'Nichts
            End Select
        Catch exc As Exception
            ' A read error is logged, but c_InOrdnung stays True; the jump skips the result
            ' assignment, so the function still returns False and the document is not kept.
            writertbox("XML-Dokument Lesefehler: " & exc.Message)
            GoTo EndFkt
        End Try

        c_XMLDocument = tmpXmlDoc

        c_Encoding = tmpstrEncoding
        c_NamespaceUri = tmpstrNamespaceUri

        ' The original bytes are decoded, not the document's OuterXml, so the text stays as
        ' received; e.g. encoding="ISO-8859-1" decodes them as Latin-1, while no declaration or no
        ' encoding attribute falls back to UTF-8.
        If tmpstrEncoding <> "" Then
            c_XMLDocumentText = System.Text.Encoding.GetEncoding(tmpstrEncoding).GetString(tmpArray)
        Else
            c_XMLDocumentText = System.Text.Encoding.UTF8.GetString(tmpArray)   'Im Zweifel UTF-8
        End If

        MakeXMLDocumentTextFromBase64 = c_InOrdnung
EndFkt:
    End Function

End Class
