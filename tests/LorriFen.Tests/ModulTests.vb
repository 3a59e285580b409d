''' <summary>
''' Regeln der Module, auf denen die Jobs ruhen: Schlüsselprüfung (nur ungültige Schlüssel),
''' Verschlüsselung, Server/Client-Abgleich und XSD-Validierung.
''' </summary>
Public Class ModulTests

    ''' <summary>Schema eines Prüfbuchs für die Tests (Namensraum urn:test:onlv).</summary>
    Friend Const strTestXsd As String = "<?xml version=""1.0"" encoding=""utf-8""?><xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""urn:test:onlv"" xmlns=""urn:test:onlv"" elementFormDefault=""qualified""><xs:element name=""onlv""><xs:complexType><xs:sequence><xs:element name=""pos"" type=""xs:int"" maxOccurs=""unbounded""/></xs:sequence></xs:complexType></xs:element></xs:schema>"

    ''' <summary>modAppLizenz (fünf Gruppen) und modLizenz (sechs Gruppen, dazu der Zusatzschlüssel), nur ungültige Schlüssel.</summary>
    <Fact>
    Public Sub SchluesselUngueltigGebenFehler()
        ' The well-formed five-group key gives True; four groups, or a six-character last group,
        ' give False.
        Assert.True(CheckAppKey("11111-22222-33333-44444-55555"))
        Assert.False(CheckAppKey("11111-22222-33333-44444"))
        Assert.False(CheckAppKey("11111-22222-33333-44444-555555"))
        ' CheckKey expects six groups, so the five-group shape that CheckAppKey accepts gives
        ' False here.
        Assert.True(CheckKey("11111-22222-33333-44444-55555-66666"))
        Assert.False(CheckKey("11111-22222-33333-44444-55555"))
        ' Die Zerlegung mit falscher Gruppenzahl bleibt leer
        Assert.Equal("", GetAppLizenzkeyDetail("1-2-3-4").AppLizenzkey)
        ' Each parser gets a group count other than its own, for example four groups for the app
        ' licence key, and must return its default: an empty key, a zero customer number or
        ' bolGueltig False.
        Assert.Equal(0L, GetAppRegistrierkeyDetail("1-2-3-4-5-6").intKunde)
        Assert.False(GetAppFreischaltkeyDetail("1-2").bolGueltig)
        Assert.Equal("", GetLizenzkeyDetail("1-2-3-4-5").Lizenzkey)
        Assert.Equal("", GetRegistrierkeyDetail("1-2-3").Registrierkey)
        Assert.False(GetFreischaltkeyDetail("1-2-3-4-5-6-7").bolGueltig)
        Assert.Equal(0L, GetLizenzkeyZusatzDetail("1").intZusatzWert)
        ' Unbekannte Zeichen werden zu Leerzeichen, eine Gruppe fehlt, ein Schlüssel ist leer
        Dim strDrei As String = "Ungültiger Lizenzschlüssel!" & vbCrLf & "Ungültiger Aktivierungsschlüssel!" & vbCrLf & "Ungültiger Freischaltschlüssel!" & vbCrLf
        ' The licence key has no known characters, the activation key has only one group and the
        ' release key is empty, so each of the three parts adds its line to strMeldung.
        Dim aktDetail = GetAppLizenzGesamtDetail("Kunde", "Ort", "ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ", "11111", "")
        Assert.Equal(strDrei, aktDetail.strMeldung)
        Assert.False(aktDetail.bolGueltig)
        ' A failed combined check leaves AppLizenzkey empty.
        Assert.Equal("", aktDetail.AppLizenzkey)
        Const strFalsch As String = "ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ-ZZZZZ"
        ' In the six-group variant an empty additional key adds no line, but an invalid one
        ' appends a fourth line after the same three, as the next assertion shows.
        Assert.Equal(strDrei, GetLizenzGesamtDetail("Kunde", "Ort", strFalsch, "11111", "", "").strMeldung)
        Assert.Equal(strDrei & "Ungültiger Zusatzschlüssel!" & vbCrLf, GetLizenzGesamtDetail("Kunde", "Ort", strFalsch, strFalsch, strFalsch, strFalsch).strMeldung)
        ' An invalid licence key gives only a message and an empty strKey, with no registration
        ' key built.
        Dim aktKey = MakeAppRegistrierkey("Kunde", "Ort", "12345-12345-12345-12345-12345")
        Assert.Equal("Ungültiger AppLizenzschlüssel!", aktKey.strMeldung)
        Assert.Equal("", aktKey.strKey)
        aktKey = MakeRegistrierkey("Kunde", "Ort", "12345")
        Assert.Equal("Ungültiger Lizenzschlüssel!", aktKey.strMeldung)
        Assert.Equal("", aktKey.strKey)
    End Sub

    <Fact>
    Public Sub VerschluesselungHinUndZurueck()
        Dim strText As String = "Kennwort äöü ß 1234"
        ' strEncrypt ends its output with the marker that strDecrypt uses to recognise encrypted
        ' text, and the plain text must not show through.
        Dim strGeheim As String = strEncrypt(strText)
        Assert.EndsWith("||", strGeheim)
        Assert.DoesNotContain("Kennwort", strGeheim)
        Assert.Equal(strText, strDecrypt(strGeheim))
        ' Ohne Endmarke gilt der Text als unverschlüsselt
        Assert.Equal("Klartext", strDecrypt("Klartext"))
        ' The bare marker with nothing before it is also returned unchanged.
        Assert.Equal("||", strDecrypt("||"))
        ' The client-info pair uses no such marker, so its round trip is checked on its own.
        Dim strInfo As String = strClientInfoEncrypt(strText)
        Assert.DoesNotContain("||", strInfo)
        Assert.Equal(strText, strClientInfoDecrypt(strInfo))
    End Sub

    ''' <summary>Server- und Client-Tabelle: Spalten ID, Bezeichnung, Datum, Aktiv (+ Zusatzspalten); der Client hat dazu md5FGDCheck und die up-Kennungen.</summary>
    Private Shared Function Abgleichsdaten(ByVal bolClient As Boolean, ParamArray arrZusatz() As String) As DataSet
        ' Both data sets hold a single table named tab, which is why every compare call below
        ' passes tab as the table and ID as the key column.
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("tab")
        dt.Columns.Add("ID", GetType(String))
        dt.Columns.Add("Bezeichnung", GetType(String))
        dt.Columns.Add("Datum", GetType(Date))
        dt.Columns.Add("Aktiv", GetType(Boolean))
        For Each strSpalte As String In arrZusatz
            ' An extra column name ending in datum makes a Date column and any other makes a
            ' String column; for example, Ausgabedatum is Date and md5FGD is String.
            dt.Columns.Add(strSpalte, If(strSpalte.EndsWith("datum"), GetType(Date), GetType(String)))
        Next
        If bolClient Then
            ' Only the client table has the checksum and the four up flags; the flags are Boolean
            ' and remain DBNull until a compare sets them.
            For Each strSpalte As String In {"md5FGDCheck", "upAenderung", "upNeu", "upDownload", "upDelete"}
                dt.Columns.Add(strSpalte, If(strSpalte.StartsWith("up"), GetType(Boolean), GetType(String)))
            Next
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Values fill columns by position, so callers must list them in column order; columns past the
    ''' last value stay DBNull.
    ''' </summary>
    Private Shared Sub Zeile(ByVal ds As DataSet, ParamArray arrWerte() As Object)
        Dim row As DataRow = ds.Tables("tab").NewRow()
        For i As Integer = 0 To arrWerte.Length - 1
            ' Only Nothing becomes DBNull here, while False and an empty string are stored as
            ' given, which the D rows rely on.
            row(i) = If(arrWerte(i), DBNull.Value)
        Next
        ds.Tables("tab").Rows.Add(row)
    End Sub

    Private Shared Function Kennungen(ByVal ds As DataSet, ByVal strID As String) As String
        ' Taking the first match means the ID must exist; an unknown ID throws instead of
        ' returning a value.
        Dim row As DataRow = ds.Tables("tab").Select("ID = '" & strID & "'")(0)
        ' Each flag is written as 1 for True, 0 for False and - for DBNull, in the order change,
        ' new, download, delete; for example, a row marked changed and deleted gives 1,-,-,1.
        Return String.Join(",", {"upAenderung", "upNeu", "upDownload", "upDelete"}.Select(Function(s) If(IsDBNull(row(s)), "-", If(CBool(row(s)), "1", "0"))))
    End Function

    <Fact>
    Public Sub AbgleichOhneDateiUndDelete()
        Dim datTag As New Date(2024, 3, 1)
        Dim dsServer = Abgleichsdaten(False), dsClient = Abgleichsdaten(True)
        ' A differs only in Bezeichnung, B exists only on the server, C exists only on the client,
        ' and D differs only as DBNull against an empty string and False.
        Zeile(dsServer, "A", "neu", datTag, True)
        Zeile(dsServer, "B", "neu", datTag, False)
        Zeile(dsServer, "D", "", datTag, Nothing)
        Zeile(dsClient, "A", "alt", datTag, True)
        Zeile(dsClient, "C", "weg", datTag, True)
        Zeile(dsClient, "D", Nothing, datTag, False)
        Dim bolAenderungen As Boolean = False
        ' The compare without files runs before the delete compare; bolAenderungen comes back
        ' True, so both calls can set it for the caller.
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAenderungen, "tab", "ID", Now)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAenderungen, "tab", "ID")
        Assert.True(bolAenderungen)
        Assert.Equal("1,0,0,0", Kennungen(dsClient, "A"))
        Assert.Equal("neu", dsClient.Tables("tab").Select("ID = 'A'")(0)("Bezeichnung"))
        Assert.Equal("1,1,0,0", Kennungen(dsClient, "B"))
        ' C is marked changed and deleted, while its new and download flags stay unset.
        Assert.Equal("1,-,-,1", Kennungen(dsClient, "C"))
        ' NULL gegen "" bzw. False ist keine Änderung
        Assert.Equal("-,-,-,-", Kennungen(dsClient, "D"))
        ' Ein zweiter Abgleich findet nichts mehr
        dsClient.Tables("tab").Rows.Remove(dsClient.Tables("tab").Select("ID = 'C'")(0))
        ' After the first pass A and B match the server, and with C removed the second pass must
        ' leave bolAenderungen False.
        bolAenderungen = False
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolAenderungen, "tab", "ID", Now)
        MakeDetailVergleichDelete(dsServer, dsClient, bolAenderungen, "tab", "ID")
        Assert.False(bolAenderungen)
    End Sub

    <Fact>
    Public Sub AbgleichMitDatei()
        Dim datTag As New Date(2024, 3, 1)
        ' The extra columns are ArtikelDatei, Ausgabedatum and md5FGD; Ausgabedatum becomes Date
        ' because of its suffix.
        Dim dsServer = Abgleichsdaten(False, "ArtikelDatei", "Ausgabedatum", "md5FGD")
        Dim dsClient = Abgleichsdaten(True, "ArtikelDatei", "Ausgabedatum", "md5FGD")
        ' Each pair varies one thing: A only the case of the checksum, B the checksum, C an empty
        ' server file name, D the Bezeichnung, E a date one day later, F has no client row, and G
        ' has an empty server file name plus a new Bezeichnung.
        Zeile(dsServer, "A", "x", datTag, True, "a.pdf", datTag, "ab12")
        Zeile(dsClient, "A", "x", datTag, True, "a.pdf", datTag, "AB12")
        Zeile(dsServer, "B", "x", datTag, True, "a.pdf", datTag, "ff00")
        Zeile(dsClient, "B", "x", datTag, True, "a.pdf", datTag, "ab12")
        Zeile(dsServer, "C", "x", datTag, True, "", datTag, "ab12")
        Zeile(dsClient, "C", "x", datTag, True, "c.pdf", datTag, "ab12")
        Zeile(dsServer, "D", "neu", datTag, True, "a.pdf", datTag, "ab12")
        Zeile(dsClient, "D", "alt", datTag, True, "a.pdf", datTag, "ab12")
        Zeile(dsServer, "E", "x", datTag, True, "a.pdf", datTag.AddDays(1), "ab12")
        Zeile(dsClient, "E", "x", datTag, True, "a.pdf", datTag, "ab12")
        Zeile(dsServer, "F", "x", datTag, True, "f.pdf", datTag, "ab12")
        Zeile(dsServer, "G", "neu", datTag, True, "", datTag, "ab12")
        Zeile(dsClient, "G", "alt", datTag, True, "g.pdf", datTag, "ab12")
        ' Fassungen: Artikel (Update), Detail mit Datei (auch nur Inhalt), Produktversionen (Datei*-Spalten)
        For Each strFassung As String In {"App", "Datei", "Inhalt", "Produkt"}
            ' Each variant works on copies, so flags and values set by one compare do not reach
            ' the next.
            Dim dsS = dsServer.Copy(), dsC = dsClient.Copy()
            Dim bolAenderungen As Boolean = False
            Select Case strFassung
                Case "App" : MakeAppDetailVergleichMitDatei(dsS, dsC, bolAenderungen, "tab", "ID", Now)
                Case "Produkt"
                    ' The product-version compare gets file columns named with the Datei prefix,
                    ' so ArtikelDatei is renamed on both copies before the call.
                    dsS.Tables("tab").Columns("ArtikelDatei").ColumnName = "DateiDatei"
                    dsC.Tables("tab").Columns("ArtikelDatei").ColumnName = "DateiDatei"
                    MakeDetailVergleichProduktVersionen(dsS, dsC, bolAenderungen, "tab", "ID", Now, False)
                ' Datei and Inhalt share MakeDetailVergleichMitDatei, and the last argument is
                ' True only for Inhalt.
                Case Else : MakeDetailVergleichMitDatei(dsS, dsC, bolAenderungen, "tab", "ID", Now, strFassung = "Inhalt")
            End Select
            Assert.True(bolAenderungen)
            ' A differs only in the case of the checksum and is never flagged, so the comparison
            ' ignores case.
            Assert.Equal("-,-,-,-", Kennungen(dsC, "A"))
            ' Nur die Prüfsumme anders: übernommen und neu zu laden beim Artikel und beim Detail mit Datei
            Assert.Equal(If(strFassung = "Datei" Or strFassung = "App", "1,0,1,0", If(strFassung = "Inhalt", "-,-,-,-", "1,0,0,0")), Kennungen(dsC, "B"))
            ' Where the server checksum is taken over, it is stored in upper case, ff00 becoming
            ' FF00; the Inhalt and Produkt variants keep the client's AB12.
            Assert.Equal(If(strFassung = "Datei" Or strFassung = "App", "FF00", "AB12"), dsC.Tables("tab").Select("ID = 'B'")(0)("md5FGD"))
            ' An empty server file name does not clear the client's link, so C, which differs only
            ' there, stays unflagged.
            Assert.Equal("-,-,-,-", Kennungen(dsC, "C"))
            Assert.Equal("1,0,0,0", Kennungen(dsC, "D"))
            ' A later Ausgabedatum marks E as changed and to download in every variant, and the
            ' new date is copied into the client row.
            Assert.Equal("1,0,1,0", Kennungen(dsC, "E"))
            Assert.Equal(datTag.AddDays(1), dsC.Tables("tab").Select("ID = 'E'")(0)("Ausgabedatum"))
            ' F has no client row, so it is added and flagged as changed, new and to download.
            Assert.Equal("1,1,1,0", Kennungen(dsC, "F"))
            ' Wiederhergestellter Link bleibt, auch wenn eine andere Spalte sich ändert
            Assert.Equal("1,0,0,0", Kennungen(dsC, "G"))
            ' G keeps g.pdf even though its Bezeichnung is updated; the column is DateiDatei in
            ' the product variant because of the rename above.
            Assert.Equal("g.pdf", dsC.Tables("tab").Select("ID = 'G'")(0)(If(strFassung = "Produkt", "DateiDatei", "ArtikelDatei")))
        Next
    End Sub

    ''' <summary>modOpenFile: das eingetragene Öffnen-Kommando mit Schalter; ein entferntes Programm bleibt still.</summary>
    <Fact>
    Public Sub DateiMitDemEingetragenenProgrammOeffnen()
        Dim strOrdner As String = NeuerDatenordner(False)
        Dim strProgramm As String = Path.Combine(strOrdner, "oeffnen.sh")
        Dim strAufruf As String = Path.Combine(strOrdner, "aufruf.txt")
        Dim strDatei As String = Path.Combine(strOrdner, "Projekt 1.lftest")
        ' The script writes all its arguments into aufruf.txt, which shows how it was called.
        File.WriteAllText(strProgramm, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & strAufruf & """" & vbLf)
        ' ACCESSPERMS grants read, write and execute to everyone, which makes the script runnable.
        Mono.Unix.Native.Syscall.chmod(strProgramm, Mono.Unix.Native.FilePermissions.ACCESSPERMS)
        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(".lftest").SetValue("", "LorriFen.Test")
        ' The new extension is mapped to a file type whose open command runs the script with -n
        ' and the quoted file path in place of %1.
        Microsoft.Win32.Registry.ClassesRoot.CreateSubKey("LorriFen.Test\shell\open\command").SetValue("", """" & strProgramm & """ -n ""%1""")
        MakeFileOpen(strDatei)
        ' The script runs in its own process, so the test polls until the output file exists and
        ' is not empty.
        Assert.True(Warten(Function() File.Exists(strAufruf) AndAlso File.ReadAllText(strAufruf) <> ""))
        ' Monos Shell lässt das erste Argument nach dem Programm fallen, daher nur die Datei
        Assert.EndsWith(strDatei, File.ReadAllText(strAufruf).Trim())
        ' With the script deleted, the second open must return without throwing; nothing else is
        ' checked.
        File.Delete(strProgramm)
        MakeFileOpen(strDatei)
    End Sub

    <Fact>
    Public Sub XmlGegenXsdValidieren()
        ' validateXML takes both the document and the schema as Base64 text, so both go through
        ' LoadTextToBase64.
        Dim strXsd As String = LoadTextToBase64(strTestXsd)
        Dim aktPruefer As New clsXMLXSDValidieren
        ' Two integer pos elements in the schema's namespace are valid; on success newXMLDocument
        ' holds the parsed document and Meldung stays empty.
        Assert.True(aktPruefer.validateXML(LoadTextToBase64("<onlv xmlns=""urn:test:onlv""><pos>1</pos><pos>2</pos></onlv>"), strXsd))
        Assert.Equal("onlv", aktPruefer.newXMLDocument.DocumentElement.LocalName)
        Assert.Equal("", aktPruefer.Meldung)
        ' A non-numeric pos still loads but fails validation, which gives the validation message
        ' rather than the load message.
        Assert.False(aktPruefer.validateXML(LoadTextToBase64("<onlv xmlns=""urn:test:onlv""><pos>eins</pos></onlv>"), strXsd))
        Assert.Contains("XML-XSD Validierungsfehler", aktPruefer.Meldung)
        ' A fresh instance is used, so the Nothing check on newXMLDocument below depends only on
        ' the failed load.
        aktPruefer = New clsXMLXSDValidieren
        ' The closing onlv tag is missing, so the text cannot be loaded at all.
        Assert.False(aktPruefer.validateXML(LoadTextToBase64("<onlv xmlns=""urn:test:onlv""><pos>1</pos>"), strXsd))
        Assert.Contains("XML-Dokument Ladefehler", aktPruefer.Meldung)
        Assert.Null(aktPruefer.newXMLDocument)
        ' Prüfbuch ohne Schema
        aktPruefer = New clsXMLXSDValidieren
        ' An empty schema string gives the schema integration message instead of a validation
        ' result.
        Assert.False(aktPruefer.validateXML(LoadTextToBase64("<onlv xmlns=""urn:test:onlv""><pos>1</pos></onlv>"), ""))
        Assert.Contains("XSD-Schema Integrationsfehler", aktPruefer.Meldung)
    End Sub

End Class
