Module modOSInformation

    ''' <summary>
    ''' Füllt die Klienteninformation für UpdateStart (Spalten Name/Inhalt): Betriebssystem, Rechner,
    ''' Benutzer und Programmversion.
    ''' </summary>
    Public Sub MakeOperatingSystemInformation(ByRef dtInfo As DataTable)
        dtInfo.Rows.Add("Betriebssystem", Environment.OSVersion.VersionString)
        dtInfo.Rows.Add("Rechner", Environment.MachineName)
        dtInfo.Rows.Add("Benutzer", Environment.UserName)
        dtInfo.Rows.Add("Programmversion", strSYSFSVPruefbuchVersion)
    End Sub

End Module
