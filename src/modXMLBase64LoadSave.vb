''' <summary>
''' Converts between files, byte arrays, Base64 strings, UTF-8 text and XmlDocument objects. Each
''' function swallows its exceptions and signals failure by returning Nothing for arrays and
''' documents, or an empty string for text, so callers must check the result instead of catching
''' errors. Empty input returns that same failure value at once, since Nothing compares equal to an
''' empty string in Visual Basic and File.Exists is false for an empty path.
''' </summary>
Module modXMLBase64LoadSave

    ''' <summary>
    ''' Returns the whole file as bytes, or Nothing when the file is missing or cannot be read.
    ''' ReDim with upper bound Length - 1 gives exactly Length elements, so a 10-byte file gives
    ''' indices 0 to 9 and an empty file an empty array. CInt throws for files beyond the Int32
    ''' range, which also ends in Nothing.
    ''' </summary>
    Function LoadFileToByteArray(ByVal strFilePath As String) As Byte()
        Dim byteDaten() As Byte = Nothing
        '#####################################################################
        Dim myFileStream As System.IO.FileStream
        '###########################################################################################################
        If System.IO.File.Exists(strFilePath) = False Then
            '#################################################
            '# Datei nicht gefunden
            '#################################################
            Return byteDaten
        End If
        Try
            myFileStream = System.IO.File.OpenRead(strFilePath)
            ReDim byteDaten(CInt(myFileStream.Length - 1))
            myFileStream.Read(byteDaten, 0, byteDaten.Length)
            myFileStream.Close()
            myFileStream.Dispose()
        Catch ex As Exception
            '#################################################
            If myFileStream IsNot Nothing Then myFileStream.Dispose()
            byteDaten = Nothing
        End Try
        Return byteDaten
    End Function

    Function LoadFileToBase64(ByVal strFilePath As String) As String
        Dim strBase64 As String = ""
        '#####################################################################
        Dim myFileStream As System.IO.FileStream
        '###########################################################################################################
        If System.IO.File.Exists(strFilePath) = False Then
            '#################################################
            '# Datei nicht gefunden
            '#################################################
            Return strBase64
        End If
        Try
            myFileStream = System.IO.File.OpenRead(strFilePath)
            ' Sized the same way as in LoadFileToByteArray. A zero-length file yields an empty
            ' array and so an empty Base64 string, the same value a missing file returns.
            Dim byteDaten(CInt(myFileStream.Length - 1)) As Byte
            myFileStream.Read(byteDaten, 0, byteDaten.Length)
            myFileStream.Close()
            myFileStream.Dispose()
            strBase64 = System.Convert.ToBase64String(byteDaten)
        Catch ex As Exception
            '#################################################
            If myFileStream IsNot Nothing Then myFileStream.Dispose()
        End Try
        Return strBase64
    End Function

    ''' <summary>
    ''' Invalid Base64 raises a FormatException that is swallowed, leaving Nothing.
    ''' </summary>
    Function LoadBase64ToByteArray(ByVal strBase64 As String) As Byte()
        Dim byteDaten() As Byte = Nothing
        '##################################################################
        If strBase64 = "" Then
            '##################################################################
            Return byteDaten
        End If
        Try
            byteDaten = System.Convert.FromBase64String(strBase64)
        Catch ex As Exception

        End Try
        Return byteDaten
    End Function

    ''' <summary>
    ''' Decodes Base64 and parses the bytes as XML, and Load detects the encoding from a byte order
    ''' mark or the XML declaration. The document is returned only after a successful Load, so
    ''' invalid Base64 or malformed XML gives Nothing.
    ''' </summary>
    Function LoadBase64ToXMLDocument(ByVal strBase64 As String) As System.Xml.XmlDocument
        Dim myXmlDocument As System.Xml.XmlDocument = Nothing
        '#####################################################################
        Dim byteDaten() As Byte
        Dim myMemoryStream As System.IO.MemoryStream
        '###########################################################################################################
        Dim myDocument As System.Xml.XmlDocument
        '###########################################################################################################
        If strBase64 = "" Then
            '#################################################
            Return myXmlDocument
        End If
        '###########################################################################################################
        Try
            byteDaten = System.Convert.FromBase64String(strBase64)
            myMemoryStream = New System.IO.MemoryStream(byteDaten)
            myDocument = New System.Xml.XmlDocument
            ' Without a resolver, Load does not fetch external DTDs or other resources the
            ' document refers to.
            myDocument.XmlResolver = Nothing
            myDocument.Load(myMemoryStream)
            myXmlDocument = myDocument
        Catch ex As Exception
        End Try
        Return myXmlDocument
    End Function

    Function LoadTextToBase64(ByVal strText As String) As String
        Dim strBase64 As String = ""
        '##################################################################
        If strText = "" Then
            '##################################################################
            Return strBase64
        End If
        Try
            Dim byteDaten() As Byte
            ' UTF8.GetBytes writes no byte order mark, so "ä" becomes two bytes and the Base64
            ' string holds only the text's own bytes.
            byteDaten = System.Text.Encoding.UTF8.GetBytes(strText)
            strBase64 = System.Convert.ToBase64String(byteDaten)
        Catch ex As Exception
        End Try
        Return strBase64
    End Function

    ''' <summary>
    ''' Inverse of LoadTextToBase64, used by GetProjekt for stored ONLV data and schema. Invalid
    ''' Base64 gives an empty string. UTF8.GetString keeps a leading byte order mark as the
    ''' character U+FEFF at the start of the text.
    ''' </summary>
    Function LoadBase64ToText(ByVal strBase64 As String) As String
        Dim strText As String = ""
        '##################################################################
        If strBase64 = "" Then
            '##################################################################
            Return strText
        End If
        Try
            Dim byteDaten() As Byte
            byteDaten = System.Convert.FromBase64String(strBase64)
            strText = System.Text.Encoding.UTF8.GetString(byteDaten)
        Catch ex As Exception
        End Try
        Return strText
    End Function

End Module
