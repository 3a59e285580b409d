''' <summary>
''' Formats a byte count as readable text. GetFileSize divides by 1024 while the value exceeds 1024,
''' stopping at GB. So 1536 becomes 1.5 in the kB pattern, and exactly 1024 stays in bytes.
''' GetFileSizeKB divides at most once and rounds to whole numbers with group separators. Any
''' exception keeps the preset "0 kb" or "0 kB" text.
''' </summary>
Module modFilesize

    Public Function GetFileSize(ByVal intFilesize As Long) As String
        GetFileSize = "0 kb"
        Try
            Dim Size As Double = intFilesize
            If Size > 1024 Then
                Size = Size / 1024
            Else
                GetFileSize = Format$(Size, "#0.00 Byte")
                Exit Function
            End If
            If Size > 1024 Then
                Size = Size / 1024
            Else
                GetFileSize = Format$(Size, "#0.00 kB")
                Exit Function
            End If
            If Size > 1024 Then
                Size = Size / 1024
            Else
                GetFileSize = Format$(Size, "#0.00 MB")
                Exit Function
            End If
            GetFileSize = Format$(Size, "#0.00 GB")
        Catch ex As Exception

        End Try

    End Function

    Public Function GetFileSizeKB(ByVal intFilesize As Long) As String
        GetFileSizeKB = "0 kB"
        Try
            Dim Size As Double = intFilesize
            If Size > 1024 Then
                Size = Size / 1024
                GetFileSizeKB = FormatNumber(Size, 0, TriState.True, TriState.True, TriState.True) & " kB"
            Else
                GetFileSizeKB = FormatNumber(Size, 0, TriState.True, TriState.True, TriState.True) & " Byte"
            End If
        Catch ex As Exception

        End Try

    End Function

End Module
