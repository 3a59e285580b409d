Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gemeinsame Vorbereitung der Tests: ein frischer Datenordner mit beiden Datenbankdateien aus den
''' Ressourcen des Programms, der Dienst-Stand-in auf einem freien Port, Warten mit Nachrichtenschleife
''' und das Beantworten modaler Dialoge und Meldungen, die das Programm öffnet.
''' </summary>
Public Module Testumgebung

    ''' <summary>Texte der Meldungen (MessageBox/MsgBox), die seit dem letzten Aufruf von MeldungenLeeren erschienen.</summary>
    Public lstMeldungen As New List(Of String)
    ''' <summary>Antwort auf die nächsten Meldungen (Ja/OK, Nein ...).</summary>
    Public aktMeldungAntwort As DialogResult = DialogResult.OK

    Private timMeldungen As Timer

    ''' <summary>Richtet Pfade und Verbindungen auf einen neuen temporären Ordner und legt beide Datenbankdateien an.</summary>
    Public Function NeuerDatenordner(Optional ByVal bolDateien As Boolean = True) As String
        Dim strOrdner As String = Path.Combine(Path.GetTempPath(), "LorriFen-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(strOrdner, "Protokolle"))
        strConnectionRead = strConnectionRead.Replace(strSYSDBPfad, strOrdner)
        strConnectionWrite = strConnectionWrite.Replace(strSYSDBPfad, strOrdner)
        strConnectionUserRead = strConnectionUserRead.Replace(strSYSDBUserPfad, strOrdner)
        strConnectionUserWrite = strConnectionUserWrite.Replace(strSYSDBUserPfad, strOrdner)
        strSYSDBPfad = strOrdner
        strSYSDBUserPfad = strOrdner
        strSYSDirectoryProtokolle = Path.Combine(strOrdner, "Protokolle")
        If bolDateien Then
            MakeExtractDB("RENBEDORPruef7", strOrdner, "RENBEDORPruef7.fgd")
            MakeExtractDB("RENBEDORPruef7User", strOrdner, "RENBEDORPruef7User.fgd")
        End If
        MeldungenLeeren()
        Return strOrdner
    End Function

    ''' <summary>Startet den Dienst-Stand-in auf einem freien Port und richtet die Einstellung des Programms auf ihn.</summary>
    Public Function DienstStarten() As Process
        Dim aktListener As New TcpListener(IPAddress.Loopback, 0)
        aktListener.Start()
        Dim intPort As Integer = CType(aktListener.LocalEndpoint, IPEndPoint).Port
        aktListener.Stop()
        Dim strExe As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(Testumgebung).Assembly.Location), "../../../../../stubs/RENBEDORPruefService/bin/Debug/net48/RENBEDORPruefService.exe"))
        Dim aktDienst As Process = Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & intPort) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Global.LorriFen.My.MySettings.Default("LorriFen_RENBEDORPruefbuch") = "http://127.0.0.1:" & intPort & "/RENBEDORPruef7/RENBEDORPruef.asmx"
        Global.LorriFen.My.MySettings.Default("LorriFen_UpdateGetFile") = "http://127.0.0.1:" & intPort & "/RENBEDORPruef7/getit.aspx"
        aktDienst.StandardOutput.ReadLine()
        ' Bleibt er nach einem Fehlschlag übrig, endet er mit dem Testlauf
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub()
                                                            If Not aktDienst.HasExited Then aktDienst.Kill()
                                                        End Sub
        Return aktDienst
    End Function

    ''' <summary>Lässt die Nachrichtenschleife laufen, bis bedingung erfüllt ist (höchstens intMs).</summary>
    Public Function Warten(ByVal bedingung As Func(Of Boolean), Optional ByVal intMs As Integer = 15000) As Boolean
        Dim aktUhr As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If bedingung() Then Return True
            Threading.Thread.Sleep(20)
        Loop While aktUhr.ElapsedMilliseconds < intMs
        Return False
    End Function

    ''' <summary>Beantwortet den nächsten sichtbaren Dialog vom Typ T mit aktAktion, sobald er erscheint.</summary>
    Public Sub DialogBeantworten(Of T As Form)(ByVal aktAktion As Action(Of T))
        Dim timDialog As New Timer With {.Interval = 100}
        AddHandler timDialog.Tick, Sub()
                                       For Each aktForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If TypeOf aktForm Is T AndAlso aktForm.Visible Then
                                               timDialog.Stop()
                                               timDialog.Dispose()
                                               aktAktion(DirectCast(aktForm, T))
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        timDialog.Start()
    End Sub

    ''' <summary>Ab jetzt werden Meldungen mitgeschrieben und mit aktMeldungAntwort geschlossen.</summary>
    Public Sub MeldungenLeeren()
        lstMeldungen.Clear()
        aktMeldungAntwort = DialogResult.OK
        If timMeldungen IsNot Nothing Then Exit Sub
        timMeldungen = New Timer With {.Interval = 100}
        AddHandler timMeldungen.Tick, Sub()
                                          For Each aktForm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                              If aktForm.GetType().Name = "MessageBoxForm" AndAlso aktForm.Visible Then
                                                  lstMeldungen.Add(CStr(aktForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(aktForm)))
                                                  aktForm.DialogResult = aktMeldungAntwort
                                              End If
                                          Next
                                      End Sub
        timMeldungen.Start()
    End Sub

    ''' <summary>Öffnet das Hauptfenster wie der Start; der Lizenz-Assistent (keine Lizenz) wird abgebrochen.</summary>
    Public Function HauptfensterStarten() As frmHaupt
        Dim bolAssistent As Boolean = False
        DialogBeantworten(Of frmLizenzAssistent)(Sub(f)
                                                      bolAssistent = True
                                                      f.butTab1Abbruch.PerformClick()
                                                  End Sub)
        Dim frmH As New frmHaupt
        frmH.Show()
        Assert.True(Warten(Function() bolAssistent AndAlso frmH.Enabled AndAlso Werkzeug(frmH, "mnuDatenLizenz") IsNot Nothing))
        Return frmH
    End Function

    ''' <summary>
    ''' Schließt das Hauptfenster wie der Benutzer. Sein Application.Exit lässt unter Mono ein Beenden in der
    ''' Nachrichtenschleife dieses Threads zurück; es wird hier (auch mehrfach) verbraucht, damit spätere Dialoge laufen.
    ''' </summary>
    Public Sub HauptfensterSchliessen(ByVal frmH As frmHaupt)
        frmH.Close()
        Dim timEnde As New Timer With {.Interval = 200}
        AddHandler timEnde.Tick, Sub()
                                     timEnde.Stop()
                                     Application.ExitThread()
                                 End Sub
        Dim aktUhr As Stopwatch
        Do
            aktUhr = Stopwatch.StartNew()
            timEnde.Start()
            Application.Run(New ApplicationContext())
            timEnde.Stop()
        Loop While aktUhr.ElapsedMilliseconds < 150
        timEnde.Dispose()
    End Sub

    ''' <summary>Menüeintrag eines Werkzeugs im Ribbon-Menü (Items.Find sucht unter Mono nicht in Untermenüs).</summary>
    Public Function Werkzeug(ByVal frmH As Form, ByVal strKey As String) As ToolStripItem
        Return frmH.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)).FirstOrDefault(Function(i) i.Name = strKey)
    End Function

    ''' <summary>Klickt das Werkzeug, sobald es im Menü steht und frei ist (das Menü wird verzögert aufgebaut).</summary>
    Public Sub Klicken(ByVal frmH As Form, ByVal strKey As String)
        Assert.True(Warten(Function() Werkzeug(frmH, strKey) IsNot Nothing AndAlso Werkzeug(frmH, strKey).Enabled), strKey)
        Werkzeug(frmH, strKey).PerformClick()
        Application.DoEvents()
    End Sub

End Module
