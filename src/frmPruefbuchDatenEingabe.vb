' Shows one record of the table staPruefbuchDaten in a form, picking the row by its
' IDPruefbuchDaten value. The caller fills the public properties, mainly the DataSet and the
' record ID, before the form loads. On Load, Datenlesen finds the row and passes each control of
' the fill panel to DatenlesenControl. DatenlesenControl picks the column and the conversion from
' the control's name, and it recurses into panels and tabs. On the first activation the focus
' moves to txtLG, and butBeenden only closes the form.
Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinGrid
Public Class frmPruefbuchDatenEingabe
    ''' <summary>
    ''' strIDPruefbuchDaten chooses the displayed row, so it must be set through
    ''' aktSTRIDPruefbuchDaten before Load runs.
    ''' </summary>
    Dim strIDPruefbuchDaten, strIDPruefbuch As String
    Dim intArt As Integer
    Dim bolAktGeaendert As Boolean = False
    ''' <summary>
    ''' Set to True while Load fills the controls and to False afterwards.
    ''' </summary>
    Dim bolAufbau As Boolean = True
    Dim dsPruefbuchDaten As DataSet
    Dim bolGesperrt, bolHeadclick As Boolean
    Dim strOrg As String
    ''' <summary>
    ''' Lets Activated move the focus only once, because the form can be activated many times.
    ''' </summary>
    Dim bolFirstTime As Boolean

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.Icon = My.Resources.FSVPBIcon

        ' These editors start with no value, and Datenlesen overwrites them when the row has data.
        txtLG.Value = DBNull.Value
        txtULG.Value = DBNull.Value
        txtPos.Value = DBNull.Value
    End Sub

    Public Property aktSTRIDPruefbuchDaten() As String
        Get
            aktSTRIDPruefbuchDaten = strIDPruefbuchDaten
        End Get
        Set(ByVal Value As String)
            strIDPruefbuchDaten = Value
        End Set
    End Property

    ''' <summary>
    ''' Must hold a table named staPruefbuchDaten before Load, because Datenlesen selects from it by
    ''' that name.
    ''' </summary>
    Public Property aktDSPruefbuchDaten() As DataSet
        Get
            aktDSPruefbuchDaten = dsPruefbuchDaten
        End Get
        Set(ByVal Value As DataSet)
            dsPruefbuchDaten = Value
        End Set
    End Property
    Public Property aktSTRIDPruefbuch() As String
        Get
            aktSTRIDPruefbuch = strIDPruefbuch
        End Get
        Set(ByVal Value As String)
            strIDPruefbuch = Value
        End Set
    End Property
    ''' <summary>
    ''' The property is typed Short while the field is Integer, so values widen on set and narrow on
    ''' get.
    ''' </summary>
    Public Property aktINTArt() As Short
        Get
            aktINTArt = intArt
        End Get
        Set(ByVal Value As Short)
            intArt = Value
        End Set
    End Property

    Public Property aktBOLGeaendert() As Boolean
        Get
            aktBOLGeaendert = bolAktGeaendert
        End Get
        Set(ByVal Value As Boolean)
            bolAktGeaendert = Value
        End Set
    End Property

    Private Sub Datenlesen()
        Dim drAkt As DataRow
        ' The ID is placed inside single quotes in the filter, so an ID of 42 gives
        ' IDPruefbuchDaten='42'. Only the first match is shown, and with no match every control
        ' keeps its initial value.
        Dim drArray() As DataRow = dsPruefbuchDaten.Tables("staPruefbuchDaten").Select("IDPruefbuchDaten='" & strIDPruefbuchDaten & "'", "")
        If drArray.Length > 0 Then
            drAkt = drArray(0)
            ' Only the direct children are passed here, and nested controls are reached by the
            ' pan/tab recursion.
            For Each Control As Control In Me.frmPruefbuchDatenEingabe_Fill_Panel.ClientArea.Controls
                DatenlesenControl(Control, drAkt)
            Next
        End If
    End Sub
    Private Sub DatenlesenControl(ByRef aktSteuerelement As System.Windows.Forms.Control, ByRef drAkt As DataRow)

        Dim Control As System.Windows.Forms.Control
        ' The first three letters of the name choose the handling and the rest names the column.
        ' For example, txtLG reads column LG. Names shorter than three letters are ignored.
        Dim strTemp As String = aktSteuerelement.Name.ToString
        If strTemp.Length < 3 Then
            Exit Sub
        End If
        Select Case strTemp.Substring(0, 3)
            Case "txt"
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                If IsDBNull(drAkt(strTemp)) Then
                    aktSteuerelement.Text = ""
                Else
                    aktSteuerelement.Text = drAkt(strTemp).ToString
                End If
                Exit Sub
            Case "txr" 'Textbox Readonly
                Exit Sub
            Case "txd" 'Dezimalfeld
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                If IsDBNull(drAkt(strTemp)) Then
                    aktSteuerelement.Text = 0
                Else
                    aktSteuerelement.Text = drAkt(strTemp)
                    ' Commas become points because Val reads only a point as decimal separator.
                    ' For example, 3,5 becomes 3.5 and is shown as 3.50.
                    aktSteuerelement.Text = Format(Val(Replace(aktSteuerelement.Text, ",", ".")), "0.00")
                End If
                Exit Sub
            Case "txi" 'Integerfeld
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                ' Option Strict Off makes this cast implicit, so any txi control must really be an
                ' UltraNumericEditor.
                Dim ntxTemp As Infragistics.Win.UltraWinEditors.UltraNumericEditor = aktSteuerelement
                If IsDBNull(drAkt(strTemp)) Then
                    ntxTemp.Value = DBNull.Value
                Else
                    aktSteuerelement.Text = drAkt(strTemp)
                End If
                Exit Sub
            Case "dtp" 'Datum
                Exit Sub
            Case "dtt" 'Datumszeit
                Exit Sub
            Case "chk" 'Checkbox
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                Dim chkTemp As System.Windows.Forms.CheckBox = aktSteuerelement
                If IsDBNull(drAkt(strTemp)) = True Then
                    chkTemp.Checked = False
                Else
                    If drAkt(strTemp) = True Then
                        chkTemp.Checked = True
                    Else
                        chkTemp.Checked = False
                    End If
                End If
                Exit Sub
            Case "opt" 'OptionButton
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                ' Only the control ending in 1 acts for a pair, and the column is its name without
                ' that digit, so optArt1 reads Art. A value of 1 checks optArt1, and any other
                ' non-null value checks optArt2. Null changes neither.
                If strTemp.Substring(strTemp.Length - 1, 1) = "1" Then
                    strTemp = strTemp.Substring(0, strTemp.Length - 1)
                    Dim optTemp As System.Windows.Forms.RadioButton = aktSteuerelement
                    If IsDBNull(drAkt(strTemp)) = True Then
                    Else
                        If drAkt(strTemp) = 1 Then
                            optTemp.Checked = True
                        Else
                            optTemp = FindControl("opt" & strTemp & "2")
                            optTemp.Checked = True
                        End If
                    End If
                End If
                Exit Sub
            Case "cmb" 'Combobox
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                Dim cmbTemp As Infragistics.Win.UltraWinEditors.UltraComboEditor = aktSteuerelement
                If IsDBNull(drAkt(strTemp)) = True Then
                    cmbTemp.Value = ""
                Else
                    cmbTemp.Value = drAkt(strTemp)
                End If
                Exit Sub
            Case "cmt" 'Combobox Editierbar
                strTemp = strTemp.Substring(3, strTemp.Length - 3)
                Dim cmbTemp As Infragistics.Win.UltraWinEditors.UltraComboEditor = aktSteuerelement
                If IsDBNull(drAkt(strTemp)) = True Then
                    cmbTemp.Text = ""
                Else
                    cmbTemp.Text = CStr(drAkt(strTemp))
                End If
                Exit Sub
            ' Containers hold no column themselves, so their children are read against the same
            ' row.
            Case "pan", "tab"
                For Each Control In aktSteuerelement.Controls
                    DatenlesenControl(Control, drAkt)
                Next
            Case Else
        End Select
    End Sub
    Private Sub frmPruefbuchDatenEingabe_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Me.bolFirstTime = True Then
            txtLG.Focus()
            bolFirstTime = False
        End If
    End Sub

    Private Sub frmPruefbuchDatenEingabe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        bolFirstTime = True

        bolAufbau = True

        ' Datenlesen runs while bolAufbau is True, so the controls are filled during setup.
        Datenlesen()
        bolAufbau = False
        butBeenden.Focus()
    End Sub
    Private Sub butBeenden_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub


    Public Overridable Function FindControl(ByVal Name As String) As Control
        ' Looks up a form property by name, ignoring case and including non-public members. It
        ' returns Nothing when no such property exists or when its value is not a Control.
        Dim pi As Reflection.PropertyInfo = Me.GetType().GetProperty(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
        If Not pi Is Nothing Then
            Dim c As Object = pi.GetValue(Me, Nothing)
            If TypeOf c Is Control Then Return CType(c, Control)
        End If
        Return Nothing
    End Function

End Class
