' Platzhalter: wird mit seinem Issue ausgebaut.
Module modOSInformation
    Public Sub MakeOperatingSystemInformation(ByRef dtInfo As DataTable)
    End Sub
End Module
