''' <summary>
''' J16, J17: Info, Glossar und die Adressen (Web-Links, Problemmeldung) aus dem Menü des Hauptfensters.
''' </summary>
Public Class InfoTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own instance of this class, so the constructor opens a new main window
    ''' for every test and Dispose closes it again.
    ''' </summary>
    Private ReadOnly frmH As frmHaupt

    ' Hauptfenster ohne Lizenz starten (Assistent abgebrochen): Info und RENBEDOR sind frei
    Public Sub New()
        ' The data folder is prepared before HauptfensterStarten, so the window starts on the
        ' folder this call sets up.
        NeuerDatenordner()
        frmH = HauptfensterStarten()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        HauptfensterSchliessen(frmH)
    End Sub

    <Fact>
    Public Sub InfoZeigtVersionUndLizenznehmer()
        Dim strText As String = Nothing
        ' The handler joins both labels with a pipe and closes the dialog, so one string can be
        ' compared after the menu click returns.
        DialogBeantworten(Of frmInfo)(Sub(f)
                                          strText = f.lblVersion.Text & "|" & f.lblLizenz.Text
                                          f.butBeenden.PerformClick()
                                      End Sub)
        Klicken(frmH, "mnuHelpInfo")
        ' With no licensee values set, the licence label is empty, so the expected string ends
        ' right after the pipe.
        Assert.Equal("Version " & strSYSFSVPruefbuchVersion & "|", strText)
        ' wie LizenzDatenlesen sie aus der gespeicherten Lizenz setzt
        strSYSAppKunde = "Baufirma Muster"
        strSYSAppOrt = "Graz"
        DialogBeantworten(Of frmInfo)(Sub(f)
                                          strText = f.lblLizenz.Text
                                          f.butBeenden.PerformClick()
                                      End Sub)
        Klicken(frmH, "mnuHelpInfo")
        Assert.Equal("Lizenziert für: Baufirma Muster, Graz", strText)
    End Sub

    <Fact>
    Public Sub GlossarZeigtDieSpaltenbeschreibung()
        Dim strText As String = Nothing
        DialogBeantworten(Of frmGlossar)(Sub(f)
                                             strText = f.rtfGlossar.Text
                                             f.butBeenden.PerformClick()
                                         End Sub)
        Klicken(frmH, "mnuHelpGlossar")
        Assert.StartsWith("Kurzbeschreibung Spaltenaufbau", strText)
        Assert.Contains("Prüfgut - was geprüft wird", strText)
    End Sub

    <Fact>
    Public Sub FensterNachNamenNurEinmalOeffnen()
        ' Opening the same form by name a second time must not add a second MDI child; the two
        ' Single checks test both the type and the total child count.
        OpenForm("frmGlossar", frmH)
        OpenForm("frmGlossar", frmH)
        Dim frmG As frmGlossar = Assert.Single(frmH.MdiChildren.OfType(Of frmGlossar))
        Assert.Single(frmH.MdiChildren)
        frmG.Close()
    End Sub

    <Fact>
    Public Sub LinksGehenAnXdgOpen()
        Dim strLog As String = Path.GetTempFileName()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The stubs folder is resolved five levels above the test assembly and put first on PATH,
        ' so programs started by name are looked up there first.
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(InfoTests).Assembly.Location), "../../../../../stubs")) & ":" & strPath)
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", strLog)
        Klicken(frmH, "mnuHilfeHilfe")
        ' The line count is awaited, so the first link is in the log before the second click adds
        ' its own; the log order then matches the click order.
        Assert.True(Warten(Function() File.ReadAllLines(strLog).Length = 1))
        Klicken(frmH, "mnuHilfeProblemmeldung senden")
        Assert.True(Warten(Function() File.ReadAllLines(strLog).Length = 2))
        ' PATH is restored before the final comparison of the two logged links.
        Environment.SetEnvironmentVariable("PATH", strPath)
        Assert.Equal({"https://www.publisher.example/cms/getfile.aspx?P=\Web2016\LB-VI\Pruefbuch\Anleitung_Pruefbuch.pdf",
                      "mailto:office@publisher.example?subject=Prüfbuch%20Problemmeldung"}, File.ReadAllLines(strLog))
    End Sub

End Class
