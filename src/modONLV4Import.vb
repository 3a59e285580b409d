Imports System.Xml

Module modONLV4Import

    ''' <summary>
    ''' Liest das ONLV-Dokument (ÖNORM A2063) in die Tabellen staProjekteHG, -OG, -LG, -ULG, -ULGPos und
    ''' -ULGPosFolgePos, wie ONLV4MakeListe sie liest. Fehlende HG- und OG-Ebenen stehen als "nv"; OG einer
    ''' anderen LB als RENBEDOR-VI werden ausgelassen und setzen bolEntfernteDatensaetze.
    ''' </summary>
    Public Sub ONLV4Import(ByRef ds As DataSet, ByRef myDocument As System.Xml.XmlDocument, ByVal strGUID As String, ByRef bolEntfernteDatensaetze As Boolean)
        ' All six tables get String columns in the order own ID, parent ID, number, values, which
        ' is the order ZeileSchreiben writes. The DataSet must not already hold tables with these
        ' names, or Tables.Add throws.
        TabelleAnlegen(ds, "staProjekteHG", "IDProjekteHG,IDProjekte,HGNr,HGUeberschrift")
        TabelleAnlegen(ds, "staProjekteOG", "IDProjekteOG,IDProjekteHG,OGNr,OGUeberschrift")
        TabelleAnlegen(ds, "staProjekteLG", "IDProjekteLG,IDProjekteOG,LGNr,LGUeberschrift")
        TabelleAnlegen(ds, "staProjekteULG", "IDProjekteULG,IDProjekteLG,ULGNr,ULGUeberschrift")
        TabelleAnlegen(ds, "staProjekteULGPos", "IDProjekteULGPos,IDProjekteULG,GrundtextNr,Stichwort,Einheit,Leistungsteil,LVMenge")
        TabelleAnlegen(ds, "staProjekteULGPosFolgePos", "IDProjekteULGPosFolgePos,IDProjekteULGPos,FolgepositionNr,Stichwort,Einheit,Leistungsteil,LVMenge")

        ' Tags are looked up in the root element's namespace anywhere in the document, and only
        ' the first list found is read.
        Dim strNamespaceUri As String = myDocument.DocumentElement.NamespaceURI
        Dim nlListe As XmlNodeList = myDocument.GetElementsByTagName("hg-liste", strNamespaceUri)
        If nlListe.Count > 0 Then
            ' Hauptgruppen link to the project through strGUID, which is stored as their parent
            ' ID.
            For Each nodHG As XmlNode In Kinder(nlListe(0), "", "hg")
                Dim strIDHG As String = ZeileSchreiben(ds, "staProjekteHG", strGUID, Attribut(nodHG, "nr"), Wert(nodHG, "hg-eigenschaftenueberschrift"))
                OGLesen(ds, Kinder(nodHG, "og-liste", "og"), strIDHG, bolEntfernteDatensaetze)
            Next
        Else
            ' Ohne Hauptgruppen: eine HG "nv"; ohne Obergruppen zusätzlich eine OG "nv"
            Dim strIDHG As String = ZeileSchreiben(ds, "staProjekteHG", strGUID, "nv", "nv")
            nlListe = myDocument.GetElementsByTagName("og-liste", strNamespaceUri)
            If nlListe.Count > 0 Then
                OGLesen(ds, Kinder(nlListe(0), "", "og"), strIDHG, bolEntfernteDatensaetze)
            Else
                nlListe = myDocument.GetElementsByTagName("gliederung-lg", strNamespaceUri)
                ' The OG nv is written even when no gliederung-lg exists, which leaves HG and OG
                ' rows without any LG.
                Dim strIDOG As String = ZeileSchreiben(ds, "staProjekteOG", strIDHG, "nv", "nv")
                If nlListe.Count > 0 Then LGLesen(ds, nlListe(0), strIDOG)
            End If
        End If
    End Sub

    Private Sub OGLesen(ByVal ds As DataSet, ByVal arrOG() As XmlNode, ByVal strIDHG As String, ByRef bolEntfernteDatensaetze As Boolean)
        For Each nodOG As XmlNode In arrOG
            ' Nur OG, deren LB-Kennung RENBEDOR-VI ist
            If Kinder(nodOG, "", "lb").Any(Function(n) Wert(n, "lbkennung").ToUpper = "RENBEDOR-VI") Then
                ' The OG row is written only for a kept OG, and its ID becomes the parent of its
                ' LGs.
                LGLesen(ds, nodOG, ZeileSchreiben(ds, "staProjekteOG", strIDHG, Attribut(nodOG, "nr"), Wert(nodOG, "og-eigenschaftenueberschrift")))
            Else
                bolEntfernteDatensaetze = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' LG, ULG, Positionen (grundtextnr; Werte einer ungeteilten Position) und Folgepositionen unter nodEltern.
    ''' </summary>
    Private Sub LGLesen(ByVal ds As DataSet, ByVal nodEltern As XmlNode, ByVal strIDOG As String)
        For Each nodLG As XmlNode In Kinder(nodEltern, "lg-liste", "lg")
            Dim strIDLG As String = ZeileSchreiben(ds, "staProjekteLG", strIDOG, Attribut(nodLG, "nr"), Wert(nodLG, "lg-eigenschaftenueberschrift"))
            For Each nodULG As XmlNode In Kinder(nodLG, "ulg-liste", "ulg")
                Dim strIDULG As String = ZeileSchreiben(ds, "staProjekteULG", strIDLG, Attribut(nodULG, "nr"), Wert(nodULG, "ulg-eigenschaftenueberschrift"))
                For Each nodPos As XmlNode In Kinder(nodULG, "positionen", "grundtextnr")
                    ' When the properties node is missing, PositionWerte still returns four empty
                    ' strings, because Wert returns an empty string for Nothing.
                    Dim strIDPos As String = ZeileSchreiben(ds, "staProjekteULGPos", strIDULG, Attribut(nodPos, "nr"), PositionWerte(GetNodeByPathName(nodPos, "ungeteiltepositionpos-eigenschaften")))
                    For Each nodFPos As XmlNode In Kinder(nodPos, "", "folgeposition")
                        ' Folgepositionen take their number from the ftnr attribute. Their new ID
                        ' is not needed, since nothing is stored below them.
                        ZeileSchreiben(ds, "staProjekteULGPosFolgePos", strIDPos, Attribut(nodFPos, "ftnr"), PositionWerte(GetNodeByPathName(nodFPos, "pos-eigenschaften")))
                    Next
                Next
            Next
        Next
    End Sub

    ' Stichwort, Einheit, Leistungsteil und LV-Menge aus pos-eigenschaften
    Private Function PositionWerte(ByVal nodEigenschaften As XmlNode) As String()
        ' The order of these four names must match the columns after GrundtextNr or
        ' FolgepositionNr. LV-Menge stays text and is not parsed.
        Return {"stichwort", "einheit", "leistungsteil", "lvmenge"}.Select(Function(s) Wert(nodEigenschaften, s)).ToArray()
    End Function

    Private Sub TabelleAnlegen(ByVal ds As DataSet, ByVal strTabelle As String, ByVal strSpalten As String)
        Dim dtAkt As DataTable = ds.Tables.Add(strTabelle)
        ' Names are not trimmed, so the column lists must not contain spaces after the commas.
        For Each strSpalte As String In strSpalten.Split(","c)
            dtAkt.Columns.Add(strSpalte, GetType(String))
        Next
    End Sub

    ''' <summary>
    ''' Neue Zeile: eigene ID, ID der Elternzeile, dann die Werte. Gibt die neue ID zurück.
    ''' </summary>
    Private Function ZeileSchreiben(ByVal ds As DataSet, ByVal strTabelle As String, ByVal strIDEltern As String, ByVal strNr As String, ParamArray arrWerte() As String) As String
        ' Each row gets a fresh GUID. The tables link only through these IDs, so each import
        ' produces new ones.
        Dim strID As String = Guid.NewGuid.ToString
        ' Three fixed values are followed by the parameters: seven values for a position row with
        ' its four values, and four for a group row with its heading.
        ds.Tables(strTabelle).Rows.Add(New Object() {strID, strIDEltern, strNr}.Concat(arrWerte).ToArray())
        Return strID
    End Function

    ' Kindelemente namens strName, unter dem Knoten strListe (leer: direkt unter nodAkt)
    Private Function Kinder(ByVal nodAkt As XmlNode, ByVal strListe As String, ByVal strName As String) As XmlNode()
        If strListe <> "" Then nodAkt = GetNodeByPathName(nodAkt, strListe)
        ' A missing list node gives an empty array, so the loops over it simply do not run.
        If IsNothing(nodAkt) Then Return New XmlNode() {}
        ' Compares LocalName, so namespace prefixes do not matter. Only direct children are
        ' checked, and text or comment nodes never match.
        Return nodAkt.ChildNodes.Cast(Of XmlNode).Where(Function(n) n.LocalName = strName).ToArray()
    End Function

    Private Function Wert(ByVal nodAkt As XmlNode, ByVal strPfad As String) As String
        If IsNothing(nodAkt) Then Return ""
        Dim nodWert As XmlNode = GetNodeByPathName(nodAkt, strPfad)
        ' Missing nodes give an empty string rather than Nothing, so callers can call ToUpper on
        ' the value or store it directly.
        Return If(IsNothing(nodWert), "", nodWert.InnerText.Trim)
    End Function

    Private Function Attribut(ByVal nodAkt As XmlNode, ByVal strName As String) As String
        ' A missing attribute gives an empty number.
        Return If(nodAkt.Attributes(strName)?.Value, "")
    End Function

End Module
