''' <summary>
''' Masks a license key for display by keeping its first and last five characters.
''' </summary>
Module modLizenzAnzeige

    Public Function MakeLizenzAnzeigeMask(ByVal strKey As String) As String
        Dim strClientKey As String = ""

        ' Only 29- and 35-character keys are masked (5 + 19 + 5 and 5 + 25 + 5). Any other length
        ' returns an empty string.
        Select Case strKey.ToString.Length
            Case 29
                Dim strTemp1 As String = strKey.Substring(0, 5)
                Dim strTemp2 As String = "-*****-*****-*****-"
                Dim strTemp3 As String = strKey.Substring(24, 5)
                strClientKey = strTemp1 & strTemp2 & strTemp3
            Case 35
                Dim strTemp1 As String = strKey.Substring(0, 5)
                Dim strTemp2 As String = "-*****-*****-*****-*****-"
                Dim strTemp3 As String = strKey.Substring(30, 5)
                strClientKey = strTemp1 & strTemp2 & strTemp3
        End Select
        Return strClientKey
    End Function

End Module
