' Stand-in for the vendor's SOAP web service, which is also the licence server, called by the
' program's client RENBEDORPruefbuch (src/RENBEDORPruef.vb). Listens on 127.0.0.1 only, answers the
' SOAP 1.1 calls (document/literal, wrapped) by hand, always refuses licences, and serves the update
' file (a placeholder unless the config names a real one) at /RENBEDORPruef7/getit.aspx?P=<file name>.
Module modRENBEDORPruefService

    Private Const strNS As String = "http://msdn.microsoft.com/vbasic/"
    Private Const strSoapNS As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private strUpdateDatei As String

    Private Function strEinstellung(ByVal strName As String, ByVal strStandard As String) As String
        Dim strWert As String = Configuration.ConfigurationManager.AppSettings(strName)
        Return If(String.IsNullOrEmpty(strWert), strStandard, strWert)
    End Function

    Sub Main(ByVal args() As String)
        Dim strPort As String = If(args.Length > 0, args(0), strEinstellung("Port", "8731"))
        strUpdateDatei = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strEinstellung("UpdateDatei", "RENBEDORPruefUpdate.exe"))
        If Not File.Exists(strUpdateDatei) Then File.WriteAllText(strUpdateDatei, "Platzhalter des RENBEDORPruefService (Stand-in), keine echte Setup-Datei." & vbCrLf)
        Dim aktListener As New HttpListener
        aktListener.Prefixes.Add("http://127.0.0.1:" & strPort & "/")
        aktListener.Start()
        Console.WriteLine("RENBEDORPruefService (Stand-in) auf http://127.0.0.1:" & strPort & "/")
        Do
            Dim aktKontext As HttpListenerContext = aktListener.GetContext()
            Try
                Bearbeiten(aktKontext.Request, aktKontext.Response)
            Catch ex As Exception
                Console.WriteLine("Fehler: " & ex.Message)
            End Try
            aktKontext.Response.Close()
        Loop
    End Sub

    Private Sub Bearbeiten(ByVal aktAnfrage As HttpListenerRequest, ByVal aktAntwort As HttpListenerResponse)
        If aktAnfrage.HttpMethod = "GET" Then
            ' Download of the update file: only its own name is served.
            If aktAnfrage.Url.AbsolutePath.ToLower = "/renbedorpruef7/getit.aspx" AndAlso aktAnfrage.QueryString("P") = Path.GetFileName(strUpdateDatei) Then
                Console.WriteLine("getit.aspx")
                Dim bytDatei() As Byte = File.ReadAllBytes(strUpdateDatei)
                aktAntwort.ContentType = "application/octet-stream"
                aktAntwort.ContentLength64 = bytDatei.Length
                aktAntwort.OutputStream.Write(bytDatei, 0, bytDatei.Length)
            Else
                Console.WriteLine("GET " & aktAnfrage.RawUrl & ": 404")
                aktAntwort.StatusCode = 404
            End If
            Exit Sub
        End If
        ' The whole body is read (the DataSet of UpdateStart/AppProblemMeldung too); its content is not used.
        Dim aktDokument As New XmlDocument
        aktDokument.Load(aktAnfrage.InputStream)
        Dim strAction As String = If(aktAnfrage.Headers("SOAPAction"), "").Trim(""""c)
        Dim strMethode As String = If(strAction.StartsWith(strNS), strAction.Substring(strNS.Length), strAction)
        Console.WriteLine(strMethode)
        Select Case strMethode
            Case "CheckSoftware"
                Antworten(aktAntwort, strMethode, Double.Parse(strEinstellung("SoftwareVersion", "1"), Globalization.CultureInfo.InvariantCulture))
            Case "CheckPruefVersion"
                Antworten(aktAntwort, strMethode, "strMeldung", "", "strVersion", strClientInfoEncrypt(strEinstellung("PruefVersion", "1.0.01")), _
                          "strPfad", strClientInfoEncrypt(Path.GetFileName(strUpdateDatei)), "dblFileSize", New FileInfo(strUpdateDatei).Length)
            Case "ShowLicense"
                Antworten(aktAntwort, strMethode, "strMeldung", "Der Lizenzkey ist nicht bekannt.")
            Case "AktivateAppLicense"
                Antworten(aktAntwort, strMethode, "strMeldung", "Die Aktivierung wurde abgelehnt: der Lizenzkey ist nicht bekannt.")
            Case "DeAktivateAppLicense"
                Antworten(aktAntwort, strMethode, False)
            Case "CheckAppLizenz"
                Antworten(aktAntwort, strMethode, "bolGueltig", False, "strMeldung", "Die Lizenz ist nicht gültig.")
            Case "UpdateStart"
                Antworten(aktAntwort, strMethode, "bolInOrdnung", False, "strMeldung", "Es liegt keine gültige Lizenz vor.", "strIntern", Guid.NewGuid.ToString)
            Case "UpdateServerDaten"
                Antworten(aktAntwort, strMethode, "strMeldung", "Ohne gültige Lizenz werden keine Daten geliefert.")
            Case "UpdateEnde"
                Antworten(aktAntwort, strMethode, True)
            Case "AppProblemMeldung"
                Antworten(aktAntwort, strMethode, "bolInOrdnung", False)
            Case Else
                Antworten(aktAntwort, Nothing, "Unbekannte SOAPAction: " & strAction)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the SOAP envelope: for a method its &lt;Method&gt;Response/&lt;Method&gt;Result with either one
    ''' simple value or name/value pairs of the result's fields; for strMethode Nothing a fault.
    ''' </summary>
    Private Sub Antworten(ByVal aktAntwort As HttpListenerResponse, ByVal strMethode As String, ByVal ParamArray arrWerte() As Object)
        Dim aktPuffer As New MemoryStream
        Using w As XmlWriter = XmlWriter.Create(aktPuffer, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
            w.WriteStartElement("soap", "Envelope", strSoapNS)
            w.WriteStartElement("Body", strSoapNS)
            If strMethode Is Nothing Then
                aktAntwort.StatusCode = 500
                w.WriteStartElement("Fault", strSoapNS)
                w.WriteElementString("faultcode", "soap:Client")
                w.WriteElementString("faultstring", arrWerte(0))
            Else
                w.WriteStartElement(strMethode & "Response", strNS)
                w.WriteStartElement(strMethode & "Result", strNS)
                If arrWerte.Length = 1 Then w.WriteValue(arrWerte(0))
                For i As Integer = 1 To arrWerte.Length - 1 Step 2
                    w.WriteStartElement(arrWerte(i - 1), strNS)
                    w.WriteValue(arrWerte(i))
                    w.WriteEndElement()
                Next
            End If
            w.WriteEndDocument()
        End Using
        aktAntwort.ContentType = "text/xml; charset=utf-8"
        aktAntwort.ContentLength64 = aktPuffer.Length
        aktPuffer.WriteTo(aktAntwort.OutputStream)
    End Sub

End Module
