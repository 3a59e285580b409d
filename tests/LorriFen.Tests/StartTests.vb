''' <summary>
''' J1: der Start des Hauptfensters auf einem frischen Datenordner.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ErsterStartLegtDatenAnUndZeigtNurDieFreienRegisterkarten()
        Dim strOrdner As String = NeuerDatenordner(False)
        Dim bolAssistent As Boolean = False
        DialogBeantworten(Of frmLizenzAssistent)(Sub(f)
                                                      bolAssistent = True
                                                      f.butTab1Abbruch.PerformClick()
                                                  End Sub)
        Dim frmH As New frmHaupt
        frmH.Show()
        Assert.True(Warten(Function() bolAssistent AndAlso frmH.Enabled))
        Assert.True(File.Exists(Path.Combine(strOrdner, "RENBEDORPruef7.fgd")))
        Assert.True(File.Exists(Path.Combine(strOrdner, "RENBEDORPruef7User.fgd")))
        Assert.NotNull(dtPruefbuch)
        With frmH.MainUltraToolbarsManager.Ribbon
            Assert.False(.Tabs("Start").Visible)
            Assert.False(.Tabs("Update").Visible)
            Assert.True(.Tabs("Lizenz").Visible)
            Assert.True(.Tabs("RENBEDOR").Visible)
            Assert.True(.Tabs("Info").Visible)
            Assert.Same(.Tabs("Lizenz"), .SelectedTab)
        End With
        Assert.Matches("^\d{8}$", strSYSMachineID)
        frmH.Close()
        Assert.True(File.Exists(Path.Combine(strOrdner, "Settings.xml")))
    End Sub

End Class
