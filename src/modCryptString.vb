''' <summary>
''' Encrypts and decrypts strings with a RijndaelEnhanced object built from the same key and vector
''' strings in every method. strEncrypt appends "||" as an end marker, and strDecrypt decrypts only
''' text that ends with it, so text without the marker passes through unchanged. The client-info
''' pair wraps the cipher text in UTF-8 Base64 and uses no marker, so output of one pair is not
''' decrypted by the other.
''' </summary>
Module modCryptString

    'een string verschlüsseln
    Public Function strEncrypt(ByVal plainText As String) As String

        'Eigener Schlüssel
        Dim strKey As String = "YOUR_KEY_HERE"
        Dim strvector As String = "YOUR_IV_16_CHARS"

        Dim rijn As New RijndaelEnhanced(strKey, strvector)

        Return rijn.Encrypt(plainText) + "||"

    End Function

    'Rijndael Decrypt
    Public Function strDecrypt(ByVal rijnText As String) As String

        Dim strKey As String = "YOUR_KEY_HERE"
        Dim strvector As String = "YOUR_IV_16_CHARS"

        Dim rijn As New RijndaelEnhanced(strKey, strvector)

        ' Example: "abc||" is cut to "abc" and decrypted, while "abc" or a bare "||" of length 2
        ' is returned as given.
        If rijnText.Length > 2 Then
            Dim EndKz As String = rijnText.Substring(rijnText.Length - 2, 2)
            If EndKz = "||" Then
                rijnText = rijnText.Substring(0, rijnText.Length - 2)
                Return rijn.Decrypt(rijnText)
            Else
                Return rijnText
            End If
        Else
            Return rijnText
        End If

    End Function

    'Client Info encrypten
    Public Function strClientInfoEncrypt(ByVal plainText As String) As String

        Dim strKey As String = "YOUR_KEY_HERE"
        Dim strvector As String = "YOUR_IV_16_CHARS"

        Dim rijn As New RijndaelEnhanced(strKey, strvector)

        Dim strEncrypt = rijn.Encrypt(plainText)
        Dim bytes = System.Text.Encoding.UTF8.GetBytes(strEncrypt)

        Return Convert.ToBase64String(bytes)

    End Function


    Public Function strClientInfoDecrypt(ByVal rijnText As String) As String

        Dim bytes As Byte() = Convert.FromBase64String(rijnText)
        rijnText = System.Text.Encoding.UTF8.GetString(bytes)

        Dim strKey As String = "YOUR_KEY_HERE"
        Dim strvector As String = "YOUR_IV_16_CHARS"

        Dim rijn As New RijndaelEnhanced(strKey, strvector)

        Return rijn.Decrypt(rijnText)

    End Function

End Module
