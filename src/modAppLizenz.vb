Option Compare Text

''' <summary>
''' Groups the parsing of three dash-separated keys with the building of a registration key. In each
''' key one part holds a random number, and every other part hides its value by adding a fixed
''' multiple of that number, so parsing subtracts the same multiple again.
''' </summary>
Module modAppLizenz

    ''' <summary>
    ''' Holds one parsed license key. Each str field keeps the raw part text, and each int field
    ''' keeps the value left after the random number's multiple is subtracted. All fields are empty
    ''' or zero when the key is empty or does not split into exactly five parts.
    ''' </summary>
    Public Structure AppLizenzkeyDetail
        ''' <summary>
        ''' The decrypted key text as it was passed in; it is reset to empty when the part count is
        ''' wrong.
        ''' </summary>
        Dim AppLizenzkey As String
        Dim strRNDNummer As String
        Dim intRNDNummer As Long
        Dim strKunde As String
        Dim intKunde As Long
        Dim strOrt As String
        Dim intOrt As Long
        Dim strApplicationnummer As String
        Dim intApplicationnummer As Long
        Dim strLizenzart As String
        Dim intLizenzart As Long
    End Structure

    ''' <summary>
    ''' Holds one parsed registration key, laid out the same way as the license key detail: raw text
    ''' in the str fields and decoded values in the int fields.
    ''' </summary>
    Public Structure AppRegistrierkeyDetail
        Dim AppRegistrierkey As String
        Dim strRNDNummer2 As String
        Dim intRNDNummer2 As Long
        Dim strKunde As String
        Dim intKunde As Long
        Dim strOrt As String
        Dim intOrt As Long
        Dim strHDNr1 As String
        Dim intHDNr1 As Long
        Dim strHDNr2 As String
        Dim intHDNr2 As Long
        ''' <summary>
        ''' The last four digits of the decoded HDNr1 followed by the last four digits of the
        ''' decoded HDNr2. It is only filled when the key has exactly five parts.
        ''' </summary>
        Dim strHDNrGesamt As String
        Dim intHDNrGesamt As Long
    End Structure

    ''' <summary>
    ''' Holds one parsed release key, with raw and decoded parts as in the other detail structures,
    ''' plus a flag set from the decoded Gueltig value.
    ''' </summary>
    Public Structure AppFreischaltkeyDetail
        Dim AppFreischaltkey As String
        Dim strRNDNummer3 As String
        Dim intRNDNummer3 As Long
        Dim strKunde As String
        Dim intKunde As Long
        Dim strOrt As String
        Dim intOrt As Long
        Dim strAppLizenznummer As String
        Dim intAppLizenznummer As Long
        Dim strGueltig As String
        Dim intGueltig As Long
        ''' <summary>
        ''' True only when the decoded Gueltig part equals the fixed value tested in
        ''' GetAppFreischaltkeyDetail.
        ''' </summary>
        Dim bolGueltig As Boolean
    End Structure

    ''' <summary>
    ''' The combined result of GetAppLizenzGesamtDetail. The numeric fields and the key strings are
    ''' filled only when every check passes; otherwise only strMeldung is set.
    ''' </summary>
    Public Structure AppLizenzDetail
        Dim AppLizenzkey As String
        Dim AppRegistrierkey As String
        Dim AppFreischaltkey As String
        Dim intRNDNummer As Long
        Dim intRNDNummer2 As Long
        Dim intRNDNummer3 As Long
        Dim intKunde As Long
        Dim intOrt As Long
        Dim intApplicationnummer As Long
        Dim intAppLizenznummer As Long
        Dim intLizenzart As Long
        Dim intHDNr1 As Long
        Dim intHDNr2 As Long
        Dim intHDNrGesamt As Long
        Dim bolGueltig As Boolean
        ''' <summary>
        ''' An empty string means all checks passed. Otherwise it holds one or more message lines,
        ''' each ending in vbCrLf.
        ''' </summary>
        Dim strMeldung As String
    End Structure


    ''' <summary>
    ''' Returns True only when the key splits on "-" into exactly five parts of exactly five
    ''' characters each. For example, "11111-22222-33333-44444-55555" passes,
    ''' "1111-22222-33333-44444-55555" fails on the first part, and "11111-22222" fails on the
    ''' count. Characters are not checked to be digits.
    ''' </summary>
    Function CheckAppKey(ByVal strKey As String) As Boolean
        Dim strTeil() As String
        Dim strTeil1 As String
        Dim i As Long

        strTeil = Split(strKey, "-", , CompareMethod.Text)
        i = 0
        ' Starts as True, and any bad part or a wrong count clears it. The loop never stops early,
        ' so every part is looked at.
        CheckAppKey = True
        For Each strTeil1 In strTeil
            i = i + 1
            If strTeil1.Length <> 5 Then CheckAppKey = False
        Next
        If i <> 5 Then CheckAppKey = False
    End Function

    ''' <summary>
    ''' Parses a decrypted license key whose five parts are, in order: Kunde, Ort, random number,
    ''' Lizenzart and Applicationnummer.
    ''' </summary>
    Function GetAppLizenzkeyDetail(ByVal strAppLizenzkey As String) As AppLizenzkeyDetail
        Dim strTeil() As String
        Dim strTeil1 As String
        Dim intTeil As Int16

        ' These defaults are what an empty key returns, since parsing is skipped for it.
        GetAppLizenzkeyDetail.AppLizenzkey = ""
        GetAppLizenzkeyDetail.strRNDNummer = ""
        GetAppLizenzkeyDetail.intRNDNummer = 0
        GetAppLizenzkeyDetail.strKunde = ""
        GetAppLizenzkeyDetail.intKunde = 0
        GetAppLizenzkeyDetail.strOrt = ""
        GetAppLizenzkeyDetail.intOrt = 0
        GetAppLizenzkeyDetail.strApplicationnummer = ""
        GetAppLizenzkeyDetail.intApplicationnummer = 0
        GetAppLizenzkeyDetail.strLizenzart = ""
        GetAppLizenzkeyDetail.intLizenzart = 0

        If strAppLizenzkey <> "" Then
            GetAppLizenzkeyDetail.AppLizenzkey = strAppLizenzkey
            strTeil = Split(strAppLizenzkey, "-", , CompareMethod.Text)
            intTeil = 0
            For Each strTeil1 In strTeil
                ' Parts after the fifth match no Case but are still counted by intTeil, so the
                ' count check below rejects them. CLng raises an exception for an empty or
                ' non-numeric part, and nothing in this function catches it.
                Select Case intTeil
                    Case 0
                        GetAppLizenzkeyDetail.strKunde = strTeil1
                        GetAppLizenzkeyDetail.intKunde = CLng(strTeil1)
                    Case 1
                        GetAppLizenzkeyDetail.strOrt = strTeil1
                        GetAppLizenzkeyDetail.intOrt = CLng(strTeil1)
                    Case 2
                        GetAppLizenzkeyDetail.strRNDNummer = strTeil1
                        GetAppLizenzkeyDetail.intRNDNummer = CLng(strTeil1)
                    Case 3
                        GetAppLizenzkeyDetail.strLizenzart = strTeil1
                        GetAppLizenzkeyDetail.intLizenzart = CLng(strTeil1)
                    Case 4
                        GetAppLizenzkeyDetail.strApplicationnummer = strTeil1
                        GetAppLizenzkeyDetail.intApplicationnummer = CLng(strTeil1)
                End Select
                intTeil = intTeil + 1
            Next
            ' A wrong count clears everything, including values already taken from the earlier
            ' parts.
            If intTeil <> 5 Then
                GetAppLizenzkeyDetail.AppLizenzkey = ""
                GetAppLizenzkeyDetail.strRNDNummer = ""
                GetAppLizenzkeyDetail.intRNDNummer = 0
                GetAppLizenzkeyDetail.strKunde = ""
                GetAppLizenzkeyDetail.intKunde = 0
                GetAppLizenzkeyDetail.strOrt = ""
                GetAppLizenzkeyDetail.intOrt = 0
                GetAppLizenzkeyDetail.strApplicationnummer = ""
                GetAppLizenzkeyDetail.intApplicationnummer = 0
                GetAppLizenzkeyDetail.strLizenzart = ""
                GetAppLizenzkeyDetail.intLizenzart = 0
            Else
                ' Subtracts the offsets the key was built with: one times the random number for
                ' Kunde and Ort, four times for Lizenzart and three times for Applicationnummer.
                ' For example, "10500-10200-10000-40003-30007" gives random 10000, Kunde 500, Ort
                ' 200, Lizenzart 3 and Applicationnummer 7.
                GetAppLizenzkeyDetail.intKunde = GetAppLizenzkeyDetail.intKunde - GetAppLizenzkeyDetail.intRNDNummer
                GetAppLizenzkeyDetail.intOrt = GetAppLizenzkeyDetail.intOrt - GetAppLizenzkeyDetail.intRNDNummer
                GetAppLizenzkeyDetail.intLizenzart = GetAppLizenzkeyDetail.intLizenzart - (4 * GetAppLizenzkeyDetail.intRNDNummer)
                GetAppLizenzkeyDetail.intApplicationnummer = GetAppLizenzkeyDetail.intApplicationnummer - (3 * GetAppLizenzkeyDetail.intRNDNummer)
            End If
        End If
    End Function

    ''' <summary>
    ''' Parses a decrypted registration key in the part order Ort, random number, HDNr2, Kunde,
    ''' HDNr1. This is the same order that MakeAppRegistrierkey writes.
    ''' </summary>
    Function GetAppRegistrierkeyDetail(ByVal strAppRegistrierkey As String) As AppRegistrierkeyDetail
        Dim strTeil() As String
        Dim strTeil1 As String
        Dim intTeil As Int16

        GetAppRegistrierkeyDetail.AppRegistrierkey = ""
        GetAppRegistrierkeyDetail.strRNDNummer2 = ""
        GetAppRegistrierkeyDetail.intRNDNummer2 = 0
        GetAppRegistrierkeyDetail.strKunde = ""
        GetAppRegistrierkeyDetail.intKunde = 0
        GetAppRegistrierkeyDetail.strOrt = ""
        GetAppRegistrierkeyDetail.intOrt = 0
        GetAppRegistrierkeyDetail.strHDNr1 = ""
        GetAppRegistrierkeyDetail.intHDNr1 = 0
        GetAppRegistrierkeyDetail.strHDNr2 = ""
        GetAppRegistrierkeyDetail.intHDNr2 = 0
        GetAppRegistrierkeyDetail.strHDNrGesamt = ""
        GetAppRegistrierkeyDetail.intHDNrGesamt = 0

        If strAppRegistrierkey <> "" Then
            GetAppRegistrierkeyDetail.AppRegistrierkey = strAppRegistrierkey
            strTeil = Split(strAppRegistrierkey, "-", , CompareMethod.Text)
            intTeil = 0
            ' As with the license key, extra parts are counted but ignored, and a non-numeric part
            ' makes CLng raise an exception.
            For Each strTeil1 In strTeil
                Select Case intTeil
                    Case 0
                        GetAppRegistrierkeyDetail.strOrt = strTeil1
                        GetAppRegistrierkeyDetail.intOrt = CLng(strTeil1)
                    Case 1
                        GetAppRegistrierkeyDetail.strRNDNummer2 = strTeil1
                        GetAppRegistrierkeyDetail.intRNDNummer2 = CLng(strTeil1)
                    Case 2
                        GetAppRegistrierkeyDetail.strHDNr2 = strTeil1
                        GetAppRegistrierkeyDetail.intHDNr2 = CLng(strTeil1)
                    Case 3
                        GetAppRegistrierkeyDetail.strKunde = strTeil1
                        GetAppRegistrierkeyDetail.intKunde = CLng(strTeil1)
                    Case 4
                        GetAppRegistrierkeyDetail.strHDNr1 = strTeil1
                        GetAppRegistrierkeyDetail.intHDNr1 = CLng(strTeil1)
                End Select
                intTeil = intTeil + 1
            Next
            If intTeil <> 5 Then
                GetAppRegistrierkeyDetail.AppRegistrierkey = ""
                GetAppRegistrierkeyDetail.strRNDNummer2 = ""
                GetAppRegistrierkeyDetail.intRNDNummer2 = 0
                GetAppRegistrierkeyDetail.strKunde = ""
                GetAppRegistrierkeyDetail.intKunde = 0
                GetAppRegistrierkeyDetail.strOrt = ""
                GetAppRegistrierkeyDetail.intOrt = 0
                GetAppRegistrierkeyDetail.strHDNr1 = ""
                GetAppRegistrierkeyDetail.intHDNr1 = 0
                GetAppRegistrierkeyDetail.strHDNr2 = ""
                GetAppRegistrierkeyDetail.intHDNr2 = 0
                GetAppRegistrierkeyDetail.strHDNrGesamt = ""
                GetAppRegistrierkeyDetail.intHDNrGesamt = 0
            Else
                ' Removes 2, 1, 3 and 4 times the random number from Kunde, Ort, HDNr1 and HDNr2.
                ' These are exactly the multiples MakeAppRegistrierkey adds.
                GetAppRegistrierkeyDetail.intKunde = GetAppRegistrierkeyDetail.intKunde - (2 * GetAppRegistrierkeyDetail.intRNDNummer2)
                GetAppRegistrierkeyDetail.intOrt = GetAppRegistrierkeyDetail.intOrt - (GetAppRegistrierkeyDetail.intRNDNummer2)
                GetAppRegistrierkeyDetail.intHDNr1 = GetAppRegistrierkeyDetail.intHDNr1 - (3 * GetAppRegistrierkeyDetail.intRNDNummer2)
                GetAppRegistrierkeyDetail.intHDNr2 = GetAppRegistrierkeyDetail.intHDNr2 - (4 * GetAppRegistrierkeyDetail.intRNDNummer2)
                ' Padding keeps Substring in range when a decoded value has fewer than four
                ' digits. For example, HDNr1 10012 and HDNr2 13456 become "0012" and "3456",
                ' giving "00123456" and an intHDNrGesamt of 123456. This also drops the leading 1
                ' that MakeAppRegistrierkey puts in front of each half.
                Dim strH1, strH2 As String
                strH1 = "00000" + CStr(GetAppRegistrierkeyDetail.intHDNr1)
                strH2 = "00000" + CStr(GetAppRegistrierkeyDetail.intHDNr2)
                strH1 = strH1.Substring(strH1.Length - 4, 4)
                strH2 = strH2.Substring(strH2.Length - 4, 4)
                GetAppRegistrierkeyDetail.strHDNrGesamt = strH1 + strH2
                GetAppRegistrierkeyDetail.intHDNrGesamt = CLng(GetAppRegistrierkeyDetail.strHDNrGesamt)
            End If
        End If
    End Function

    ''' <summary>
    ''' Parses a decrypted release key in the part order random number, Kunde, AppLizenznummer, Ort,
    ''' Gueltig.
    ''' </summary>
    Function GetAppFreischaltkeyDetail(ByVal strAppFreischaltkey As String) As AppFreischaltkeyDetail
        Dim strTeil() As String
        Dim strTeil1 As String
        Dim intTeil As Int16

        GetAppFreischaltkeyDetail.AppFreischaltkey = ""
        GetAppFreischaltkeyDetail.strRNDNummer3 = ""
        GetAppFreischaltkeyDetail.intRNDNummer3 = 0
        GetAppFreischaltkeyDetail.strKunde = ""
        GetAppFreischaltkeyDetail.intKunde = 0
        GetAppFreischaltkeyDetail.strOrt = ""
        GetAppFreischaltkeyDetail.intOrt = 0
        GetAppFreischaltkeyDetail.strAppLizenznummer = ""
        GetAppFreischaltkeyDetail.intAppLizenznummer = 0
        GetAppFreischaltkeyDetail.strGueltig = ""
        GetAppFreischaltkeyDetail.intGueltig = 0
        GetAppFreischaltkeyDetail.bolGueltig = False

        If strAppFreischaltkey <> "" Then
            GetAppFreischaltkeyDetail.AppFreischaltkey = strAppFreischaltkey
            strTeil = Split(strAppFreischaltkey, "-", , CompareMethod.Text)
            intTeil = 0
            For Each strTeil1 In strTeil
                Select Case intTeil
                    Case 0
                        GetAppFreischaltkeyDetail.strRNDNummer3 = strTeil1
                        GetAppFreischaltkeyDetail.intRNDNummer3 = CLng(strTeil1)
                    Case 1
                        GetAppFreischaltkeyDetail.strKunde = strTeil1
                        GetAppFreischaltkeyDetail.intKunde = CLng(strTeil1)
                    Case 2
                        GetAppFreischaltkeyDetail.strAppLizenznummer = strTeil1
                        GetAppFreischaltkeyDetail.intAppLizenznummer = CLng(strTeil1)
                    Case 3
                        GetAppFreischaltkeyDetail.strOrt = strTeil1
                        GetAppFreischaltkeyDetail.intOrt = CLng(strTeil1)
                    Case 4
                        GetAppFreischaltkeyDetail.strGueltig = strTeil1
                        GetAppFreischaltkeyDetail.intGueltig = CLng(strTeil1)
                End Select
                intTeil = intTeil + 1
            Next
            If intTeil <> 5 Then
                GetAppFreischaltkeyDetail.AppFreischaltkey = ""
                GetAppFreischaltkeyDetail.strRNDNummer3 = ""
                GetAppFreischaltkeyDetail.intRNDNummer3 = 0
                GetAppFreischaltkeyDetail.strKunde = ""
                GetAppFreischaltkeyDetail.intKunde = 0
                GetAppFreischaltkeyDetail.strOrt = ""
                GetAppFreischaltkeyDetail.intOrt = 0
                GetAppFreischaltkeyDetail.strAppLizenznummer = ""
                GetAppFreischaltkeyDetail.intAppLizenznummer = 0
                GetAppFreischaltkeyDetail.strGueltig = ""
                GetAppFreischaltkeyDetail.intGueltig = 0
                GetAppFreischaltkeyDetail.bolGueltig = False
            Else
                ' Removes 1, 2, 3 and 2 times the random number from Kunde, Ort, AppLizenznummer
                ' and Gueltig respectively.
                GetAppFreischaltkeyDetail.intKunde = GetAppFreischaltkeyDetail.intKunde - (GetAppFreischaltkeyDetail.intRNDNummer3)
                GetAppFreischaltkeyDetail.intOrt = GetAppFreischaltkeyDetail.intOrt - (2 * GetAppFreischaltkeyDetail.intRNDNummer3)
                GetAppFreischaltkeyDetail.intAppLizenznummer = GetAppFreischaltkeyDetail.intAppLizenznummer - (3 * GetAppFreischaltkeyDetail.intRNDNummer3)
                GetAppFreischaltkeyDetail.intGueltig = GetAppFreischaltkeyDetail.intGueltig - (2 * GetAppFreischaltkeyDetail.intRNDNummer3)
                ' For example, random 100 with a raw Gueltig part of 1939 gives 1939 - 200 = 1739,
                ' so the flag is set. Any other result leaves the key parsed but flagged as not
                ' valid.
                If GetAppFreischaltkeyDetail.intGueltig = 1739 Then
                    GetAppFreischaltkeyDetail.bolGueltig = True
                Else
                    GetAppFreischaltkeyDetail.bolGueltig = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks the license, registration and release keys against one name and place. It returns
    ''' either the merged values or a message explaining why they were rejected.
    ''' </summary>
    Function GetAppLizenzGesamtDetail(ByVal strName As String, ByVal strOrt As String, ByVal strAppLizenzkey As String, ByVal strAppRegistrierkey As String, ByVal strAppFreischaltkey As String) As AppLizenzDetail
        GetAppLizenzGesamtDetail.AppLizenzkey = ""
        GetAppLizenzGesamtDetail.AppRegistrierkey = ""
        GetAppLizenzGesamtDetail.AppFreischaltkey = ""
        GetAppLizenzGesamtDetail.intRNDNummer = 0
        GetAppLizenzGesamtDetail.intRNDNummer2 = 0
        GetAppLizenzGesamtDetail.intRNDNummer3 = 0
        GetAppLizenzGesamtDetail.intKunde = 0
        GetAppLizenzGesamtDetail.intOrt = 0
        GetAppLizenzGesamtDetail.intApplicationnummer = 0
        GetAppLizenzGesamtDetail.intAppLizenznummer = 0
        GetAppLizenzGesamtDetail.intLizenzart = 0
        GetAppLizenzGesamtDetail.intHDNr1 = 0
        GetAppLizenzGesamtDetail.intHDNr2 = 0
        GetAppLizenzGesamtDetail.intHDNrGesamt = 0
        GetAppLizenzGesamtDetail.bolGueltig = False
        ' The caller distinguishes success from failure by strMeldung: every exit path except the
        ' last leaves the numeric fields at zero and sets a message.
        GetAppLizenzGesamtDetail.strMeldung = ""

        Dim strM As String = ""
        Dim lngNameInt As Long
        Dim lngOrtInt As Long
        Dim strAppLizenzkeyDecrypted, strAppRegistrierkeyDecrypted, strAppFreischaltkeyDecrypted As String
        Dim AppLizenzkeyDetail As AppLizenzkeyDetail
        Dim AppRegistrierkeyDetail As AppRegistrierkeyDetail
        Dim AppFreischaltkeyDetail As AppFreischaltkeyDetail
        Dim bolError As Boolean

        ' GetStringInt turns the name and the place into numbers. These are later compared with
        ' the decoded Kunde and Ort of every key.
        lngNameInt = GetStringInt(strName)
        lngOrtInt = GetStringInt(strOrt)

        ' Each key type has its own decrypt function. After decrypting, a key must pass
        ' CheckAppKey and contain no space. Each of the three checks resets bolError and appends
        ' its own message, so all bad keys are reported at once.
        strAppLizenzkeyDecrypted = GetKeyDecrypted(strAppLizenzkey)
        bolError = False
        If CheckAppKey(strAppLizenzkeyDecrypted) = False Then bolError = True
        If InStr(strAppLizenzkeyDecrypted, " ") > 0 Then bolError = True
        If bolError = True Then strM = strM + "Ungültiger Lizenzschlüssel!" + vbCrLf

        bolError = False
        strAppRegistrierkeyDecrypted = GetKeyDecrypted2(strAppRegistrierkey)
        If CheckAppKey(strAppRegistrierkeyDecrypted) = False Then bolError = True
        If InStr(strAppRegistrierkeyDecrypted, " ") > 0 Then bolError = True
        If bolError = True Then strM = strM + "Ungültiger Aktivierungsschlüssel!" + vbCrLf

        bolError = False
        strAppFreischaltkeyDecrypted = GetKeyDecrypted3(strAppFreischaltkey)
        If CheckAppKey(strAppFreischaltkeyDecrypted) = False Then bolError = True
        If InStr(strAppFreischaltkeyDecrypted, " ") > 0 Then bolError = True
        If bolError = True Then strM = strM + "Ungültiger Freischaltschlüssel!" + vbCrLf

        ' Returns before any parsing if a key failed. This means the detail functions only ever
        ' receive keys with five five-character parts.
        If strM <> "" Then
            GetAppLizenzGesamtDetail.strMeldung = strM
            Exit Function
        End If

        AppLizenzkeyDetail = GetAppLizenzkeyDetail(strAppLizenzkeyDecrypted)
        AppRegistrierkeyDetail = GetAppRegistrierkeyDetail(strAppRegistrierkeyDecrypted)
        AppFreischaltkeyDetail = GetAppFreischaltkeyDetail(strAppFreischaltkeyDecrypted)

        ' Kunde must equal the name's number and must be the same in all three keys. It is checked
        ' before Ort and returns at once on failure, so only the first mismatch is reported.
        If AppLizenzkeyDetail.intKunde = lngNameInt And AppLizenzkeyDetail.intKunde = AppRegistrierkeyDetail.intKunde And AppLizenzkeyDetail.intKunde = AppFreischaltkeyDetail.intKunde Then
            GetAppLizenzGesamtDetail.intKunde = AppLizenzkeyDetail.intKunde
        Else
            strM = strM + "Ungültiger Kundenname!" + vbCrLf
            GetAppLizenzGesamtDetail.strMeldung = strM
            Exit Function
        End If

        ' The same rule as for Kunde, applied to the place number and the decoded Ort of all three
        ' keys.
        If AppLizenzkeyDetail.intOrt = lngOrtInt And AppLizenzkeyDetail.intOrt = AppRegistrierkeyDetail.intOrt And AppLizenzkeyDetail.intOrt = AppFreischaltkeyDetail.intOrt Then
            GetAppLizenzGesamtDetail.intOrt = AppLizenzkeyDetail.intOrt
        Else
            strM = strM + "Ungültiger Ort!" + vbCrLf
            GetAppLizenzGesamtDetail.strMeldung = strM
            Exit Function
        End If

        ' The keys are stored as they were passed in, not in decrypted form.
        GetAppLizenzGesamtDetail.AppLizenzkey = strAppLizenzkey
        GetAppLizenzGesamtDetail.AppRegistrierkey = strAppRegistrierkey
        GetAppLizenzGesamtDetail.AppFreischaltkey = strAppFreischaltkey
        GetAppLizenzGesamtDetail.intRNDNummer = AppLizenzkeyDetail.intRNDNummer
        GetAppLizenzGesamtDetail.intRNDNummer2 = AppRegistrierkeyDetail.intRNDNummer2
        GetAppLizenzGesamtDetail.intRNDNummer3 = AppFreischaltkeyDetail.intRNDNummer3
        GetAppLizenzGesamtDetail.intApplicationnummer = AppLizenzkeyDetail.intApplicationnummer
        GetAppLizenzGesamtDetail.intAppLizenznummer = AppFreischaltkeyDetail.intAppLizenznummer
        GetAppLizenzGesamtDetail.intLizenzart = AppLizenzkeyDetail.intLizenzart
        GetAppLizenzGesamtDetail.intHDNr1 = AppRegistrierkeyDetail.intHDNr1
        GetAppLizenzGesamtDetail.intHDNr2 = AppRegistrierkeyDetail.intHDNr2
        GetAppLizenzGesamtDetail.intHDNrGesamt = AppRegistrierkeyDetail.intHDNrGesamt
        ' An empty strMeldung does not by itself mean the release is valid. bolGueltig comes only
        ' from the release key's value check, so callers have to test it separately.
        GetAppLizenzGesamtDetail.bolGueltig = AppFreischaltkeyDetail.bolGueltig
        GetAppLizenzGesamtDetail.strMeldung = ""
    End Function

    ''' <summary>
    ''' Builds an encrypted registration key from a license key, a name, a place and the serial
    ''' number of the volume that holds the temp folder. The returned strKey stays empty whenever
    ''' strMeldung is set.
    ''' </summary>
    Function MakeAppRegistrierkey(ByVal strName As String, ByVal strOrt As String, ByVal strAppLizenzkey As String) As MakeKeyDetail
        MakeAppRegistrierkey.strKey = ""
        MakeAppRegistrierkey.strMeldung = ""

        Dim lngNameInt As Long
        Dim lngOrtInt As Long
        Dim strAppLizenzkeyDecrypted As String
        Dim AppLizenzkeyDetail As AppLizenzkeyDetail
        Dim strAppRegistrierkey As String
        Dim AppRegistrierkeyDetail As AppRegistrierkeyDetail

        Try
            lngNameInt = GetStringInt(strName)
            lngOrtInt = GetStringInt(strOrt)

            Dim HomeDirect As String
            Dim objHDInfo As New clsGetVolumeInformation 'Class instanzieren
            Dim HDSN As String
            Dim HDNr1 As String
            Dim HDNr2 As String
            Dim RNDNummer2 As Long
            Dim HDNr1Long As Long
            Dim HDNr2Long As Long
            Dim strKundeRND, strOrtRND As Long
            Dim bolError As Boolean

            ' Reduces the temp path to its drive root, for example
            ' "C:\Users\x\AppData\Local\Temp\" becomes "C:\". If the temp path is empty,
            ' HomeDirect stays empty.
            HomeDirect = System.IO.Path.GetTempPath()
            If HomeDirect.Length > 0 Then
                HomeDirect = HomeDirect.Substring(0, 1)
                HomeDirect = HomeDirect + ":\"
            End If

            ' Applies the same format and no-space checks as GetAppLizenzGesamtDetail, but only to
            ' the license key.
            strAppLizenzkeyDecrypted = GetKeyDecrypted(strAppLizenzkey)
            bolError = False
            If CheckAppKey(strAppLizenzkeyDecrypted) = False Then bolError = True
            If InStr(strAppLizenzkeyDecrypted, " ") > 0 Then bolError = True
            If bolError = True Then
                MakeAppRegistrierkey.strMeldung = "Ungültiger AppLizenzschlüssel!"
                Exit Function
            End If

            AppLizenzkeyDetail = GetAppLizenzkeyDetail(strAppLizenzkeyDecrypted)

            ' Unlike GetAppLizenzGesamtDetail, both mismatches are collected here and listed
            ' together in one message.
            Dim strENV1 As String = ""
            bolError = False
            If AppLizenzkeyDetail.intKunde <> lngNameInt Then
                strENV1 = strENV1 + "Kundenname" + vbCrLf
                bolError = True
            End If
            If AppLizenzkeyDetail.intOrt <> lngOrtInt Then
                strENV1 = strENV1 + "Ort" + vbCrLf
                bolError = True
            End If

            If bolError = True Then
                MakeAppRegistrierkey.strMeldung = "Folgende Felder stimmen nicht mit dem Aktivierungsschlüssel überein:" + vbCrLf + vbCrLf + strENV1
                Exit Function
            End If

            objHDInfo.GetInformations(HomeDirect)
            ' A negative serial is made positive through Double before padding.
            If CDbl(objHDInfo.VolumeSerial) < 0 Then
                HDSN = "00000000" + CStr(CDbl(objHDInfo.VolumeSerial) * (-1))
            Else
                HDSN = "00000000" + objHDInfo.VolumeSerial
            End If
            ' Prefixing eight zeros and keeping the last eight characters pads short serials with
            ' leading zeros. Longer serials lose their leading characters.
            HDSN = HDSN.Substring(HDSN.Length - 8, 8)
            ' The leading "1" keeps leading zeros through CLng. For example, HDSN "00123456" gives
            ' 10012 and 13456, which GetAppRegistrierkeyDetail later turns back into "0012" and
            ' "3456".
            HDNr1 = "1" + HDSN.Substring(0, 4)
            HDNr2 = "1" + HDSN.Substring(HDSN.Length - 4, 4)
            HDNr1Long = CLng(HDNr1)
            HDNr2Long = CLng(HDNr2)

            ' The random number used as the offset for every other part of this key.
            RNDNummer2 = GetRNDNummer()

            ' An empty name or place adds 0 instead of its GetStringInt value.
            If strName <> "" Then strKundeRND = lngNameInt Else strKundeRND = 0
            If strOrt <> "" Then strOrtRND = lngOrtInt Else strOrtRND = 0

            ' Writes (RND2+Ort)-(RND2)-(RND2*4+HDNr2)-(RND2*2+Kunde)-(RND2*3+HDNr1). For example,
            ' RND2 10000, Ort 200, HDNr2 13456, Kunde 500 and HDNr1 10012 give
            ' "10200-10000-53456-20500-40012".
            strAppRegistrierkey = CStr(RNDNummer2 + strOrtRND) + "-" + CStr(RNDNummer2) + "-" + CStr(RNDNummer2 * 4 + HDNr2Long) + "-" + CStr(RNDNummer2 * 2 + strKundeRND) + "-" + CStr(RNDNummer2 * 3 + HDNr1Long)
            MakeAppRegistrierkey.strKey = GetKeyEncrypted2(strAppRegistrierkey)
            MakeAppRegistrierkey.strMeldung = ""
        Catch ex As Exception
            MakeAppRegistrierkey.strKey = ""
            MakeAppRegistrierkey.strMeldung = ex.Message
        End Try
    End Function

End Module
