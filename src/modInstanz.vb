''' <summary>
''' MehrfachStart always returns False, reporting no second instance.
''' </summary>
Module modInstanz

    Public Function MehrfachStart() As Boolean
        MehrfachStart = False
    End Function

End Module
