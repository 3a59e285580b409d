' Platzhalter: wird mit seinem Issue ausgebaut.
Module modONLV4Import
    Public Sub ONLV4Import(ByRef ds As DataSet, ByRef myDocument As System.Xml.XmlDocument, ByVal strGUID As String, ByRef bolEntfernteDatensaetze As Boolean)
    End Sub
End Module
