Module modGetNode

    ' Suche in einem Node zu einem bestimmten Pfad
    Public Function GetNodeByPathName(ByRef aktStartNode As Xml.XmlNode, ByVal strPfad As String) As Xml.XmlNode
        ' Stays Nothing when no descendant matches; the start node's own name is never compared.
        Dim ZielNode As Xml.XmlNode = Nothing

        FindeNode(aktStartNode, ZielNode, strPfad, "")

        Return ZielNode

    End Function

    Private Sub FindeNode(ByRef aktNodeHaupt As Xml.XmlNode, ByRef aktZielNode As Xml.XmlNode, ByVal strPfad As String, ByVal strAktPfad As String)
        Dim aktNode As Xml.XmlNode

        ' Stops further descent once a match has been set.
        If Not IsNothing(aktZielNode) Then
            Exit Sub    ' Aber sofort wenn das Ziel gefunden wurde
        End If

        For Each aktNode In aktNodeHaupt.ChildNodes
            ' Hier localname benutzen, nicht name
            Dim ElementName As String = ""
            ElementName = aktNode.LocalName.ToString

            ' Names are joined without separators, so different chains such as "ab" then "c" and
            ' "a" then "bc" both match "abc".
            If strAktPfad & ElementName = strPfad Then  ' strAktPfad endet ohne "\"
                aktZielNode = aktNode
                Exit For
            Else
                FindeNode(aktNode, aktZielNode, strPfad, strAktPfad & ElementName)
            End If
        Next
    End Sub

End Module
