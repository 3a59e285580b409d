' Shows one project data record as a read-only entry form, with a close button as its only shown
' action. The caller sets the DataSet and the record ID through the public properties before the
' form loads. On Load, Datenlesen finds the matching row in table staProjekteDaten, then walks the
' fill panel's controls. DatenlesenControl takes the part of each control's name after a
' three-letter prefix as the column name, and the prefix picks how the value is written into the
' control. bolAufbau is true only while this filling runs.
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid

Public Class frmProjekteDatenEingabe
    Private strIDProjektDaten As String
    Private strIDProjekt As String
    Private intArt As Integer
    ''' <summary>
    ''' Holds the changed flag for the caller through aktBOLGeaendert; none of the shown code sets
    ''' it.
    ''' </summary>
    Private bolAktGeaendert As Boolean = False
    ''' <summary>
    ''' Marks the time during which controls are being filled from the row; Load clears it once
    ''' Datenlesen returns.
    ''' </summary>
    Private bolAufbau As Boolean = True
    Private dsProjektDaten As DataSet
    Private bolGesperrt As Boolean
    Private bolHeadclick As Boolean
    Private strOrg As String
    ''' <summary>
    ''' Set in Load and cleared on the first Activated, so the focus step there runs once.
    ''' </summary>
    Private bolFirstTime As Boolean

    Public Sub New()
        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.Icon = My.Resources.FSVPBIcon
        ' These three editors start empty instead of showing a default value when their column is
        ' null or no row is found.
        txtLG.Value = DBNull.Value
        txtULG.Value = DBNull.Value
        txtPos.Value = DBNull.Value
    End Sub
    Public Property aktSTRIDProjektDaten() As String
        Get
            Return Me.strIDProjektDaten
        End Get
        Set(ByVal Value As String)
            Me.strIDProjektDaten = Value
        End Set
    End Property
    Public Property aktDSProjektDaten() As DataSet
        Get
            Return Me.dsProjektDaten
        End Get
        Set(ByVal Value As DataSet)
            Me.dsProjektDaten = Value
        End Set
    End Property
    Public Property aktSTRIDProjekt() As String
        Get
            Return Me.strIDProjekt
        End Get
        Set(ByVal Value As String)
            Me.strIDProjekt = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as Int16 over an Integer field, so callers can only store values in the Int16 range.
    ''' </summary>
    Public Property aktINTArt() As Int16
        Get
            Return Me.intArt
        End Get
        Set(ByVal Value As Int16)
            Me.intArt = Value
        End Set
    End Property
    Public Property aktBOLGeaendert() As Boolean
        Get
            Return Me.bolAktGeaendert
        End Get
        Set(ByVal Value As Boolean)
            Me.bolAktGeaendert = Value
        End Set
    End Property

    ''' <summary>
    ''' Requires dsProjektDaten and strIDProjektDaten to be set before Load. If no row matches, the
    ''' controls keep their initial values.
    ''' </summary>
    Private Sub Datenlesen()
        Dim dr As DataRow
        Dim drAkt() As DataRow
        Dim aktSteuerelement As Control
        ' Single quotes are doubled for the filter expression, so an ID of O'Neil becomes
        ' 'O''Neil'.
        drAkt = Me.dsProjektDaten.Tables("staProjekteDaten").Select("IDProjektDaten='" & Replace(Me.strIDProjektDaten, "'", "''") & "'", "")
        If drAkt.Length > 0 Then
            dr = drAkt(0)
            'vorhandene Daten lesen
            For Each aktSteuerelement In Me.frmProjekteDatenEingabe_Fill_Panel.ClientArea.Controls
                DatenlesenControl(aktSteuerelement, dr)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Every prefixed control must have a column named after its prefix. For example, txtLG reads
    ''' column LG, and a missing column makes the DataRow indexer throw. Names shorter than three
    ''' characters are skipped.
    ''' </summary>
    Private Sub DatenlesenControl(ByRef aktSteuerelement As Control, ByRef drAkt As DataRow)
        Dim aktName As String
        Dim aktSteuerelement1 As Control
        Dim aktButton As CheckBox
        Dim aktRadioButton As RadioButton
        Dim aktCombo As UltraComboEditor
        Dim aktNumericEditor As UltraNumericEditor
        Dim aktRichTextBox As System.Windows.Forms.RichTextBox

        aktName = aktSteuerelement.Name.ToString
        If aktName.Length < 3 Then Exit Sub
        Select Case aktName.Substring(0, 3)
            Case "txt"
                'Texfelder 
                aktName = aktName.Substring(3, aktName.Length - 3)
                If IsDBNull(drAkt(aktName)) Then
                    aktSteuerelement.Text = ""
                Else
                    aktSteuerelement.Text = drAkt(aktName).ToString
                End If
            Case "txr"
                'RichTextfelder     
            Case "txd"
                aktName = aktName.Substring(3, aktName.Length - 3)
                If IsDBNull(drAkt(aktName)) Then
                    ' A null value shows 0. Otherwise the text is normalised because Val only
                    ' accepts a period as the decimal separator. For example, "3,5" becomes
                    ' Val("3.5") = 3.5, and Format writes it with two decimals as 3.50 in the
                    ' current culture's separator.
                    aktSteuerelement.Text = 0
                Else
                    aktSteuerelement.Text = drAkt(aktName)
                    aktSteuerelement.Text = Format(Val(Replace(aktSteuerelement.Text, ",", ".")), "0.00")
                End If
            Case "txi"              'UltraNumericEditor
                aktName = aktName.Substring(3, aktName.Length - 3)
                aktNumericEditor = aktSteuerelement
                If IsDBNull(drAkt(aktName)) Then
                    aktNumericEditor.Value = DBNull.Value
                Else
                    ' Non-null values go in through Text, so the editor parses them itself.
                    aktSteuerelement.Text = drAkt(aktName)
                End If
                'Datumsfelder
            Case "dtp", "dtt"
            Case "chk"
                'CheckBoxen
                aktName = aktName.Substring(3, aktName.Length - 3)
                aktButton = aktSteuerelement
                If IsDBNull(drAkt(aktName)) Then
                    aktButton.Checked = False
                Else
                    If drAkt(aktName) = True Then
                        aktButton.Checked = True
                    Else
                        aktButton.Checked = False
                    End If
                End If
            Case "opt"
                'OptionButton
                aktName = aktName.Substring(3, aktName.Length - 3)
                ' Only the button ending in 1 is handled, and it sets up the whole pair. For
                ' example, optStatus1 reads column Status. A value of 1 checks optStatus1, any
                ' other non-null value checks optStatus2, and null leaves both unchanged.
                If aktName.Substring(aktName.Length - 1, 1) = "1" Then
                    aktName = aktName.Substring(0, aktName.Length - 1)
                    aktRadioButton = aktSteuerelement
                    If Not IsDBNull(drAkt(aktName)) Then
                        If drAkt(aktName) = 1 Then
                            aktRadioButton.Checked = True
                        Else
                            aktRadioButton = FindControl("opt" & aktName & "2")
                            aktRadioButton.Checked = True
                        End If
                    End If
                End If
            Case "cmb"
                'Combobox
                aktName = aktName.Substring(3, aktName.Length - 3)
                aktCombo = aktSteuerelement
                If Not IsDBNull(drAkt(aktName)) Then
                    ' cmb controls select by Value, while cmt controls below set the displayed
                    ' Text directly.
                    aktCombo.Value = drAkt(aktName)
                Else
                    aktCombo.Value = ""
                End If
            Case "cmt"
                'Combobox
                aktName = aktName.Substring(3, aktName.Length - 3)
                aktCombo = aktSteuerelement
                If Not IsDBNull(drAkt(aktName)) Then
                    aktCombo.Text = drAkt(aktName)
                Else
                    aktCombo.Text = ""
                End If
            Case "pan", "tab"
                ' Panels and tab containers are walked recursively, so nested controls follow the
                ' same naming rules.
                For Each aktSteuerelement1 In aktSteuerelement.Controls
                    DatenlesenControl(aktSteuerelement1, drAkt)
                Next
            Case Else
                'anderes Steuerelement
        End Select

    End Sub
    Private Sub frmProjekteDatenEingabe_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Me.bolFirstTime Then
            ' Focus set during Load can be lost before the form is visible, so the first
            ' activation sets it again.
            Me.butBeenden.Focus()
            Me.bolFirstTime = False
        End If
    End Sub


    Private Sub frmProjekteDatenEingabe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.bolFirstTime = True
        Me.bolAufbau = True
        Me.Datenlesen()
        Me.bolAufbau = False
        Call Me.butBeenden.Focus()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Looks the control up through reflection by member name, ignoring case. It finds it because
    ''' VB exposes WithEvents control fields as properties. It returns Nothing if no property
    ''' matches or the value is not a Control.
    ''' </summary>
    Public Overridable Function FindControl(ByVal Name As String) As Control
        Dim [property] As System.Reflection.PropertyInfo
        Dim value As Object

        [property] = Me.GetType().GetProperty(Name, Reflection.BindingFlags.IgnoreCase Or _
                     Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or _
                     Reflection.BindingFlags.Public)

        If [property] IsNot Nothing Then
            value = [property].GetValue(Me, Nothing)

            If TypeOf value Is Control Then
                Return DirectCast(value, Control)
            End If
        End If

        Return Nothing
    End Function
End Class
