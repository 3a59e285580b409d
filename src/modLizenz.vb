Option Compare Text

''' <summary>
''' Handles four kinds of key, each made of six dash-separated five-digit segments. In every key,
''' each value is hidden by adding a multiple of a random number, and that random number is itself
''' one of the segments. The digits are then swapped for letters using a fixed table. The Make
''' functions build a new key from an earlier key plus the customer name and place. The Get...Detail
''' functions reverse one key. GetLizenzGesamtDetail checks a complete set of keys against each
''' other and against the name and place.
''' </summary>
Module modLizenz
    ''' <summary>
    ''' Parsed form of a decrypted license key. Each str field keeps the segment text as read. The
    ''' matching int field holds that number with the random offset already subtracted, except
    ''' intRNDNummer, which is the offset itself. All fields stay empty or zero when the key is
    ''' empty or does not have exactly six segments.
    ''' </summary>
    Structure LizenzkeyDetail

        Public Lizenzkey As String

        Public strRNDNummer As String
        Public intRNDNummer As Long

        ''' <summary>
        ''' After parsing, intKunde and intOrt hold GetStringInt sums of name and place, which the
        ''' Make functions and GetLizenzGesamtDetail compare against freshly computed sums.
        ''' </summary>
        Public strKunde As String
        Public intKunde As Long

        Public strOrt As String
        Public intOrt As Long

        Public strLizenzart As String
        Public intLizenzart As Long

        Public strIDProduktgruppe As String
        Public intIDProduktgruppe As Long

        Public strLizenznummer As String
        Public intLizenznummer As Long

    End Structure

    ''' <summary>
    ''' Parsed form of a decrypted activation key, filled by GetRegistrierkeyDetail in the segment
    ''' order that MakeRegistrierkey writes. The HDNrGesamt pair is not a segment of its own; it is
    ''' derived from HDNr1 and HDNr2 after their offsets are removed.
    ''' </summary>
    Structure RegistrierkeyDetail

        Public Registrierkey As String

        Public strRNDNummer2 As String
        Public intRNDNummer2 As Long

        Public strKunde As String
        Public intKunde As Long

        Public strOrt As String
        Public intOrt As Long

        Public strLizenznummer As String
        Public intLizenznummer As Long

        ''' <summary>
        ''' HDNr1 and HDNr2 each carry four digits of the drive value read by MakeRegistrierkey,
        ''' behind a leading 1 that keeps the segment at five digits.
        ''' </summary>
        Public strHDNr1 As String
        Public intHDNr1 As Long

        Public strHDNr2 As String
        Public intHDNr2 As Long

        ''' <summary>
        ''' Eight characters: the last four digits of HDNr1 followed by the last four of HDNr2.
        ''' intHDNrGesamt is the same text converted to a number, so any leading zero is lost there.
        ''' </summary>
        Public strHDNrGesamt As String
        Public intHDNrGesamt As Long

    End Structure

    ''' <summary>
    ''' Parsed form of a decrypted unlock key, in the segment order MakeFreischaltkey writes. It
    ''' adds an expiry month and a marker value to the customer, place and license number.
    ''' </summary>
    Structure FreischaltkeyDetail

        Public Freischaltkey As String

        Public strRNDNummer3 As String
        Public intRNDNummer3 As Long

        Public strKunde As String
        Public intKunde As Long

        Public strOrt As String
        Public intOrt As Long

        Public strLizenznummer As String
        Public intLizenznummer As Long

        ''' <summary>
        ''' After the offset is removed, intGueltigBis has the form 1MMyy. datGueltigBis is the
        ''' first day of that month and year.
        ''' </summary>
        Public strGueltigBis As String
        Public intGueltigBis As Long
        Public datGueltigBis As Date

        ''' <summary>
        ''' bolGueltig is set only when the decoded intGueltig equals 1739, the value
        ''' MakeFreischaltkey writes when name and place matched.
        ''' </summary>
        Public strGueltig As String
        Public intGueltig As Long
        Public bolGueltig As Boolean

    End Structure

    ''' <summary>
    ''' Parsed form of a decrypted add-on key, in the segment order MakeLizenzkeyZusatz writes. It
    ''' carries a start month and a packed flag value in addition to customer, place and license
    ''' number.
    ''' </summary>
    Structure LizenzkeyZusatzDetail

        Public LizenzkeyZusatz As String

        Public strRNDNummer4 As String
        Public intRNDNummer4 As Long

        Public strKunde As String
        Public intKunde As Long

        Public strOrt As String
        Public intOrt As Long

        Public strLizenznummer As String
        Public intLizenznummer As Long

        ''' <summary>
        ''' Same 1MMyy scheme as the unlock key's expiry. datGueltigAb is the first day of the
        ''' encoded month.
        ''' </summary>
        Public strGueltigAb As String
        Public intGueltigAb As Long
        Public datGueltigAb As Date

        ''' <summary>
        ''' intZusatzWert is the flag sum built by MakeLizenzZusatzWert; GetLizenzZusatzWert splits
        ''' it back into flags.
        ''' </summary>
        Public strZusatzWert As String
        Public intZusatzWert As Long

    End Structure

    ''' <summary>
    ''' Combined result of GetLizenzGesamtDetail. A non-empty strMeldung means the key set was
    ''' rejected. In that case the remaining fields keep their defaults, except intKunde and intOrt,
    ''' which may already be filled when a later cross-check fails.
    ''' </summary>
    Structure LizenzDetail

        ''' <summary>
        ''' The four key fields keep the encrypted strings as passed in, not their decrypted digits.
        ''' </summary>
        Public Lizenzkey As String
        Public Registrierkey As String
        Public Freischaltkey As String
        Public LizenzkeyZusatz As String

        Public intRNDNummer As Long
        Public intRNDNummer2 As Long
        Public intRNDNummer3 As Long
        Public intRNDNummer4 As Long

        Public intKunde As Long
        Public intOrt As Long
        Public intLizenzart As Long
        Public intIDProduktgruppe As Long
        Public intLizenznummer As Long
        Public intHDNr1 As Long
        Public intHDNr2 As Long
        Public intHDNrGesamt As Long
        Public datGueltigAb As Date
        Public datGueltigBis As Date
        Public bolGueltig As Boolean
        Public intZusatzWert As Long

        Public strMeldung As String

    End Structure

    ''' <summary>
    ''' Result of each Make function. On success strKey holds the encrypted key and strMeldung is
    ''' empty. On any failure strKey is empty and strMeldung holds a German message or the exception
    ''' text.
    ''' </summary>
    Structure MakeKeyDetail

        Public strKey As String

        Public strMeldung As String

    End Structure

    ''' <summary>
    ''' Three flags plus their packed number. MakeLizenzZusatzWert fills intZusatzWert from the
    ''' flags, and GetLizenzZusatzWert fills the flags from intZusatzWert.
    ''' </summary>
    Structure LizenzkeyZusatzWert

        Public intZusatzWert As Long
        Public bolPDFDrucken As Boolean
        Public bolPDFSpeichern As Boolean
        Public bolPDFTextKopieren As Boolean

    End Structure


    ''' <summary>
    ''' Random.Next excludes its upper bound, so the result lies between 10000 and 19949 and always
    ''' has five digits. That keeps the bare offset segment at the length CheckKey demands. The cap
    ''' also keeps sums like 4 * 19949 + 19999 = 99795 below 100000, so such segments stay five
    ''' digits.
    ''' </summary>
    Function GetRNDNummer() As Long

        Dim strTemp As String
        Dim lngTemp As Long

        ' A new Random is created per call and, by default, seeded from the clock.
        Dim objRandom As New Random()
        Dim intRandomNumber As Integer

        Dim lngRnd As Long

        lngRnd = 0

        strTemp = ""

        intRandomNumber = objRandom.Next(10000, 19950)
        lngTemp = intRandomNumber

        lngRnd = lngTemp

        strTemp = "Start"

        GetRNDNummer = lngRnd

    End Function

    ''' <summary>
    ''' Turns a name or place into a number by summing the UTF-16 code values of its upper-cased
    ''' characters. For example, "ab" becomes "AB", which gives 65 + 66 = 131. Character order does
    ''' not affect the sum, so rearranged letters give the same value, and an empty string gives 0.
    ''' </summary>
    Function GetStringInt(ByVal strAktuell As String) As Long

        Dim strZeichen As Char
        Dim lngAscii As Long

        GetStringInt = 0

        lngAscii = 0

        ' Upper-casing first makes "Ab" and "aB" produce the same sum as "AB".
        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            lngAscii += AscW(strZeichen.ToString())

        Next

        GetStringInt = lngAscii

    End Function

    ''' <summary>
    ''' Returns True only when splitting at "-" yields exactly six parts of exactly five characters
    ''' each. The characters themselves are not checked here; callers separately look for the spaces
    ''' that the decrypt functions insert for unknown letters. An empty string splits into one empty
    ''' part, so it fails both tests.
    ''' </summary>
    Function CheckKey(ByVal strKey As String) As Boolean

        Dim strWert As String
        Dim lngAnzahl As Long
        Dim aryKey() As String

        aryKey = Split(strKey, "-")
        lngAnzahl = 0

        CheckKey = True

        For Each strWert In aryKey

            lngAnzahl += 1

            ' Any wrong-length part makes the result False, but the loop keeps running so every
            ' part is still counted for the check below.
            If Len(strWert) <> 5 Then

                CheckKey = False

            End If

        Next

        ' The segment count is checked after the loop, so a key with seven well-formed parts is
        ' rejected as well.
        If lngAnzahl <> 6 Then

            CheckKey = False

        End If

    End Function

    ''' <summary>
    ''' Maps each digit to a letter through a fixed table, one letter per digit. Any other
    ''' character, including a dash, matches no Case and adds nothing to the output. That is why
    ''' GetKeyEncrypted and its variants encrypt each segment separately and put the dashes back
    ''' themselves.
    ''' </summary>
    Function GetStringEncrypt(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringEncrypt = ""

        ' Upper-casing does not affect the digits; the output letters are upper case anyway.
        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "0" : strZeichen2 = "H"
                Case "1" : strZeichen2 = "X"
                Case "2" : strZeichen2 = "R"
                Case "3" : strZeichen2 = "F"
                Case "4" : strZeichen2 = "A"
                Case "5" : strZeichen2 = "S"
                Case "6" : strZeichen2 = "U"
                Case "7" : strZeichen2 = "K"
                Case "8" : strZeichen2 = "C"
                Case "9" : strZeichen2 = "L"
            End Select

            GetStringEncrypt = GetStringEncrypt & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Inverts the GetStringEncrypt table. Any character outside it becomes a space, so a wrong or
    ''' mistyped letter leaves a space that callers detect with InStr. Because the input is
    ''' upper-cased first, lower-case letters are accepted.
    ''' </summary>
    Function GetStringDecrypt(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringDecrypt = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "H" : strZeichen2 = "0"
                Case "X" : strZeichen2 = "1"
                Case "R" : strZeichen2 = "2"
                Case "F" : strZeichen2 = "3"
                Case "A" : strZeichen2 = "4"
                Case "S" : strZeichen2 = "5"
                Case "U" : strZeichen2 = "6"
                Case "K" : strZeichen2 = "7"
                Case "C" : strZeichen2 = "8"
                Case "L" : strZeichen2 = "9"
                Case Else : strZeichen2 = " "
            End Select

            GetStringDecrypt = GetStringDecrypt & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Same digit-to-letter scheme as GetStringEncrypt, but with its own table. GetStringDecrypt2
    ''' reverses it.
    ''' </summary>
    Function GetStringEncrypt2(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringEncrypt2 = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "0" : strZeichen2 = "T"
                Case "1" : strZeichen2 = "E"
                Case "2" : strZeichen2 = "U"
                Case "3" : strZeichen2 = "R"
                Case "4" : strZeichen2 = "Y"
                Case "5" : strZeichen2 = "P"
                Case "6" : strZeichen2 = "V"
                Case "7" : strZeichen2 = "S"
                Case "8" : strZeichen2 = "X"
                Case "9" : strZeichen2 = "L"
            End Select

            GetStringEncrypt2 = GetStringEncrypt2 & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Reverses the GetStringEncrypt2 table. Unknown characters become spaces, just as in
    ''' GetStringDecrypt.
    ''' </summary>
    Function GetStringDecrypt2(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringDecrypt2 = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "T" : strZeichen2 = "0"
                Case "E" : strZeichen2 = "1"
                Case "U" : strZeichen2 = "2"
                Case "R" : strZeichen2 = "3"
                Case "Y" : strZeichen2 = "4"
                Case "P" : strZeichen2 = "5"
                Case "V" : strZeichen2 = "6"
                Case "S" : strZeichen2 = "7"
                Case "X" : strZeichen2 = "8"
                Case "L" : strZeichen2 = "9"
                Case Else : strZeichen2 = " "
            End Select

            GetStringDecrypt2 = GetStringDecrypt2 & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Digit-to-letter scheme with a third table, reversed by GetStringDecrypt3.
    ''' </summary>
    Function GetStringEncrypt3(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringEncrypt3 = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "0" : strZeichen2 = "P"
                Case "1" : strZeichen2 = "N"
                Case "2" : strZeichen2 = "H"
                Case "3" : strZeichen2 = "X"
                Case "4" : strZeichen2 = "L"
                Case "5" : strZeichen2 = "Z"
                Case "6" : strZeichen2 = "T"
                Case "7" : strZeichen2 = "A"
                Case "8" : strZeichen2 = "E"
                Case "9" : strZeichen2 = "S"
            End Select

            GetStringEncrypt3 = GetStringEncrypt3 & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Reverses the GetStringEncrypt3 table. Any character outside it becomes a space.
    ''' </summary>
    Function GetStringDecrypt3(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringDecrypt3 = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "P" : strZeichen2 = "0"
                Case "N" : strZeichen2 = "1"
                Case "H" : strZeichen2 = "2"
                Case "X" : strZeichen2 = "3"
                Case "L" : strZeichen2 = "4"
                Case "Z" : strZeichen2 = "5"
                Case "T" : strZeichen2 = "6"
                Case "A" : strZeichen2 = "7"
                Case "E" : strZeichen2 = "8"
                Case "S" : strZeichen2 = "9"
                Case Else : strZeichen2 = " "
            End Select

            GetStringDecrypt3 = GetStringDecrypt3 & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Digit-to-letter table used only by GetKeyEncrypted4, so add-on keys are written in a letter
    ''' set of their own.
    ''' </summary>
    Function GetStringEncrypt4(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringEncrypt4 = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "0" : strZeichen2 = "K"
                Case "1" : strZeichen2 = "C"
                Case "2" : strZeichen2 = "W"
                Case "3" : strZeichen2 = "I"
                Case "4" : strZeichen2 = "D"
                Case "5" : strZeichen2 = "Y"
                Case "6" : strZeichen2 = "Q"
                Case "7" : strZeichen2 = "R"
                Case "8" : strZeichen2 = "N"
                Case "9" : strZeichen2 = "A"
            End Select

            GetStringEncrypt4 = GetStringEncrypt4 & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Reverses the GetStringEncrypt4 table for GetKeyDecrypted4. Unknown characters become spaces
    ''' so callers can reject the key.
    ''' </summary>
    Function GetStringDecrypt4(ByVal strAktuell As String) As String

        Dim strZeichen As Char
        Dim strZeichen2 As String

        GetStringDecrypt4 = ""

        strAktuell = UCase(strAktuell)

        For Each strZeichen In strAktuell

            strZeichen2 = ""

            Select Case strZeichen.ToString
                Case "K" : strZeichen2 = "0"
                Case "C" : strZeichen2 = "1"
                Case "W" : strZeichen2 = "2"
                Case "I" : strZeichen2 = "3"
                Case "D" : strZeichen2 = "4"
                Case "Y" : strZeichen2 = "5"
                Case "Q" : strZeichen2 = "6"
                Case "R" : strZeichen2 = "7"
                Case "N" : strZeichen2 = "8"
                Case "A" : strZeichen2 = "9"
                Case Else : strZeichen2 = " "
            End Select

            GetStringDecrypt4 = GetStringDecrypt4 & strZeichen2

        Next

    End Function

    ''' <summary>
    ''' Splits the key at dashes, encrypts each segment with GetStringEncrypt and rejoins them with
    ''' dashes, so the six-part layout survives while the digits become letters. For example, the
    ''' segment 12131 becomes XRXFX.
    ''' </summary>
    Function GetKeyEncrypted(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyEncrypted = ""

        For Each strWert In aryKey

            ' A dash is added only once something has been written. If the first segment encrypts
            ' to nothing because it has no digits, the second segment is written without a leading
            ' dash.
            If GetKeyEncrypted <> "" Then
                GetKeyEncrypted = GetKeyEncrypted & "-" & GetStringEncrypt(strWert)
            Else
                GetKeyEncrypted = GetStringEncrypt(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Inverse of GetKeyEncrypted, applied segment by segment. Letters outside the table come back
    ''' as spaces. An empty input splits into one empty part and yields an empty string.
    ''' </summary>
    Function GetKeyDecrypted(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyDecrypted = ""

        For Each strWert In aryKey

            If GetKeyDecrypted <> "" Then
                GetKeyDecrypted = GetKeyDecrypted & "-" & GetStringDecrypt(strWert)
            Else
                GetKeyDecrypted = GetStringDecrypt(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Used for activation keys. It calls the same GetStringEncrypt table as GetKeyEncrypted, and
    ''' GetKeyDecrypted2 reverses it with the matching GetStringDecrypt table.
    ''' </summary>
    Function GetKeyEncrypted2(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyEncrypted2 = ""

        For Each strWert In aryKey

            If GetKeyEncrypted2 <> "" Then
                GetKeyEncrypted2 = GetKeyEncrypted2 & "-" & GetStringEncrypt(strWert)
            Else
                GetKeyEncrypted2 = GetStringEncrypt(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Reverses GetKeyEncrypted2 with the GetStringDecrypt table. MakeFreischaltkey and
    ''' GetLizenzGesamtDetail read activation keys through it.
    ''' </summary>
    Function GetKeyDecrypted2(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyDecrypted2 = ""

        For Each strWert In aryKey

            If GetKeyDecrypted2 <> "" Then
                GetKeyDecrypted2 = GetKeyDecrypted2 & "-" & GetStringDecrypt(strWert)
            Else
                GetKeyDecrypted2 = GetStringDecrypt(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Used for unlock keys. Like GetKeyEncrypted2, it calls the GetStringEncrypt table, and
    ''' GetKeyDecrypted3 reverses it.
    ''' </summary>
    Function GetKeyEncrypted3(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyEncrypted3 = ""

        For Each strWert In aryKey

            If GetKeyEncrypted3 <> "" Then
                GetKeyEncrypted3 = GetKeyEncrypted3 & "-" & GetStringEncrypt(strWert)
            Else
                GetKeyEncrypted3 = GetStringEncrypt(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Reverses GetKeyEncrypted3 with the GetStringDecrypt table. GetLizenzGesamtDetail reads
    ''' unlock keys through it.
    ''' </summary>
    Function GetKeyDecrypted3(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyDecrypted3 = ""

        For Each strWert In aryKey

            If GetKeyDecrypted3 <> "" Then
                GetKeyDecrypted3 = GetKeyDecrypted3 & "-" & GetStringDecrypt(strWert)
            Else
                GetKeyDecrypted3 = GetStringDecrypt(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Used for add-on keys and the only variant built on GetStringEncrypt4. A key made here can
    ''' only be read back with GetKeyDecrypted4.
    ''' </summary>
    Function GetKeyEncrypted4(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyEncrypted4 = ""

        For Each strWert In aryKey

            If GetKeyEncrypted4 <> "" Then
                GetKeyEncrypted4 = GetKeyEncrypted4 & "-" & GetStringEncrypt4(strWert)
            Else
                GetKeyEncrypted4 = GetStringEncrypt4(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Reverses GetKeyEncrypted4 segment by segment with the GetStringDecrypt4 table. Unknown
    ''' letters become spaces.
    ''' </summary>
    Function GetKeyDecrypted4(ByVal strKey As String) As String

        Dim strWert As String
        Dim aryKey() As String

        aryKey = Split(strKey, "-")

        GetKeyDecrypted4 = ""

        For Each strWert In aryKey

            If GetKeyDecrypted4 <> "" Then
                GetKeyDecrypted4 = GetKeyDecrypted4 & "-" & GetStringDecrypt4(strWert)
            Else
                GetKeyDecrypted4 = GetStringDecrypt4(strWert)
            End If

        Next

    End Function

    ''' <summary>
    ''' Expects a key that is already decrypted to digits. Each segment is assigned to a Long field
    ''' by implicit conversion, so a non-numeric segment throws. Callers therefore run CheckKey and
    ''' the space test first. For example, with offset 12000 and name sum 131, the first segment
    ''' reads 12131 and intKunde ends up as 131.
    ''' </summary>
    Function GetLizenzkeyDetail(ByVal strLizenzkey As String) As LizenzkeyDetail

        Dim aktLizenzkeyDetail As LizenzkeyDetail
        Dim strWert As String
        Dim intPos As Int16

        ' Defaults are set first so that an empty input returns an all-empty, all-zero result.
        aktLizenzkeyDetail.Lizenzkey = ""

        aktLizenzkeyDetail.strRNDNummer = ""
        aktLizenzkeyDetail.intRNDNummer = 0

        aktLizenzkeyDetail.strKunde = ""
        aktLizenzkeyDetail.intKunde = 0

        aktLizenzkeyDetail.strOrt = ""
        aktLizenzkeyDetail.intOrt = 0

        aktLizenzkeyDetail.strLizenzart = ""
        aktLizenzkeyDetail.intLizenzart = 0

        aktLizenzkeyDetail.strIDProduktgruppe = ""
        aktLizenzkeyDetail.intIDProduktgruppe = 0

        aktLizenzkeyDetail.strLizenznummer = ""
        aktLizenzkeyDetail.intLizenznummer = 0

        If strLizenzkey <> "" Then

            aktLizenzkeyDetail.Lizenzkey = strLizenzkey

            ' intPos counts every segment. Segments past the sixth match no Case but are still
            ' counted, so keys with too many parts are rejected below.
            intPos = 0
            'Lizenzkey: Kunde-Ort-RND-Lizenznummer-Lizenzart-Produktgruppe

            For Each strWert In Split(strLizenzkey, "-")
                Select Case intPos
                    Case 0 : aktLizenzkeyDetail.strKunde = strWert : aktLizenzkeyDetail.intKunde = strWert
                    Case 1 : aktLizenzkeyDetail.strOrt = strWert : aktLizenzkeyDetail.intOrt = strWert
                    Case 2 : aktLizenzkeyDetail.strRNDNummer = strWert : aktLizenzkeyDetail.intRNDNummer = strWert
                    Case 3 : aktLizenzkeyDetail.strLizenznummer = strWert : aktLizenzkeyDetail.intLizenznummer = strWert
                    Case 4 : aktLizenzkeyDetail.strLizenzart = strWert : aktLizenzkeyDetail.intLizenzart = strWert
                    Case 5 : aktLizenzkeyDetail.strIDProduktgruppe = strWert : aktLizenzkeyDetail.intIDProduktgruppe = strWert
                End Select
                intPos += 1
            Next

            ' A wrong segment count discards everything parsed so far, so the caller sees the same
            ' state as for an empty key.
            If intPos <> 6 Then

                aktLizenzkeyDetail.Lizenzkey = ""

                aktLizenzkeyDetail.strRNDNummer = ""
                aktLizenzkeyDetail.intRNDNummer = 0

                aktLizenzkeyDetail.strKunde = ""
                aktLizenzkeyDetail.intKunde = 0

                aktLizenzkeyDetail.strOrt = ""
                aktLizenzkeyDetail.intOrt = 0

                aktLizenzkeyDetail.strLizenzart = ""
                aktLizenzkeyDetail.intLizenzart = 0

                aktLizenzkeyDetail.strIDProduktgruppe = ""
                aktLizenzkeyDetail.intIDProduktgruppe = 0

                aktLizenzkeyDetail.strLizenznummer = ""
                aktLizenzkeyDetail.intLizenznummer = 0

            Else

                ' Offsets are removed with multipliers 1, 1, 2, 4 and 3 for Kunde, Ort,
                ' Lizenznummer, Lizenzart and Produktgruppe. These must match the multipliers used
                ' when the key was built. For example, a Lizenzart segment of 48005 with offset
                ' 12000 gives 48005 - 48000 = 5.
                aktLizenzkeyDetail.intKunde = aktLizenzkeyDetail.intKunde - aktLizenzkeyDetail.intRNDNummer
                aktLizenzkeyDetail.intOrt = aktLizenzkeyDetail.intOrt - aktLizenzkeyDetail.intRNDNummer

                aktLizenzkeyDetail.intLizenznummer = aktLizenzkeyDetail.intLizenznummer - 2 * aktLizenzkeyDetail.intRNDNummer
                aktLizenzkeyDetail.intLizenzart = aktLizenzkeyDetail.intLizenzart - 4 * aktLizenzkeyDetail.intRNDNummer
                aktLizenzkeyDetail.intIDProduktgruppe = aktLizenzkeyDetail.intIDProduktgruppe - 3 * aktLizenzkeyDetail.intRNDNummer

            End If

        End If

        GetLizenzkeyDetail = aktLizenzkeyDetail

    End Function

    ''' <summary>
    ''' Reverses the layout MakeRegistrierkey writes. Offset multipliers are 1 for Lizenznummer, 2
    ''' for Ort and Kunde, 3 for HDNr1 and 4 for HDNr2. Changing either side alone breaks every
    ''' existing activation key.
    ''' </summary>
    Function GetRegistrierkeyDetail(ByVal strRegistrierkey As String) As RegistrierkeyDetail

        Dim aktRegistrierkeyDetail As RegistrierkeyDetail
        Dim strWert As String
        Dim intPos As Int16

        aktRegistrierkeyDetail.Registrierkey = ""

        aktRegistrierkeyDetail.strRNDNummer2 = ""
        aktRegistrierkeyDetail.intRNDNummer2 = 0

        aktRegistrierkeyDetail.strKunde = ""
        aktRegistrierkeyDetail.intKunde = 0

        aktRegistrierkeyDetail.strOrt = ""
        aktRegistrierkeyDetail.intOrt = 0

        aktRegistrierkeyDetail.strLizenznummer = ""
        aktRegistrierkeyDetail.intLizenznummer = 0

        aktRegistrierkeyDetail.strHDNr1 = ""
        aktRegistrierkeyDetail.intHDNr1 = 0

        aktRegistrierkeyDetail.strHDNr2 = ""
        aktRegistrierkeyDetail.intHDNr2 = 0

        aktRegistrierkeyDetail.strHDNrGesamt = ""
        aktRegistrierkeyDetail.intHDNrGesamt = 0

        If strRegistrierkey <> "" Then

            aktRegistrierkeyDetail.Registrierkey = strRegistrierkey

            ' intPos counts all segments, so anything other than exactly six clears the result
            ' below.
            intPos = 0
            'Registrierkey: Lizenznummer-RND-HDNr2-Ort-HDNr1-Kunde

            For Each strWert In Split(strRegistrierkey, "-")
                Select Case intPos
                    Case 0 : aktRegistrierkeyDetail.strLizenznummer = strWert : aktRegistrierkeyDetail.intLizenznummer = strWert
                    Case 1 : aktRegistrierkeyDetail.strRNDNummer2 = strWert : aktRegistrierkeyDetail.intRNDNummer2 = strWert
                    Case 2 : aktRegistrierkeyDetail.strHDNr2 = strWert : aktRegistrierkeyDetail.intHDNr2 = strWert
                    Case 3 : aktRegistrierkeyDetail.strOrt = strWert : aktRegistrierkeyDetail.intOrt = strWert
                    Case 4 : aktRegistrierkeyDetail.strHDNr1 = strWert : aktRegistrierkeyDetail.intHDNr1 = strWert
                    Case 5 : aktRegistrierkeyDetail.strKunde = strWert : aktRegistrierkeyDetail.intKunde = strWert
                End Select
                intPos += 1
            Next

            If intPos <> 6 Then

                aktRegistrierkeyDetail.Registrierkey = ""

                aktRegistrierkeyDetail.strRNDNummer2 = ""
                aktRegistrierkeyDetail.intRNDNummer2 = 0

                aktRegistrierkeyDetail.strKunde = ""
                aktRegistrierkeyDetail.intKunde = 0

                aktRegistrierkeyDetail.strOrt = ""
                aktRegistrierkeyDetail.intOrt = 0

                aktRegistrierkeyDetail.strLizenznummer = ""
                aktRegistrierkeyDetail.intLizenznummer = 0

                aktRegistrierkeyDetail.strHDNr1 = ""
                aktRegistrierkeyDetail.intHDNr1 = 0

                aktRegistrierkeyDetail.strHDNr2 = ""
                aktRegistrierkeyDetail.intHDNr2 = 0

                aktRegistrierkeyDetail.strHDNrGesamt = ""
                aktRegistrierkeyDetail.intHDNrGesamt = 0

            Else

                ' For example, with offset 12000, a Kunde segment of 24131 gives 24131 - 24000 =
                ' 131.
                aktRegistrierkeyDetail.intKunde = aktRegistrierkeyDetail.intKunde - 2 * aktRegistrierkeyDetail.intRNDNummer2
                aktRegistrierkeyDetail.intOrt = aktRegistrierkeyDetail.intOrt - 2 * aktRegistrierkeyDetail.intRNDNummer2

                aktRegistrierkeyDetail.intLizenznummer = aktRegistrierkeyDetail.intLizenznummer - aktRegistrierkeyDetail.intRNDNummer2
                aktRegistrierkeyDetail.intHDNr1 = aktRegistrierkeyDetail.intHDNr1 - 3 * aktRegistrierkeyDetail.intRNDNummer2
                aktRegistrierkeyDetail.intHDNr2 = aktRegistrierkeyDetail.intHDNr2 - 4 * aktRegistrierkeyDetail.intRNDNummer2

                'HDNr1 und HDNr2 auf 4-stellig hochpolstern sowie zusammenfügen
                Dim strTemp1 As String
                Dim strTemp2 As String

                ' Padding and keeping the last four digits removes the leading 1 that
                ' MakeRegistrierkey added. For example, HDNr1 11234 becomes "0000011234" and then
                ' "1234". With HDNr2 15678 giving "5678", strHDNrGesamt becomes "12345678", the
                ' same eight digits GetMachineID returns on the drive the key was built from.
                strTemp1 = "00000" & aktRegistrierkeyDetail.intHDNr1
                strTemp2 = "00000" & aktRegistrierkeyDetail.intHDNr2

                strTemp1 = strTemp1.Substring(strTemp1.Length - 4, 4)
                strTemp2 = strTemp2.Substring(strTemp2.Length - 4, 4)

                aktRegistrierkeyDetail.strHDNrGesamt = strTemp1 & strTemp2
                ' The conversion to Long drops leading zeros, so "01234567" is stored as 1234567.
                aktRegistrierkeyDetail.intHDNrGesamt = aktRegistrierkeyDetail.strHDNrGesamt

            End If

        End If

        GetRegistrierkeyDetail = aktRegistrierkeyDetail

    End Function

    ''' <summary>
    ''' Reverses the layout MakeFreischaltkey writes: expiry + 2R, Kunde + R, Lizenznummer + 3R, Ort
    ''' + 2R, marker + 2R, then R itself as the last segment. Failures in the date parse below are
    ''' not caught here.
    ''' </summary>
    Function GetFreischaltkeyDetail(ByVal strFreischaltkey As String) As FreischaltkeyDetail

        Dim aktFreischaltkeyDetail As FreischaltkeyDetail
        Dim strWert As String
        Dim intPos As Int16

        aktFreischaltkeyDetail.Freischaltkey = ""

        aktFreischaltkeyDetail.strRNDNummer3 = ""
        aktFreischaltkeyDetail.intRNDNummer3 = 0

        aktFreischaltkeyDetail.strKunde = ""
        aktFreischaltkeyDetail.intKunde = 0

        aktFreischaltkeyDetail.strOrt = ""
        aktFreischaltkeyDetail.intOrt = 0

        aktFreischaltkeyDetail.strLizenznummer = ""
        aktFreischaltkeyDetail.intLizenznummer = 0

        aktFreischaltkeyDetail.strGueltigBis = ""
        aktFreischaltkeyDetail.intGueltigBis = 0

        aktFreischaltkeyDetail.strGueltig = ""
        aktFreischaltkeyDetail.intGueltig = 0
        aktFreischaltkeyDetail.bolGueltig = False

        If strFreischaltkey <> "" Then

            aktFreischaltkeyDetail.Freischaltkey = strFreischaltkey

            ' intPos counts all segments, so anything other than exactly six clears the result
            ' below.
            intPos = 0
            'Freischaltkey: Gültigkeit-Kunde-Lizenznummer-Ort-Gültig-RND

            For Each strWert In Split(strFreischaltkey, "-")
                Select Case intPos
                    Case 0 : aktFreischaltkeyDetail.strGueltigBis = strWert : aktFreischaltkeyDetail.intGueltigBis = strWert
                    Case 1 : aktFreischaltkeyDetail.strKunde = strWert : aktFreischaltkeyDetail.intKunde = strWert
                    Case 2 : aktFreischaltkeyDetail.strLizenznummer = strWert : aktFreischaltkeyDetail.intLizenznummer = strWert
                    Case 3 : aktFreischaltkeyDetail.strOrt = strWert : aktFreischaltkeyDetail.intOrt = strWert
                    Case 4 : aktFreischaltkeyDetail.strGueltig = strWert : aktFreischaltkeyDetail.intGueltig = strWert
                    Case 5 : aktFreischaltkeyDetail.strRNDNummer3 = strWert : aktFreischaltkeyDetail.intRNDNummer3 = strWert
                End Select
                intPos += 1
            Next

            If intPos <> 6 Then

                aktFreischaltkeyDetail.Freischaltkey = ""

                aktFreischaltkeyDetail.strRNDNummer3 = ""
                aktFreischaltkeyDetail.intRNDNummer3 = 0

                aktFreischaltkeyDetail.strKunde = ""
                aktFreischaltkeyDetail.intKunde = 0

                aktFreischaltkeyDetail.strOrt = ""
                aktFreischaltkeyDetail.intOrt = 0

                aktFreischaltkeyDetail.strLizenznummer = ""
                aktFreischaltkeyDetail.intLizenznummer = 0

                aktFreischaltkeyDetail.strGueltigBis = ""
                aktFreischaltkeyDetail.intGueltigBis = 0

                aktFreischaltkeyDetail.strGueltig = ""
                aktFreischaltkeyDetail.intGueltig = 0
                aktFreischaltkeyDetail.bolGueltig = False

            Else

                ' Multipliers must match MakeFreischaltkey. For example, offset 12000 and an
                ' expiry segment of 34925 give intGueltigBis 10925.
                aktFreischaltkeyDetail.intKunde = aktFreischaltkeyDetail.intKunde - aktFreischaltkeyDetail.intRNDNummer3
                aktFreischaltkeyDetail.intOrt = aktFreischaltkeyDetail.intOrt - 2 * aktFreischaltkeyDetail.intRNDNummer3
                aktFreischaltkeyDetail.intLizenznummer = aktFreischaltkeyDetail.intLizenznummer - 3 * aktFreischaltkeyDetail.intRNDNummer3
                aktFreischaltkeyDetail.intGueltig = aktFreischaltkeyDetail.intGueltig - 2 * aktFreischaltkeyDetail.intRNDNummer3
                aktFreischaltkeyDetail.intGueltigBis = aktFreischaltkeyDetail.intGueltigBis - 2 * aktFreischaltkeyDetail.intRNDNummer3

                'Datum aus intGueltigBis-MMYY und dem Tag "01" zusammensetzen
                Dim strTemp As String

                ' The expiry number keeps only its last four digits, which drops the leading 1.
                ' For example, 10925 becomes "0925", and prefixing day "01" gives "010925". The
                ' new DateTimeFormatInfo parses with invariant settings. A month outside 01 to 12
                ' makes ParseExact throw, and nothing in this function catches it.
                strTemp = "00000" & aktFreischaltkeyDetail.intGueltigBis
                strTemp = "01" & strTemp.Substring(strTemp.Length - 4, 4)

                Dim dateTemp As Date

                dateTemp = Date.ParseExact(strTemp, "ddMMyy", New System.Globalization.DateTimeFormatInfo())
                aktFreischaltkeyDetail.datGueltigBis = dateTemp

                ' Only the exact marker value counts; any other decoded number, including 0,
                ' leaves bolGueltig False.
                If aktFreischaltkeyDetail.intGueltig = 1739 Then
                    aktFreischaltkeyDetail.bolGueltig = True
                Else
                    aktFreischaltkeyDetail.bolGueltig = False
                End If

            End If

        End If

        GetFreischaltkeyDetail = aktFreischaltkeyDetail

    End Function

    ''' <summary>
    ''' Reverses the layout MakeLizenzkeyZusatz writes: R itself first, then start month + 2R, Ort +
    ''' R, flag sum + 3R, Kunde + 2R, Lizenznummer + 2R.
    ''' </summary>
    Function GetLizenzkeyZusatzDetail(ByVal strLizenzkeyZusatz As String) As LizenzkeyZusatzDetail

        Dim aktLizenzkeyZusatzDetail As LizenzkeyZusatzDetail
        Dim strWert As String
        Dim intPos As Int16

        aktLizenzkeyZusatzDetail.LizenzkeyZusatz = ""

        aktLizenzkeyZusatzDetail.strRNDNummer4 = ""
        aktLizenzkeyZusatzDetail.intRNDNummer4 = 0

        aktLizenzkeyZusatzDetail.strKunde = ""
        aktLizenzkeyZusatzDetail.intKunde = 0

        aktLizenzkeyZusatzDetail.strOrt = ""
        aktLizenzkeyZusatzDetail.intOrt = 0

        aktLizenzkeyZusatzDetail.strLizenznummer = ""
        aktLizenzkeyZusatzDetail.intLizenznummer = 0

        aktLizenzkeyZusatzDetail.strGueltigAb = ""
        aktLizenzkeyZusatzDetail.intGueltigAb = 0

        aktLizenzkeyZusatzDetail.strZusatzWert = ""
        aktLizenzkeyZusatzDetail.intZusatzWert = 0

        If strLizenzkeyZusatz <> "" Then

            aktLizenzkeyZusatzDetail.LizenzkeyZusatz = strLizenzkeyZusatz

            ' intPos counts all segments, so anything other than exactly six clears the result
            ' below.
            intPos = 0
            'LizenzkeyZusatz: RND-GueltigAb-Ort-ZusatzWert-Kunde-Lizenznummer

            For Each strWert In Split(strLizenzkeyZusatz, "-")
                Select Case intPos
                    Case 0 : aktLizenzkeyZusatzDetail.strRNDNummer4 = strWert : aktLizenzkeyZusatzDetail.intRNDNummer4 = strWert
                    Case 1 : aktLizenzkeyZusatzDetail.strGueltigAb = strWert : aktLizenzkeyZusatzDetail.intGueltigAb = strWert
                    Case 2 : aktLizenzkeyZusatzDetail.strOrt = strWert : aktLizenzkeyZusatzDetail.intOrt = strWert
                    Case 3 : aktLizenzkeyZusatzDetail.strZusatzWert = strWert : aktLizenzkeyZusatzDetail.intZusatzWert = strWert
                    Case 4 : aktLizenzkeyZusatzDetail.strKunde = strWert : aktLizenzkeyZusatzDetail.intKunde = strWert
                    Case 5 : aktLizenzkeyZusatzDetail.strLizenznummer = strWert : aktLizenzkeyZusatzDetail.intLizenznummer = strWert
                End Select
                intPos += 1
            Next

            If intPos <> 6 Then

                aktLizenzkeyZusatzDetail.LizenzkeyZusatz = ""

                aktLizenzkeyZusatzDetail.strRNDNummer4 = ""
                aktLizenzkeyZusatzDetail.intRNDNummer4 = 0

                aktLizenzkeyZusatzDetail.strKunde = ""
                aktLizenzkeyZusatzDetail.intKunde = 0

                aktLizenzkeyZusatzDetail.strOrt = ""
                aktLizenzkeyZusatzDetail.intOrt = 0

                aktLizenzkeyZusatzDetail.strLizenznummer = ""
                aktLizenzkeyZusatzDetail.intLizenznummer = 0

                aktLizenzkeyZusatzDetail.strGueltigAb = ""
                aktLizenzkeyZusatzDetail.intGueltigAb = 0

                aktLizenzkeyZusatzDetail.strZusatzWert = ""
                aktLizenzkeyZusatzDetail.intZusatzWert = 0

            Else

                ' For example, offset 12000 and a flag segment of 50336 give 50336 - 36000 =
                ' 14336, which means all three flags are set.
                aktLizenzkeyZusatzDetail.intKunde = aktLizenzkeyZusatzDetail.intKunde - 2 * aktLizenzkeyZusatzDetail.intRNDNummer4
                aktLizenzkeyZusatzDetail.intOrt = aktLizenzkeyZusatzDetail.intOrt - aktLizenzkeyZusatzDetail.intRNDNummer4

                aktLizenzkeyZusatzDetail.intLizenznummer = aktLizenzkeyZusatzDetail.intLizenznummer - 2 * aktLizenzkeyZusatzDetail.intRNDNummer4
                aktLizenzkeyZusatzDetail.intGueltigAb = aktLizenzkeyZusatzDetail.intGueltigAb - 2 * aktLizenzkeyZusatzDetail.intRNDNummer4
                aktLizenzkeyZusatzDetail.intZusatzWert = aktLizenzkeyZusatzDetail.intZusatzWert - 3 * aktLizenzkeyZusatzDetail.intRNDNummer4

                'Datum aus intGueltigAb-MMYY und dem Tag "01" zusammensetzen
                Dim strTemp As String

                ' Built the same way as the unlock key's expiry: the last four digits of 1MMyy
                ' behind day "01", parsed as ddMMyy. An invalid month throws out of this function.
                strTemp = "00000" & aktLizenzkeyZusatzDetail.intGueltigAb
                strTemp = "01" & strTemp.Substring(strTemp.Length - 4, 4)

                Dim dateTemp As Date

                dateTemp = Date.ParseExact(strTemp, "ddMMyy", New System.Globalization.DateTimeFormatInfo())
                aktLizenzkeyZusatzDetail.datGueltigAb = dateTemp

            End If

        End If

        GetLizenzkeyZusatzDetail = aktLizenzkeyZusatzDetail

    End Function

    ''' <summary>
    ''' Works in two phases. First it decrypts each key with its own decrypt variant, tests its
    ''' shape and collects a German message for every bad key instead of stopping at the first. Only
    ''' when no message was collected are the keys parsed and cross-checked. The customer must equal
    ''' the name sum and agree across the license, activation and unlock keys; the same holds for
    ''' the place. The license number must agree across those three keys, while the add-on key is
    ''' parsed but not compared.
    ''' </summary>
    Function GetLizenzGesamtDetail(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strRegistrierkey As String, ByVal strFreischaltkey As String, ByVal strLizenzkeyZusatz As String) As LizenzDetail

        Dim aktLizenzDetail As LizenzDetail
        Dim strMeldung As String

        Dim lngName As Long
        Dim lngOrt As Long

        Dim strLizenzkeyDecrypted As String
        Dim aktLizenzkeyDetail As LizenzkeyDetail

        Dim strRegistrierkeyDecrypted As String
        Dim aktRegistrierkeyDetail As RegistrierkeyDetail

        Dim strFreischaltkeyDecrypted As String
        Dim aktFreischaltkeyDetail As FreischaltkeyDetail

        Dim strLizenzkeyZusatzDecrypted As String
        Dim aktLizenzkeyZusatzDetail As LizenzkeyZusatzDetail

        Dim bolError As Boolean

        aktLizenzDetail.Lizenzkey = ""
        aktLizenzDetail.Registrierkey = ""
        aktLizenzDetail.Freischaltkey = ""
        aktLizenzDetail.LizenzkeyZusatz = ""

        aktLizenzDetail.intRNDNummer = 0
        aktLizenzDetail.intRNDNummer2 = 0
        aktLizenzDetail.intRNDNummer3 = 0
        aktLizenzDetail.intRNDNummer4 = 0

        aktLizenzDetail.intKunde = 0
        aktLizenzDetail.intOrt = 0

        aktLizenzDetail.intLizenzart = 0
        aktLizenzDetail.intIDProduktgruppe = 0

        aktLizenzDetail.intLizenznummer = 0

        aktLizenzDetail.intHDNr1 = 0
        aktLizenzDetail.intHDNr2 = 0
        aktLizenzDetail.intHDNrGesamt = 0

        aktLizenzDetail.datGueltigAb = Nothing
        aktLizenzDetail.datGueltigBis = Nothing
        aktLizenzDetail.bolGueltig = False
        aktLizenzDetail.intZusatzWert = 0

        aktLizenzDetail.strMeldung = ""

        strMeldung = ""

        ' Name and place are reduced to the same character sums the keys carry, so the comparisons
        ' below are between numbers.
        lngName = GetStringInt(strName)
        lngOrt = GetStringInt(strOrt)

        strLizenzkeyDecrypted = GetKeyDecrypted(strLizenzkey)

        bolError = False

        If CheckKey(strLizenzkeyDecrypted) = False Then
            bolError = True
        End If

        ' A space appears only where a letter was outside the decrypt table, so it marks a
        ' mistyped or foreign key even when the length test passed.
        If InStr(strLizenzkeyDecrypted, " ") > 0 Then
            bolError = True
        End If

        If bolError = True Then
            strMeldung = strMeldung & "Ungültiger Lizenzschlüssel!" & vbCrLf
        End If

        ' The flag is reset before each key so one bad key does not mark the next as bad too.
        bolError = False

        strRegistrierkeyDecrypted = GetKeyDecrypted2(strRegistrierkey)

        If CheckKey(strRegistrierkeyDecrypted) = False Then
            bolError = True
        End If

        If InStr(strRegistrierkeyDecrypted, " ") > 0 Then
            bolError = True
        End If

        If bolError = True Then
            strMeldung = strMeldung & "Ungültiger Aktivierungsschlüssel!" & vbCrLf
        End If

        bolError = False

        strFreischaltkeyDecrypted = GetKeyDecrypted3(strFreischaltkey)

        If CheckKey(strFreischaltkeyDecrypted) = False Then
            bolError = True
        End If

        If InStr(strFreischaltkeyDecrypted, " ") > 0 Then
            bolError = True
        End If

        If bolError = True Then
            strMeldung = strMeldung & "Ungültiger Freischaltschlüssel!" & vbCrLf
        End If

        ' The add-on key is optional. An empty string skips its check and parse and leaves
        ' intRNDNummer4 and intZusatzWert at 0.
        If strLizenzkeyZusatz <> "" Then

            bolError = False

            strLizenzkeyZusatzDecrypted = GetKeyDecrypted4(strLizenzkeyZusatz)

            If CheckKey(strLizenzkeyZusatzDecrypted) = False Then
                bolError = True
            End If

            If InStr(strLizenzkeyZusatzDecrypted, " ") > 0 Then
                bolError = True
            End If

            If bolError = True Then
                strMeldung = strMeldung & "Ungültiger Zusatzschlüssel!" & vbCrLf
            End If

        End If

        ' Any format message stops here, before parsing, so the Detail functions never receive
        ' segments that would fail their Long conversions.
        If strMeldung <> "" Then

            aktLizenzDetail.strMeldung = strMeldung

        Else

            aktLizenzkeyDetail = GetLizenzkeyDetail(strLizenzkeyDecrypted)
            aktRegistrierkeyDetail = GetRegistrierkeyDetail(strRegistrierkeyDecrypted)
            aktFreischaltkeyDetail = GetFreischaltkeyDetail(strFreischaltkeyDecrypted)

            If strLizenzkeyZusatz <> "" Then
                aktLizenzkeyZusatzDetail = GetLizenzkeyZusatzDetail(strLizenzkeyZusatzDecrypted)
            End If

            ' For example, for the name "ab" the sum is 131, and all three mandatory keys must
            ' decode intKunde to 131.
            If aktLizenzkeyDetail.intKunde = lngName And aktLizenzkeyDetail.intKunde = aktRegistrierkeyDetail.intKunde And aktLizenzkeyDetail.intKunde = aktFreischaltkeyDetail.intKunde Then
                aktLizenzDetail.intKunde = aktLizenzkeyDetail.intKunde
            Else
                ' Each cross-check failure returns immediately with only "Ungültige Lizenz!",
                ' keeping whatever fields were copied before it.
                strMeldung = strMeldung & "Ungültige Lizenz!"
                aktLizenzDetail.strMeldung = strMeldung
                GetLizenzGesamtDetail = aktLizenzDetail
                Exit Function
            End If

            If aktLizenzkeyDetail.intOrt = lngOrt And aktLizenzkeyDetail.intOrt = aktRegistrierkeyDetail.intOrt And aktLizenzkeyDetail.intOrt = aktFreischaltkeyDetail.intOrt Then
                aktLizenzDetail.intOrt = aktLizenzkeyDetail.intOrt
            Else
                strMeldung = strMeldung & "Ungültige Lizenz!"
                aktLizenzDetail.strMeldung = strMeldung
                GetLizenzGesamtDetail = aktLizenzDetail
                Exit Function
            End If

            ' The license number is not compared with any input, only among the three keys
            ' themselves.
            If aktLizenzkeyDetail.intLizenznummer = aktRegistrierkeyDetail.intLizenznummer And aktLizenzkeyDetail.intLizenznummer = aktFreischaltkeyDetail.intLizenznummer Then
                aktLizenzDetail.intLizenznummer = aktLizenzkeyDetail.intLizenznummer
            Else
                strMeldung = strMeldung & "Ungültige Lizenz!"
                aktLizenzDetail.strMeldung = strMeldung
                GetLizenzGesamtDetail = aktLizenzDetail
                Exit Function
            End If


            ' The stored keys are the encrypted strings as passed in.
            aktLizenzDetail.Lizenzkey = strLizenzkey
            aktLizenzDetail.Registrierkey = strRegistrierkey
            aktLizenzDetail.Freischaltkey = strFreischaltkey
            aktLizenzDetail.LizenzkeyZusatz = strLizenzkeyZusatz

            aktLizenzDetail.intRNDNummer = aktLizenzkeyDetail.intRNDNummer
            aktLizenzDetail.intRNDNummer2 = aktRegistrierkeyDetail.intRNDNummer2
            aktLizenzDetail.intRNDNummer3 = aktFreischaltkeyDetail.intRNDNummer3

            aktLizenzDetail.intLizenzart = aktLizenzkeyDetail.intLizenzart
            aktLizenzDetail.intIDProduktgruppe = aktLizenzkeyDetail.intIDProduktgruppe

            aktLizenzDetail.intHDNr1 = aktRegistrierkeyDetail.intHDNr1
            aktLizenzDetail.intHDNr2 = aktRegistrierkeyDetail.intHDNr2
            aktLizenzDetail.intHDNrGesamt = aktRegistrierkeyDetail.intHDNrGesamt

            aktLizenzDetail.datGueltigBis = aktFreischaltkeyDetail.datGueltigBis
            aktLizenzDetail.bolGueltig = aktFreischaltkeyDetail.bolGueltig

            If strLizenzkeyZusatz <> "" Then
                aktLizenzDetail.intRNDNummer4 = aktLizenzkeyZusatzDetail.intRNDNummer4
                aktLizenzDetail.datGueltigAb = aktLizenzkeyZusatzDetail.datGueltigAb
                aktLizenzDetail.intZusatzWert = aktLizenzkeyZusatzDetail.intZusatzWert
            End If

            ' A Date compared with Nothing is compared with Date's default value. Without an
            ' add-on key, datGueltigAb falls back to the current time. With an add-on key it is
            ' the parsed first-of-month date.
            If aktLizenzDetail.datGueltigAb = Nothing Then
                aktLizenzDetail.datGueltigAb = Now()
            End If

            aktLizenzDetail.strMeldung = ""

        End If

        GetLizenzGesamtDetail = aktLizenzDetail

    End Function

    ''' <summary>
    ''' Builds an activation key that ties a license key to a drive. It validates the license key,
    ''' checks the name and place sums against the key's Kunde and Ort, reads VolumeSerial for the
    ''' drive of the temp path, then writes six offset segments and encrypts them with
    ''' GetKeyEncrypted2. Every exception inside the Try, including one from the drive read, ends in
    ''' strMeldung with an empty strKey.
    ''' </summary>
    Function MakeRegistrierkey(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String) As MakeKeyDetail

        Dim aktMakeKeyDetail As MakeKeyDetail
        Dim lngName As Long
        Dim lngOrt As Long
        Dim strLizenzkeyDecrypted As String
        Dim aktLizenzkeyDetail As LizenzkeyDetail

        Dim strRegistrierkey As String
        Dim aktRegistrierkeyDetail As RegistrierkeyDetail

        aktMakeKeyDetail.strKey = ""
        aktMakeKeyDetail.strMeldung = ""

        Try

            Dim lngHDNr1 As Long
            Dim lngHDNr2 As Long

            Dim lngRND As Long
            Dim lngLizenznummer As Long

            lngName = GetStringInt(strName)
            lngOrt = GetStringInt(strOrt)

            Dim clsGVI As New clsGetVolumeInformation
            Dim strPath As String

            ' The drive root comes from the first character of the temp path; for example, a temp
            ' path on drive C gives "C:\". If the temp path were empty, strPath would stay empty.
            strPath = System.IO.Path.GetTempPath()
            If strPath.Length > 0 Then
                strPath = strPath.Substring(0, 1)
                strPath = strPath & ":" & "\"
            End If

            Dim bolError As Boolean

            strLizenzkeyDecrypted = GetKeyDecrypted(strLizenzkey)

            bolError = False

            If CheckKey(strLizenzkeyDecrypted) = False Then
                bolError = True
            End If

            If InStr(strLizenzkeyDecrypted, " ") > 0 Then
                bolError = True
            End If

            ' An early exit inside the Try returns before anything is built, leaving strKey empty.
            If bolError = True Then
                aktMakeKeyDetail.strMeldung = "Ungültiger Lizenzschlüssel!"
                MakeRegistrierkey = aktMakeKeyDetail
                Exit Function
            End If

            aktLizenzkeyDetail = GetLizenzkeyDetail(strLizenzkeyDecrypted)

            Dim strHinweis As String
            Dim strTemp As String

            bolError = False
            strHinweis = ""

            ' Each field that differs is listed on its own line under the heading set below.
            If aktLizenzkeyDetail.intKunde <> lngName Then
                strHinweis = strHinweis & "Kundenname" & vbCrLf
                bolError = True
            End If

            If aktLizenzkeyDetail.intOrt <> lngOrt Then
                strHinweis = strHinweis & "Ort" & vbCrLf
                bolError = True
            End If

            If bolError = True Then
                aktMakeKeyDetail.strMeldung = "Folgende Felder stimmen nicht mit dem Aktivierungsschlüssel überein:" & vbCrLf & vbCrLf & strHinweis
                MakeRegistrierkey = aktMakeKeyDetail
                Exit Function
            End If

            clsGVI.GetInformations(strPath)

            ' The sign is dropped, so a negative value yields the same digits as its positive
            ' counterpart. Padding with zeros and keeping the last eight characters yields exactly
            ' eight decimal digits.
            If clsGVI.VolumeSerial < 0 Then
                strTemp = "00000000" & clsGVI.VolumeSerial * -1
            Else
                strTemp = "00000000" & clsGVI.VolumeSerial
            End If

            strTemp = strTemp.Substring(strTemp.Length - 8, 8)

            Dim strPart1 As String
            Dim strPart2 As String

            ' For example, "12345678" becomes "11234" and "15678". The leading 1 keeps each part
            ' at five digits even when it starts with zero, so "0042" becomes 10042.
            ' GetRegistrierkeyDetail strips the 1 again by keeping four digits.
            strPart1 = "1" & strTemp.Substring(0, 4)
            strPart2 = "1" & strTemp.Substring(strTemp.Length - 4, 4)

            lngHDNr1 = strPart1
            lngHDNr2 = strPart2

            ' Each call draws a fresh offset, so two activation keys for the same license and
            ' drive normally differ, yet both decode to the same values.
            lngRND = GetRNDNummer()
            lngLizenznummer = aktLizenzkeyDetail.intLizenznummer

            Dim aktName As Long
            Dim aktOrt As Long

            If strName <> "" Then
                aktName = lngName
            Else
                aktName = 0
            End If

            If strOrt <> "" Then
                aktOrt = lngOrt
            Else
                aktOrt = 0
            End If

            ' In VB, + binds tighter than &, so each segment is a numeric sum turned into text.
            ' The order Lizenznummer + R, R, HDNr2 + 4R, Ort + 2R, HDNr1 + 3R, Name + 2R must
            ' match GetRegistrierkeyDetail. For example, offset 12000 and HDNr2 15678 give 48000 +
            ' 15678 = 63678.
            strRegistrierkey = lngLizenznummer + lngRND & "-" & lngRND & "-" & lngRND * 4 + lngHDNr2 & "-" & lngRND * 2 + aktOrt & "-" & lngRND * 3 + lngHDNr1 & "-" & lngRND * 2 + aktName

            ' Encrypted with GetKeyEncrypted2 so that MakeFreischaltkey and GetLizenzGesamtDetail
            ' can read it through GetKeyDecrypted2.
            aktMakeKeyDetail.strKey = GetKeyEncrypted2(strRegistrierkey)
            aktMakeKeyDetail.strMeldung = ""

        Catch ex As Exception
            ' Any exception discards a partly built key and passes its message to the caller.
            aktMakeKeyDetail.strKey = ""
            aktMakeKeyDetail.strMeldung = ex.Message
        End Try

        MakeRegistrierkey = aktMakeKeyDetail

    End Function

    ''' <summary>
    ''' Builds an unlock key from an activation key. It validates the activation key, checks the
    ''' name and place sums against it and chooses an expiry month. It then writes six offset
    ''' segments, copying the license number from the activation key, and encrypts them with
    ''' GetKeyEncrypted3. A malformed expiry text or any other exception ends in strMeldung with an
    ''' empty strKey.
    ''' </summary>
    Function MakeFreischaltkey(ByVal strName As String, ByVal strOrt As String, ByVal strRegistrierkey As String, ByVal strGueltigBis As String) As MakeKeyDetail

        Dim aktMakeKeyDetail As MakeKeyDetail
        Dim lngName As Long
        Dim lngOrt As Long
        Dim strRegistrierkeyDecrypted As String
        Dim aktRegistrierkeyDetail As RegistrierkeyDetail

        Dim strFreischaltkey As String
        Dim aktFreischaltkeyDetail As FreischaltkeyDetail

        aktMakeKeyDetail.strKey = ""
        aktMakeKeyDetail.strMeldung = ""

        Try

            Dim strGueltigBisNew As String

            Dim lngGueltigBis As Long

            Dim lngRND As Long
            Dim lngLizenznummer As Long

            lngName = GetStringInt(strName)
            lngOrt = GetStringInt(strOrt)

            Dim bolError As Boolean

            ' Activation keys are decrypted with GetKeyDecrypted2, the counterpart of the
            ' GetKeyEncrypted2 call in MakeRegistrierkey.
            strRegistrierkeyDecrypted = GetKeyDecrypted2(strRegistrierkey)

            bolError = False

            If CheckKey(strRegistrierkeyDecrypted) = False Then
                bolError = True
            End If

            If InStr(strRegistrierkeyDecrypted, " ") > 0 Then
                bolError = True
            End If

            If bolError = True Then
                aktMakeKeyDetail.strMeldung = "Ungültiger Aktivierungsschlüssel!"
                MakeFreischaltkey = aktMakeKeyDetail
                Exit Function
            End If

            aktRegistrierkeyDetail = GetRegistrierkeyDetail(strRegistrierkeyDecrypted)

            Dim strHinweis As String

            bolError = False
            strHinweis = ""

            If aktRegistrierkeyDetail.intKunde <> lngName Then
                strHinweis = strHinweis & "Kundenname" & vbCrLf
                bolError = True
            End If

            If aktRegistrierkeyDetail.intOrt <> lngOrt Then
                strHinweis = strHinweis & "Ort" & vbCrLf
                bolError = True
            End If

            ' A mismatch returns before an offset is drawn, so no key is produced.
            If bolError = True Then
                aktMakeKeyDetail.strMeldung = "Folgende Felder stimmen nicht mit dem Aktivierungsschlüssel überein:" & vbCrLf & vbCrLf & strHinweis
                MakeFreischaltkey = aktMakeKeyDetail
                Exit Function
            End If

            lngRND = GetRNDNummer()
            lngLizenznummer = aktRegistrierkeyDetail.intLizenznummer

            Dim aktName As Long
            Dim aktOrt As Long

            If strName <> "" Then
                aktName = lngName
            Else
                aktName = 0
            End If

            If strOrt <> "" Then
                aktOrt = lngOrt
            Else
                aktOrt = 0
            End If

            Dim aktGueltig As Long

            ' 1739 is the marker GetFreischaltkeyDetail requires for bolGueltig. Any other value
            ' yields a key whose bolGueltig decodes as False.
            If aktRegistrierkeyDetail.intKunde = lngName And aktRegistrierkeyDetail.intOrt = lngOrt Then
                aktGueltig = 1739
            Else
                aktGueltig = 0
            End If

            Dim dateTemp As Date

            ' The expiry text must be in ddMMyyyy form. Only the month and two-digit year are
            ' kept, behind a leading 1, so the day is discarded and always reads back as 01. For
            ' example, month 09 with two-digit year 25 gives "10925".
            If strGueltigBis <> "" Then
                dateTemp = Date.ParseExact(strGueltigBis, "ddMMyyyy", New System.Globalization.DateTimeFormatInfo())
                strGueltigBisNew = "1" & dateTemp.ToString("MM", New System.Globalization.DateTimeFormatInfo()) & dateTemp.ToString("yy", New System.Globalization.DateTimeFormatInfo())
            Else
                Dim date1 As Date
                Dim date2 As Date

                ' Without an explicit expiry, the first of March or the first of September of the
                ' current year is used as the cut-off.
                date1 = Date.ParseExact(Now.Year & "0301", "yyyyMMdd", New System.Globalization.DateTimeFormatInfo())
                date2 = Date.ParseExact(Now.Year & "0901", "yyyyMMdd", New System.Globalization.DateTimeFormatInfo())

                ' Now() includes the time of day, so from just after midnight on the first of
                ' March it is already later than date1 and the September date is chosen. After the
                ' first of September, March of the next year is used.
                If Now() <= date1 Then

                    strGueltigBisNew = "1" & date1.ToString("MM", New System.Globalization.DateTimeFormatInfo()) & date1.ToString("yy", New System.Globalization.DateTimeFormatInfo())

                ElseIf Now() <= date2 Then

                    strGueltigBisNew = "1" & date2.ToString("MM", New System.Globalization.DateTimeFormatInfo()) & date2.ToString("yy", New System.Globalization.DateTimeFormatInfo())

                Else

                    Dim date3 As Date

                    date3 = DateAdd(DateInterval.Year, 1, date1)
                    strGueltigBisNew = "1" & date3.ToString("MM", New System.Globalization.DateTimeFormatInfo()) & date3.ToString("yy", New System.Globalization.DateTimeFormatInfo())

                End If
            End If

            ' Implicit conversion of the 1MMyy text, for example "10925" to 10925.
            lngGueltigBis = strGueltigBisNew

            ' Segment order and multipliers must match GetFreischaltkeyDetail. The last segment is
            ' the bare offset. For example, offset 12000 and expiry 10925 give 24000 + 10925 =
            ' 34925 as the first segment.
            strFreischaltkey = lngRND * 2 + lngGueltigBis & "-" & lngRND + aktName & "-" & lngRND * 3 + lngLizenznummer & "-" & lngRND * 2 + aktOrt & "-" & lngRND * 2 + aktGueltig & "-" & lngRND

            ' Encrypted with GetKeyEncrypted3 so that GetLizenzGesamtDetail can read it back with
            ' GetKeyDecrypted3.
            aktMakeKeyDetail.strKey = GetKeyEncrypted3(strFreischaltkey)
            aktMakeKeyDetail.strMeldung = ""

        Catch ex As Exception
            aktMakeKeyDetail.strKey = ""
            aktMakeKeyDetail.strMeldung = ex.Message
        End Try

        MakeFreischaltkey = aktMakeKeyDetail

    End Function

    ''' <summary>
    ''' Builds an add-on key from a license key. It validates the key, checks the name and place
    ''' sums, encodes the start month as 1MMyy and writes intZusatzwert unchanged as one offset
    ''' segment. That value is typically packed by MakeLizenzZusatzWert. The result is encrypted
    ''' with GetKeyEncrypted4 and can only be read with GetKeyDecrypted4.
    ''' </summary>
    Function MakeLizenzkeyZusatz(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strGueltigAb As String, ByVal intZusatzwert As Long) As MakeKeyDetail

        Dim aktMakeKeyDetail As MakeKeyDetail
        Dim lngName As Long
        Dim lngOrt As Long
        Dim strLizenzkeyDecrypted As String
        Dim aktLizenzkeyDetail As LizenzkeyDetail

        Dim strLizenzkeyZusatz As String
        Dim aktLizenzkeyZusatzDetail As LizenzkeyZusatzDetail

        aktMakeKeyDetail.strKey = ""
        aktMakeKeyDetail.strMeldung = ""

        Try

            Dim strGueltigAbNew As String

            Dim lngGueltigAb As Long

            Dim lngRND As Long
            Dim lngLizenznummer As Long

            lngName = GetStringInt(strName)
            lngOrt = GetStringInt(strOrt)

            Dim bolError As Boolean

            ' The license key is decrypted with GetKeyDecrypted, the same variant
            ' GetLizenzGesamtDetail uses for it.
            strLizenzkeyDecrypted = GetKeyDecrypted(strLizenzkey)

            bolError = False

            If CheckKey(strLizenzkeyDecrypted) = False Then
                bolError = True
            End If

            If InStr(strLizenzkeyDecrypted, " ") > 0 Then
                bolError = True
            End If

            If bolError = True Then
                aktMakeKeyDetail.strMeldung = "Ungültiger Lizenzschlüssel!"
                MakeLizenzkeyZusatz = aktMakeKeyDetail
                Exit Function
            End If

            aktLizenzkeyDetail = GetLizenzkeyDetail(strLizenzkeyDecrypted)

            Dim strHinweis As String

            bolError = False
            strHinweis = ""

            If aktLizenzkeyDetail.intKunde <> lngName Then
                strHinweis = strHinweis & "Kundenname" & vbCrLf
                bolError = True
            End If

            If aktLizenzkeyDetail.intOrt <> lngOrt Then
                strHinweis = strHinweis & "Ort" & vbCrLf
                bolError = True
            End If

            If bolError = True Then
                aktMakeKeyDetail.strMeldung = "Folgende Felder stimmen nicht mit dem Lizenzschlüssel überein:" & vbCrLf & vbCrLf & strHinweis
                MakeLizenzkeyZusatz = aktMakeKeyDetail
                Exit Function
            End If

            lngRND = GetRNDNummer()
            lngLizenznummer = aktLizenzkeyDetail.intLizenznummer

            Dim aktName As Long
            Dim aktOrt As Long

            If strName <> "" Then
                aktName = lngName
            Else
                aktName = 0
            End If

            If strOrt <> "" Then
                aktOrt = lngOrt
            Else
                aktOrt = 0
            End If

            Dim aktZusatzWert As Long

            If aktLizenzkeyDetail.intKunde = lngName And aktLizenzkeyDetail.intOrt = lngOrt Then
                aktZusatzWert = 1739
            Else
                aktZusatzWert = 0
            End If

            Dim dateTemp As Date

            ' The start date must be in ddMMyyyy form. As with the expiry, only the month and
            ' two-digit year survive behind a leading 1, and the day reads back as 01.
            If strGueltigAb <> "" Then
                dateTemp = Date.ParseExact(strGueltigAb, "ddMMyyyy", New System.Globalization.DateTimeFormatInfo())
                strGueltigAbNew = "1" & dateTemp.ToString("MM", New System.Globalization.DateTimeFormatInfo()) & dateTemp.ToString("yy", New System.Globalization.DateTimeFormatInfo())
            End If

            lngGueltigAb = strGueltigAbNew

            ' Segment order and multipliers must match GetLizenzkeyZusatzDetail. For example,
            ' offset 12000 and flag sum 14336 give 36000 + 14336 = 50336. The flag value passed in
            ' must keep its sum below 100000, or the segment grows past five digits and CheckKey
            ' rejects the key.
            strLizenzkeyZusatz = lngRND & "-" & lngRND * 2 + lngGueltigAb & "-" & lngRND + aktOrt & "-" & lngRND * 3 + intZusatzwert & "-" & lngRND * 2 + aktName & "-" & lngRND * 2 + lngLizenznummer

            ' GetKeyEncrypted4 gives this key a letter set that differs from the other three
            ' kinds.
            aktMakeKeyDetail.strKey = GetKeyEncrypted4(strLizenzkeyZusatz)
            aktMakeKeyDetail.strMeldung = ""

        Catch ex As Exception
            aktMakeKeyDetail.strKey = ""
            aktMakeKeyDetail.strMeldung = ex.Message
        End Try

        MakeLizenzkeyZusatz = aktMakeKeyDetail

    End Function

    ''' <summary>
    ''' Packs the three flags as distinct powers of two into one number. All three set gives 8192 +
    ''' 4096 + 2048 = 14336, and printing alone gives 8192. The local starts at 0, the default for
    ''' Long, so cleared flags add nothing. The result overwrites intZusatzWert in the caller's
    ''' structure through ByRef.
    ''' </summary>
    Sub MakeLizenzZusatzWert(ByRef aktLizenzkeyZusatzWert As LizenzkeyZusatzWert)

        Dim lngLizenzZusatzWert As Long

        If aktLizenzkeyZusatzWert.bolPDFDrucken = True Then
            lngLizenzZusatzWert = lngLizenzZusatzWert + 8192
        End If

        If aktLizenzkeyZusatzWert.bolPDFSpeichern = True Then
            lngLizenzZusatzWert = lngLizenzZusatzWert + 4096
        End If

        If aktLizenzkeyZusatzWert.bolPDFTextKopieren = True Then
            lngLizenzZusatzWert = lngLizenzZusatzWert + 2048
        End If

        aktLizenzkeyZusatzWert.intZusatzWert = lngLizenzZusatzWert

    End Sub

    ''' <summary>
    ''' Unpacks by subtracting weights from the largest down. This works because the smaller weights
    ''' together (4096 + 2048 = 6144) stay below the next larger one. For example, 10240 sets
    ''' printing and leaves 2048, so saving becomes False and copying becomes True. Any remainder
    ''' below 2048 is ignored, and all three flags are always overwritten.
    ''' </summary>
    Sub GetLizenzZusatzWert(ByRef aktLizenzkeyZusatzWert As LizenzkeyZusatzWert)

        Dim lngLizenzZusatzWert As Long

        lngLizenzZusatzWert = aktLizenzkeyZusatzWert.intZusatzWert

        If lngLizenzZusatzWert >= 8192 Then
            aktLizenzkeyZusatzWert.bolPDFDrucken = True
            lngLizenzZusatzWert = lngLizenzZusatzWert - 8192
        Else
            aktLizenzkeyZusatzWert.bolPDFDrucken = False
        End If

        If lngLizenzZusatzWert >= 4096 Then
            aktLizenzkeyZusatzWert.bolPDFSpeichern = True
            lngLizenzZusatzWert = lngLizenzZusatzWert - 4096
        Else
            aktLizenzkeyZusatzWert.bolPDFSpeichern = False
        End If

        If lngLizenzZusatzWert >= 2048 Then
            aktLizenzkeyZusatzWert.bolPDFTextKopieren = True
            lngLizenzZusatzWert = lngLizenzZusatzWert - 2048
        Else
            aktLizenzkeyZusatzWert.bolPDFTextKopieren = False
        End If

    End Sub

    ''' <summary>
    ''' Returns the same eight digits that MakeRegistrierkey splits into HDNr1 and HDNr2, read from
    ''' the drive of the temp path. For an activation key built on the same drive, this string
    ''' equals strHDNrGesamt from GetRegistrierkeyDetail. Any exception yields an empty string.
    ''' </summary>
    Function GetMachineID() As String

        Try

            Dim clsGVI As New clsGetVolumeInformation
            Dim strPath As String

            strPath = System.IO.Path.GetTempPath()
            If strPath.Length > 0 Then
                strPath = strPath.Substring(0, 1)
                strPath = strPath & ":" & "\"
            End If

            clsGVI.GetInformations(strPath)

            Dim strTemp As String

            ' Drops the sign and pads to eight digits exactly as MakeRegistrierkey does, so both
            ' produce the same text for the same drive.
            If clsGVI.VolumeSerial < 0 Then
                strTemp = "00000000" & clsGVI.VolumeSerial * -1
            Else
                strTemp = "00000000" & clsGVI.VolumeSerial
            End If

            GetMachineID = strTemp.Substring(strTemp.Length - 8, 8)

        Catch ex As Exception
            GetMachineID = ""
        End Try

    End Function

End Module
