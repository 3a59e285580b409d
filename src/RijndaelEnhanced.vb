Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Rijndael-Verschlüsselung (AES, 256 Bit, CBC) von Texten: der Schlüssel wird aus dem Kennwort
''' abgeleitet (Rfc2898, Salt = Initialisierungsvektor), der Vektor sind die 16 Zeichen von
''' strInitVector; der verschlüsselte Text ist Base64.
''' </summary>
Public Class RijndaelEnhanced

    Private bytSchluessel() As Byte
    Private bytVektor() As Byte

    Public Sub New(ByVal strPassPhrase As String, ByVal strInitVector As String)
        bytVektor = Encoding.ASCII.GetBytes(strInitVector)
        Using aktAbleitung As New Rfc2898DeriveBytes(strPassPhrase, bytVektor, 1000)
            bytSchluessel = aktAbleitung.GetBytes(32)
        End Using
    End Sub

    Public Function Encrypt(ByVal strText As String) As String
        Dim bytText() As Byte = Encoding.UTF8.GetBytes(strText)
        Using aktRijndael As New RijndaelManaged(), aktCrypt As ICryptoTransform = aktRijndael.CreateEncryptor(bytSchluessel, bytVektor)
            Return Convert.ToBase64String(aktCrypt.TransformFinalBlock(bytText, 0, bytText.Length))
        End Using
    End Function

    Public Function Decrypt(ByVal strText As String) As String
        Dim bytText() As Byte = Convert.FromBase64String(strText)
        Using aktRijndael As New RijndaelManaged(), aktCrypt As ICryptoTransform = aktRijndael.CreateDecryptor(bytSchluessel, bytVektor)
            Return Encoding.UTF8.GetString(aktCrypt.TransformFinalBlock(bytText, 0, bytText.Length))
        End Using
    End Function

End Class
