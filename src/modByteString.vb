''' <summary>
''' Converts between strings and bytes as ASCII in both directions; characters above 127 become '?'
''' when encoding, so the round trip loses them.
''' </summary>
Module modByteString

    Public Function StrToByteArray(ByVal str As String) As Byte()

        Dim encoding As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()
        Return encoding.GetBytes(str)

    End Function

    Public Function ByteArrayToStr(ByVal dBytes() As Byte) As String

        Dim encoding As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()
        Return encoding.GetString(dBytes)

    End Function

End Module
