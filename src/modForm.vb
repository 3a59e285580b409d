''' <summary>
''' Manages MDI child forms by name and the main window's saved placement. Forms are created by
''' reflection only when no child of the parent already has that Name, and hiding or reshowing uses
''' the same exact Name match. Placement round-trips through a FormStart table in Settings.xml, with
''' read and write errors ignored.
''' </summary>
Module modForm

    Public Sub OpenForm(ByVal strFormName As String, ByVal frmAktuell As Form)

        ' Nothing is opened when a child with this exact, case-sensitive Name exists, while the
        ' type lookup below ignores case.
        If Not FormIsLoaded(strFormName, frmAktuell) Then

        Dim frm As Form = GetFormByName(strFormName)
        frm.MdiParent = frmAktuell
        frm.ControlBox = False
        frm.StartPosition = FormStartPosition.CenterParent
        frm.WindowState = FormWindowState.Maximized
        frm.Show()


        End If
    End Sub
    Public Function GetFormByName(ByVal FormName As String) As Form
        Dim strTypName As String
        Dim frmType As Type
        ' The full type name is the assembly name, a dot and FormName, so forms must sit in a
        ' namespace named like the assembly. An unknown name throws because throwOnError is True.
        strTypName = Reflection.Assembly.GetExecutingAssembly().GetName().Name & "." & FormName
        frmType = Type.GetType(strTypName, True, True)
        GetFormByName = CType(Activator.CreateInstance(frmType), Form)
    End Function
    Public Function FormIsLoaded(ByVal strFormName As String, ByVal frmAktuell As Form) As Boolean
        Dim bolLoaded As Boolean = False
        For Each mdiChild As Form In frmAktuell.MdiChildren
            If mdiChild.Name = strFormName Then
                bolLoaded = True
                Exit For
            End If
        Next mdiChild
        Return bolLoaded
    End Function
    Public Sub FormHide(ByVal strFormName As String, ByVal frmAktuell As Form)
        For Each mdiChild As Form In frmAktuell.MdiChildren
            If mdiChild.Name = strFormName Then
                mdiChild.Hide()
                Exit For
            End If
        Next mdiChild
    End Sub
    Public Sub FormHideShow(ByVal strFormName As String)
        For Each mdiChild As Form In aktfrmHaupt.MdiChildren
            If mdiChild.Name = strFormName Then
                mdiChild.Show()
                Exit For
            End If
        Next mdiChild
    End Sub

    ''' <summary>
    ''' Liest Position, Größe und Zustand des Hauptfensters aus Settings.xml im Datenordner.
    ''' </summary>
    Public Sub GetFormStart()
        Try
            ' With no file, the window keeps its designer placement. A missing table or row
            ' throws, and the exception is swallowed as well.
            If Not IO.File.Exists(strSYSDBPfad & "\Settings.xml") Then Exit Sub
            Dim dsStart As New DataSet
            dsStart.ReadXml(strSYSDBPfad & "\Settings.xml")
            Dim dr As DataRow = dsStart.Tables("FormStart").Rows(0)
            aktfrmHaupt.StartPosition = FormStartPosition.Manual
            aktfrmHaupt.Bounds = New Rectangle(CInt(dr("Links")), CInt(dr("Oben")), CInt(dr("Breite")), CInt(dr("Hoehe")))
            aktfrmHaupt.WindowState = CType(CInt(dr("Zustand")), FormWindowState)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sichert Position, Größe und Zustand des Hauptfensters; minimiert zählt als normal.
    ''' </summary>
    Public Sub SetFormStart()
        Try
            Dim dtStart As New DataTable("FormStart")
            For Each strSpalte As String In New String() {"Links", "Oben", "Breite", "Hoehe", "Zustand"}
                dtStart.Columns.Add(strSpalte, GetType(Integer))
            Next
            ' When the window is maximized or minimized, RestoreBounds gives the normal-size
            ' rectangle. For example, a maximized window with restore bounds 100,50,800,600 is
            ' saved as 100,50,800,600 with Zustand 2 (Maximized), and a minimized one gets Zustand
            ' 0.
            Dim aktBereich As Rectangle = If(aktfrmHaupt.WindowState = FormWindowState.Normal, aktfrmHaupt.Bounds, aktfrmHaupt.RestoreBounds)
            Dim intZustand As Integer = If(aktfrmHaupt.WindowState = FormWindowState.Maximized, FormWindowState.Maximized, FormWindowState.Normal)
            dtStart.Rows.Add(aktBereich.Left, aktBereich.Top, aktBereich.Width, aktBereich.Height, intZustand)
            dtStart.WriteXml(strSYSDBPfad & "\Settings.xml")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True nur auf einer Server-Ausgabe von Windows (ProductType ServerNT oder LanmanNT).
    ''' </summary>
    Public Function GetOSISServer() As Boolean
        If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return False
        ' A missing value yields "WinNT" and a missing key yields Nothing, and both count as not a
        ' server.
        Dim strTyp As String = CStr(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SYSTEM\CurrentControlSet\Control\ProductOptions", "ProductType", "WinNT"))
        Return strTyp = "ServerNT" Or strTyp = "LanmanNT"
    End Function

End Module
