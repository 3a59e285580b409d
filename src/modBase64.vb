''' <summary>
''' Converts text to and from Base64, using Encoding.Default for the byte form on both sides;
''' FromBase64 throws FormatException on malformed input.
''' </summary>
Module modBase64
    Public Function ToBase64(ByVal sText As String) As String

        Dim bBytes() As Byte = System.Text.Encoding.Default.GetBytes(sText)
        Return Convert.ToBase64String(bBytes)

    End Function

    Public Function FromBase64(ByVal sText As String) As String

        Dim bBytes() As Byte = Convert.FromBase64String(sText)
        Return System.Text.Encoding.Default.GetString(bBytes)

    End Function

End Module
