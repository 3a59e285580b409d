Option Strict Off
Option Explicit On
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports System.IO
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports System.Data
Imports System.Reflection
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UltraWinDock

''' <summary>
''' Main MDI window of the program. The constructor hides the ribbon tabs, sets German texts for the
''' grid, toolbar, tabbed-MDI and filter dialogs, creates the data folders and databases, and reads
''' the user's privileges. Load starts timStart, and its first tick runs the licence startup through
''' InitializeLizenzen. MakeMenu then shows ribbon tabs to match bolSYSAppLizenzGueltig. ToolClick
''' sends ribbon keys to child forms, dialogs or web pages. The tabbed-MDI events let the active
''' child push its own ribbon group. State is shared with the rest of the program through globals
''' such as dtPruefbuch, dtAppLizenzen and the strSYS/bolSYS values.
''' </summary>
Public Class frmHaupt

    ''' <summary>
    ''' Splash form that is closed and disposed before any startup dialog or shutdown path, but only
    ''' when it is not Nothing.
    ''' </summary>
    Private aktFRMSplash As frmSplash

    ''' <summary>
    ''' Set to True during InitializeLizenzen and while Datenloeschen closes the child windows.
    ''' Reset to False by Datenloeschen and HauptDatenladen.
    ''' </summary>
    Private bolAufbau As Boolean = True
    Private bolDatenlesenNochmals As Boolean
    Private bolStartInhalt As Boolean = False
    Private bolStartLizenzBeendetUpdateDurchfuehren As Boolean = False
    Private bolStartDatenUpdateV1 As Boolean = False
    ''' <summary>
    ''' Set by InitializeLizenzen when the licence wizard is cancelled, the licence stays invalid,
    ''' or a second instance is found. timStart_Tick reads it to close the splash and collapse the
    ''' ribbon.
    ''' </summary>
    Private bolStartCloseMe As Boolean = False
    Private bolSucheGeaendert As Boolean
    ''' <summary>
    ''' Lets timStart_Tick run the startup only once. The constructor clears it early when write
    ''' rights are missing, so in that case the licence startup never runs and the ribbon stays
    ''' reduced.
    ''' </summary>
    Private bolFirsttime As Boolean = True
    Private strAlterWert As String
    Private strGroupe As String

    ''' <summary>
    ''' Holds the style library loaded by InitializeAppStyling. It must stay alive while the loaded
    ''' styles are used by the StyleManager.
    ''' </summary>
    Private _appStylingLibrary As Infragistics.Win.AppStyling.Runtime.ApplicationStyleLibrary = Nothing
    Private WithEvents repInh As C1.C1Report.C1Report


    ''' <summary>
    ''' Dispatches on the ribbon tool's Key string, so each Case must match the designer key
    ''' exactly, including the space in "mnuHilfeProblemmeldung senden". A key that matches no Case
    ''' does nothing.
    ''' </summary>
    Private Sub MainUltraToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles MainUltraToolbarsManager.ToolClick
        Select Case e.Tool.Key
            '#############################################################################################################################
            '###     Prüfbuch Tools
            '#############################################################################################################################
            Case "mnuDateiSchlieszen"
                ' The count check stops Close from being called when no child window is open.
                If Me.MdiChildren.Length > 0 Then
                    Me.ActiveMdiChild.Close()
                End If
            Case "mnuDateiBeenden"
                ' Closing the main form raises frmHaupt_FormClosing, which saves the form start
                ' data and ends the application.
                Me.Close()

            Case "mnuPruefbuchProjekte"
                ' The list forms need imported Prüfbuch data. While dtPruefbuch has no rows, the
                ' user is sent to the online update instead of opening an empty list. The next two
                ' cases use the same guard.
                If dtPruefbuch.Rows.Count = 0 Then
                    ' A top-most Form that is never shown is used as the message box owner, so the
                    ' message appears above other windows. The same pattern is used for every
                    ' message in this class.
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Es sind noch keine Prüfbuchdaten vorhanden." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Importieren Sie die Daten bitte per Online Update.", "Prüfbucher", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' openFormShow activates an existing instance of the form instead of opening a
                    ' second one.
                    openFormShow("frmProjekteListe")
                End If
            Case "mnuPruefbuchPruefbuecher"
                If dtPruefbuch.Rows.Count = 0 Then
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Es sind noch keine Prüfbuchdaten vorhanden." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Importieren Sie die Daten bitte per Online Update.", "Prüfbucher", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    openFormShow("frmPruefbuchListe")
                End If
            Case "mnuPruefbuchPruefbuecherZ"
                If dtPruefbuch.Rows.Count = 0 Then
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Es sind noch keine Prüfbuchdaten vorhanden." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Importieren Sie die Daten bitte per Online Update.", "Prüfbucher", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    openFormShow("frmPruefbuchZListe")
                End If

                '#############################################################################################################
                '###     RENBEDOR Menu
                '#############################################################################################################
            Case "mnuRENBEDORHomepage"
                ' Each of the following cases opens a fixed web page in the default browser
                ' through AdresseOeffnen. The form itself does not change.
                AdresseOeffnen("https://www.publisher.example/")
            Case "mnuRENBEDORNewsletter"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=newsletter")
            Case "mnuRENBEDORShop"
                AdresseOeffnen("https://www.publisher.example/shop/agliste.aspx?ID=f2f70734-c757-4db2-bfad-c6d662fd244c")
            Case "mnuRENBEDORVeranstaltungen"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=veranstaltungen")
            Case "mnuRENBEDORPublikationen"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=publikationen")
            Case "butRENBEDORStrassenwesen"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=rvs")
            Case "butRENBEDOREisenbahnwesen"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=rve")
            Case "butRENBEDORWoerterbuch"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=woerterbuch")
            Case "butRENBEDORLeistungsbeschreibungen"
                AdresseOeffnen("https://www.publisher.example/cms/default.aspx?ID=422b9d15-5b75-4631-8aab-02be145641fc")
            Case "mnuRENBEDORKontakt"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=kontakt")
            Case "mnuRENBEDOROrganisation"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=organisation")
            Case "mnuRENBEDORSuchen"
                AdresseOeffnen("https://www.publisher.example/default.aspx?loc=suchen")
            Case "butRENBEDORAuthentischeInterpretationen"
                AdresseOeffnen("https://www.publisher.example/publikationen/interpretationen.aspx")

            '#############################################################################################################
            '###     Protokolle
            '#############################################################################################################
            Case "mnuProtokolleListe"
                openFormShow("frmProtokolleListe")

            '#############################################################################################################
            '###     Update und Lizenz Menu
            '#############################################################################################################
            Case "mnuDatenUpdateOnline"
                ' An elevated process may always open the online update. Without elevation,
                ' licence types above 2 are blocked. For example, intSYSAppLizenzart = 3 shows the
                ' stop message, while 2 opens the dialog anyway.
                If bolSYSRunAsAdmin Then
                    openFormShowDialogOhne("frmLokalWebUpdate")
                Else
                    If intSYSAppLizenzart > 2 Then
                        Dim myActiveDesktop As New Form
                        myActiveDesktop.TopMost = True
                        MessageBox.Show(myActiveDesktop, "Diese Anwendung wird nicht als Administrator ausgeführt." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Um ein Online-Update durchführen zu können, muss die Anwendung als Administrator ausgeführt werden!", "Verbindung testen", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Else
                        openFormShowDialogOhne("frmLokalWebUpdate")
                    End If
                End If
            Case "mnuDatenupdateCD"
            Case "mnuDatenLizenz"
                ' Changing the licence needs elevation, with no exception for any licence type.
                If bolSYSRunAsAdmin Then
                    mnuLizenzOeffnen()
                Else
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Diese Anwendung wird nicht als Administrator ausgeführt." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Um eine Lizenz zu ändern, muss die Anwendung als Administrator ausgeführt werden!", "Verbindung testen", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
            Case "mnuHelpOnlineVerbindungtesten"
                ' The connection test and the proxy configuration below are gated on
                ' bolSYSRunAsAdmin only.
                If bolSYSRunAsAdmin Then
                    openFormShowDialogOhne("frmRENBEDORPruefbuchTesten")
                Else
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Diese Anwendung wird nicht als Administrator ausgeführt." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Um eine Konfiguration zu ändern, muss die Anwendung als Administrator ausgeführt werden!", "Verbindung testen", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
            Case "mnuHelpDBPfadBerechtigungenTesten"
                ' The folder permission test opens without any privilege check.
                openFormShowDialogOhne("frmDBPfadACLTesten")
            Case "mnuDatenProxy"
                If bolSYSRunAsAdmin Then
                    openFormShowDialogOhne("frmOPTKonfiguration")
                Else
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Diese Anwendung wird nicht als Administrator ausgeführt." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Um eine Konfiguration zu ändern, muss die Anwendung als Administrator ausgeführt werden!", "Proxy", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End If
            Case "mnuHilfeCopyright"
                AdresseOeffnen("https://www.publisher.example/cms/default.aspx?ID=22af23a7-6ed4-4985-8bd4-4bc1e525b4ba")
            Case "mnuHelpGlossar"
                openFormShowDialogOhne("frmGlossar")
            Case "mnuHilfeProblemmeldung senden"
                ' Uses the same helper as the web links, so the mail program gets a subject in
                ' which the space is percent-encoded.
                AdresseOeffnen("mailto:office@publisher.example?subject=Prüfbuch%20Problemmeldung")
            Case "mnuHilfeAngebotAbokunden"
                AdresseOeffnen("https://www.publisher.example/leistungsbeschreibungen/kommentare.aspx?ID=LB-VI")
            Case "mnuHilfeHilfe"
                AdresseOeffnen("https://www.publisher.example/cms/getfile.aspx?P=\Web2016\LB-VI\Pruefbuch\Anleitung_Pruefbuch.pdf")
            Case "mnuHelpInfo"
                openFormShowDialogOhne("frmInfo")
            Case "mnuSoftwareUpdateOnline"
                ' If frmInfo is open, this branch does nothing. Otherwise the software update
                ' dialog is shown.
                If FormIsLoaded("frmInfo", Me) Then

                Else
                    Dim frmUpdate As New frmPruefbuchUpdate()
                    ' The five empty strings give a blank result holder. The dialog keeps a
                    ' reference to it, and its Status is read once ShowDialog returns.
                    Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "")
                    frmUpdate.aktLizenzPur = aktLizenzPur
                    frmUpdate.MaximizeBox = False
                    frmUpdate.MinimizeBox = False
                    frmUpdate.ShowInTaskbar = True
                    ' Without a control box, the user can only leave the dialog through its own
                    ' buttons, which set Status.
                    frmUpdate.ControlBox = False
                    frmUpdate.StartPosition = FormStartPosition.CenterScreen
                    frmUpdate.TopMost = True
                    frmUpdate.ShowDialog()
                    ' A modal form is not disposed when it closes, so it is disposed explicitly.
                    ' Status is still read from aktLizenzPur, which outlives the form.
                    frmUpdate.Dispose()

                    ' Only "Update" acts. It runs the downloaded setup file from the temp folder
                    ' and ends the application. "Close" and "Error" simply return to the main
                    ' window.
                    Select Case aktLizenzPur.Status
                        Case "Update"
                            Dim Path As String = System.IO.Path.GetTempPath()
                            ' Überprüfen ob erfolgreich Datei gespeichert
                            If File.Exists(System.IO.Path.Combine(Path, strSYSUpdateDatei)) Then
                                Try
                                    ' Process.Start on a file path runs it through the shell, so
                                    ' the setup starts as a separate process.
                                    Process.Start(System.IO.Path.Combine(Path, strSYSUpdateDatei))
                                Catch ex As Exception
                                    Dim myActiveDesktop As New Form
                                    myActiveDesktop.TopMost = True
                                    MessageBox.Show(myActiveDesktop, "Die Update-Datei konnte nicht gestartet werden!", "Update-Datei", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                    ' If the setup cannot be started, the application stays open
                                    ' instead of exiting.
                                    Exit Sub
                                End Try
                                ' DoEvents processes pending messages before Application.Exit
                                ' closes all forms. FormClosing then sees
                                ' CloseReason.ApplicationExitCall.
                                Application.DoEvents()
                                Application.Exit()
                            Else
                                Dim myActiveDesktop As New Form
                                myActiveDesktop.TopMost = True
                                MessageBox.Show(myActiveDesktop, "Die Update-Datei konnte nicht gefunden werden!", "Update-Datei", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            End If
                        Case "Close"
                        Case "Error"
                    End Select

                End If
        End Select
    End Sub
    ' Adresse an Browser bzw. Mailprogramm; Monos Process.Start(Adresse) erreicht xdg-open nicht
    Private Sub AdresseOeffnen(ByVal strAdresse As String)
        ' On Unix, the address is wrapped in double quotes and passed as one argument to xdg-open,
        ' so characters such as ? and & stay inside it. On other platforms, the shell resolves the
        ' address by its scheme.
        If Environment.OSVersion.Platform = PlatformID.Unix Then Process.Start("xdg-open", """" & strAdresse & """") Else Process.Start(strAdresse)
    End Sub
    ''' <summary>
    ''' Creates the named form through GetFormByName and shows it modally, centred on this window,
    ''' with a fixed border and no window buttons.
    ''' </summary>
    Private Sub openFormShowDialog(ByVal strFormName As String)
        Dim objForm As Form = GetFormByName(strFormName)
        objForm.FormBorderStyle = BorderStyle.FixedSingle
        objForm.MaximizeBox = False
        objForm.MinimizeBox = False
        objForm.ShowInTaskbar = False
        objForm.ControlBox = False
        objForm.StartPosition = FormStartPosition.CenterParent
        ' ShowDialog blocks until the form closes. Because WinForms does not dispose modal forms
        ' on close, Dispose is called right after.
        objForm.ShowDialog()
        objForm.Dispose()
    End Sub

    ''' <summary>
    ''' Same as openFormShowDialog, but borderless and listed in the taskbar. The ribbon handlers
    ''' use this variant for dialogs.
    ''' </summary>
    Private Sub openFormShowDialogOhne(ByVal strFormName As String)
        Dim objForm As Form = GetFormByName(strFormName)
        objForm.FormBorderStyle = BorderStyle.None
        objForm.MaximizeBox = False
        objForm.MinimizeBox = False
        objForm.ShowInTaskbar = True
        objForm.ControlBox = False
        objForm.StartPosition = FormStartPosition.CenterParent
        objForm.ShowDialog()
        objForm.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps one instance per form name among the MDI children. For example, clicking
    ''' "frmProjekteListe" twice only brings the first window forward. This relies on each form's
    ''' Name being equal to the string passed in.
    ''' </summary>
    Private Sub openFormShow(ByVal strFormName As String)
        Dim objForm As Form
        ' Überprüfung ob das Form bereits geöffnet wurde
        For Each objForm In Me.MdiChildren
            ' The comparison is case-sensitive and uses the runtime Name property, not the type.
            If objForm.Name = strFormName Then
                objForm.Select()
                ' Leaving here stops a duplicate window from being created.
                Exit Sub
            End If
        Next
        objForm = GetFormByName(strFormName)
        ' Making it an MDI child places it under this window, where the tabbed-MDI events below
        ' pick it up.
        objForm.MdiParent = Me
        objForm.WindowState = FormWindowState.Maximized
        ' Shown non-modally, so WinForms disposes it when the user closes it.
        objForm.Show()
    End Sub



    ''' <summary>
    ''' The order matters. The controls must exist before the ribbon and texts are set. Folders and
    ''' databases come before the rights check. Privileges are read last. An exception in the Try
    ''' block only shows a message, and construction continues with the later steps.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = My.Resources.FSVPBIcon
        Try
            ' Publishes this instance globally so other forms can reach the main window during
            ' startup.
            aktfrmHaupt = Me

            ' Setting Initial State
            MainUltraToolbarsManager.Ribbon.Tabs("Start").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("RENBEDOR").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("Info").Visible = False

            ' The Customizer calls replace the library's built-in English UI strings with German
            ' ones. Each key must be the library's exact resource name.
            With Infragistics.Win.UltraWinTabbedMdi.Resources.Customizer
                .SetCustomizedString("MenuItemCancel", "Abbruch")
                .SetCustomizedString("MenuItemClose", "Schließen")
                .SetCustomizedString("MenuItemMaximize", "Maximieren")
                .SetCustomizedString("MenuItemMoveToNextGroup", "Zur nächsten Gruppe hinzufügen")
                .SetCustomizedString("MenuItemMoveToPreviousGroup", "Zur vorhergehenden Gruppe hinzufügen")
                .SetCustomizedString("MenuItemNewHorizontalGroup", "Neue horizontale Gruppe")
                .SetCustomizedString("MenuItemNewVerticalGroup", "Neue vertikale Gruppe")
            End With
            With Infragistics.Win.UltraWinToolbars.Resources.Customizer
                .SetCustomizedString("RibbonDisplayOptions", "Multifunktionsleiste Anzeige-Eigenschaften")
                .SetCustomizedString("RibbonDisplayOptions_AutoHide_Description", "Multifunktionsleiste ausblenden. Klicken Sie oben.")
                .SetCustomizedString("RibbonDisplayOptions_AutoHide_Title", "Multifunktionsleiste automatisch ausblenden")
                .SetCustomizedString("RibbonDisplayOptions_Full_Description", "Multifunktionsleiste, Registerkarten<BR/>und Befehle immer anzeigen")
                .SetCustomizedString("RibbonDisplayOptions_Full_Title", "Registerkarten und Befehle anzeigen")
                .SetCustomizedString("RibbonDisplayOptions_TabsOnly_Description", "Nur Registerkarten anzeigen.<BR/>Klicken Sie auf eine Registerkarte,<BR/>um die Befehle zu zeigen.")
                .SetCustomizedString("RibbonDisplayOptions_TabsOnly_Title", "Registerkarten anzeigen")
                .SetCustomizedString("RibbonPinButton_Expand_TooltipText", "Multifunktionsleiste erweitern")
                .SetCustomizedString("RibbonPinButton_Minimize_TooltipText", "Multifunktionsleiste minimieren")
            End With
            With Infragistics.Win.UltraWinGrid.Resources.Customizer
                ' {0} is a placeholder that the grid fills in, for example with the column name.
                ' Translations must keep it.
                .SetCustomizedString("FilterDialogApplyLabelText", "Filter auf {0} mit folgenden Kriterien:")
                .SetCustomizedString("FilterClearButtonToolTip_FilterCell", "Klicken Sie hier, um die Filterkriterien für {0} zu löschen.")
                .SetCustomizedString("FilterClearButtonToolTip_RowSelector", "Klicken Sie hier, um alle Filterkriterien zu löschen.")
                .SetCustomizedString("FilterDialogAllComboItem", "Alle (All)")
                .SetCustomizedString("FilterDialogAnyComboItem", "Jeder (Any)")
                .SetCustomizedString("FilterDialogCancelButtonText", "Abbrechen")
                .SetCustomizedString("FilterDialogConditionAddButtonText", "Hinzufügen")
                .SetCustomizedString("FilterDialogConditionDeleteButtonText", "Löschen")
                .SetCustomizedString("FilterDialogDeleteButton_AccessibleDescription", "Löschen Sie die ausgewählten Einstellungen.")
                .SetCustomizedString("FilterDialogOkButtonNoFiltersText", "Kein Filter")
                .SetCustomizedString("FilterDialogOkButtonText", "&OK")
                .SetCustomizedString("FilterDialogTitle", "Benutzerdefiniert Filter")
                .SetCustomizedString("RowFilterDialogBlanksItem", "(Leerzeichen)")
                .SetCustomizedString("RowFilterDialogDBNullItem", "(DBNull)")
                .SetCustomizedString("RowFilterDialogEmptyTextItem", "(Leerer Text)")
                .SetCustomizedString("RowFilterDropDown_Operator_Contains", "enthält")
                .SetCustomizedString("RowFilterDropDown_Operator_DoesNotContain", "enthält nicht")
                .SetCustomizedString("RowFilterDropDown_Operator_DoesNotEndWith", "endet nicht mit")
                .SetCustomizedString("RowFilterDropDown_Operator_DoesNotMatch", "keine Übereinstimmung mit")
                .SetCustomizedString("RowFilterDropDown_Operator_DoesNotStartWith", "beginnt nicht mit")
                .SetCustomizedString("RowFilterDropDown_Operator_EndsWith", "endet mit")
                ' The comparison operators stay as symbols. Only the word operators are
                ' translated.
                .SetCustomizedString("RowFilterDropDown_Operator_Equals", "=")
                .SetCustomizedString("RowFilterDropDown_Operator_GreaterThan", ">")
                .SetCustomizedString("RowFilterDropDown_Operator_GreaterThanOrEqualTo", ">=")
                .SetCustomizedString("RowFilterDropDown_Operator_LessThan", "<")
                .SetCustomizedString("RowFilterDropDown_Operator_LessThanOrEqualTo", "<=")
                .SetCustomizedString("RowFilterDropDown_Operator_Like", "wie")
                .SetCustomizedString("RowFilterDropDown_Operator_Match", "Übereinstimmung")
                .SetCustomizedString("RowFilterDropDown_Operator_NotEquals", "!=")
                .SetCustomizedString("RowFilterDropDown_Operator_NotLike", "nicht wie")
                .SetCustomizedString("RowFilterDropDown_Operator_StartsWith", "beginnt mit")
                .SetCustomizedString("RowFilterDropDownAllItem", "(Alle)")
                .SetCustomizedString("RowFilterDropDownBlanksItem", "(Leer)")
                .SetCustomizedString("RowFilterDropDownCustomItem", "(Benutzerdefiniert)")
                .SetCustomizedString("RowFilterDropDownEquals", "gleich")
                .SetCustomizedString("RowFilterDropDownErrorsItem", "(Fehler)")
                .SetCustomizedString("RowFilterDropDownGreaterThan", "größer als")
                .SetCustomizedString("RowFilterDropDownGreaterThanOrEqualTo", "größer als oder gleich")
                .SetCustomizedString("RowFilterDropDownLessThan", "weniger als")
                .SetCustomizedString("RowFilterDropDownLessThanOrEqualTo", "weniger als oder gleich")
                .SetCustomizedString("RowFilterDropDownLike", "wie")
                .SetCustomizedString("RowFilterDropDownMatch", "entspricht Regular Expression")
                .SetCustomizedString("RowFilterDropDownNonBlanksItem", "(Keine Leerzeichen)")
                .SetCustomizedString("RowFilterDropDownNonErrorsItem", "(Keine Fehler)")
                .SetCustomizedString("RowFilterDropDownNotEquals", "ist nicht gleich")
                .SetCustomizedString("RowFilterLogicalOperator_And", "AND")
                .SetCustomizedString("RowFilterLogicalOperator_Or", "OR")
                .SetCustomizedString("RowFilterPatternCaption", "Ungültiges Suchmuster")
                .SetCustomizedString("RowFilterPatternError", "Fehler beim Analysieren von {0}. Bitte geben Sie ein gültiges Suchmuster ein.")
                .SetCustomizedString("RowFilterPatternException", "Ungültiges Suchmuster {0}.")
                .SetCustomizedString("RowFilterRegexError", "Fehler beim Analysieren der Regular Expression {0}. Bitte geben Sie eine gültige Regular Expression ein.")
                .SetCustomizedString("RowFilterRegexErrorCaption", "Ungültige Regular Expression")
                .SetCustomizedString("RowFilterRegexException", "Ungültige Regular Expression {0}.")
            End With
            With Infragistics.Win.SupportDialogs.Resources.Customizer
                .SetCustomizedString("FilterUIProvider_Menu_ClearFilter", "Filter löschen")
                .SetCustomizedString("FilterUIProvider_CancelButton", "Abbrechen")
                ' The & marks the access-key letter of the menu entry, as in standard WinForms
                ' text.
                .SetCustomizedString("FilterUIProvider_Menu_TextFilters", "Text&filter")
                .SetCustomizedString("UltraGridFilterUIProvider_EqualsOperand", "Ist gl&eich...")
                .SetCustomizedString("UltraGridFilterUIProvider_DoesNotEqualOperand", "Ist &nicht gleich...")
                .SetCustomizedString("UltraGridFilterUIProvider_BeginsWithOperand", "Beginnt m&it...")
                .SetCustomizedString("UltraGridFilterUIProvider_EndsWithOperand", "Endet mi&t...")
                .SetCustomizedString("UltraGridFilterUIProvider_ContainsOperand", "E&nthält...")
                .SetCustomizedString("UltraGridFilterUIProvider_DoesNotContainOperand", "Enthält &nicht...")
                .SetCustomizedString("UltraGridFilterUIProvider_CustomFilter", "Benutzerdefinierter &Filter...")
            End With

            ' FormSuspendLayout Austausch
            '-----------------------------
            Me.SuspendLayout()

            aktfrmHaupt = Me
            Me.Text = "RENBEDOR Prüfbuch LB-VI 7 V " & strSYSFSVPruefbuchVersion
            ' FormStartDaten Sichern
            '---------------------------------
            Call GetFormStart()

            ' Anwendung starten (Windows User) 
            '----------------------------------

            Dim GetStrPathLocal As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim GetStrPathCCAS As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Dim GetStrPathCCAS_File As String = GetStrPathCCAS & "\RENBEDORPruef7\" & "Settings.xml"
            ' Standard-Data-Verzeichnis überprüfen
            If Dir(GetStrPathLocal & "\RENBEDORPruef7", FileAttribute.Directory) = "" Then
                MkDir(GetStrPathLocal & "\RENBEDORPruef7")
                SetAccountRights(GetStrPathLocal & "\RENBEDORPruef7")
            End If
            ' The user database is extracted only when the file is missing, so an existing user
            ' database is never overwritten here.
            If Not File.Exists(strSYSDBUserPfad & "\RENBEDORPruef7User.fgd") Then
                MakeExtractDB("RENBEDORPruef7User", strSYSDBUserPfad, "RENBEDORPruef7User.fgd")
            End If

            ' Standard-Data-Verzeichnis überprüfen
            '------------------------------------------------------
            If Dir(GetStrPathCCAS & "\RENBEDORPruef7", FileAttribute.Directory) = "" Then
                MkDir(GetStrPathCCAS & "\RENBEDORPruef7")
                SetAccountRights(GetStrPathCCAS & "\RENBEDORPruef7")
            End If
            If Dir(GetStrPathCCAS & "\RENBEDORPruef7\Protokolle", FileAttribute.Directory) = "" Then
                MkDir(GetStrPathCCAS & "\RENBEDORPruef7\Protokolle")
                SetAccountRights(GetStrPathCCAS & "\RENBEDORPruef7\Protokolle")
            End If
            ' Like the user database, the main database file is extracted only when it is absent
            ' from strSYSDBPfad.
            If Not File.Exists(strSYSDBPfad & "\" & "RENBEDORPruef7.fgd") Then
                MakeExtractDB("RENBEDORPruef7", strSYSDBPfad, "RENBEDORPruef7.fgd")
            End If
            ' Hauptmenu erstellen
            Call MakeMenu(False)
            Call InitializeUI()
            ' holen die Daten der Clientinformation
            strSYSMachineID = GetMachineID()
            Dim strNameRechner As String = ""
            strNameRechner = Environment.MachineName & "\" & Environment.UserName
            If strNameRechner.Length > 30 Then strNameRechner = strNameRechner.Substring(0, 30)
            strSYSArbeitsplatz = strNameRechner

            ' Berechtigungen überprüfen
            If strSYSDBPfad <> "" Then
                Dim aktAccessRightsDetail As AccessRightsDetail
                Dim bolOKRight As Boolean = True
                aktAccessRightsDetail = CheckAccountRights(strSYSDBPfad)
                ' Either full control or write access is enough. Both the folder and the database
                ' file are checked, and failing either one clears bolOKRight.
                If Not (aktAccessRightsDetail.bolFullControl Or aktAccessRightsDetail.bolWrite) Then
                    bolOKRight = False
                End If
                aktAccessRightsDetail = CheckAccountRights(strSYSDBPfad & "\RENBEDORPruef7.fgd")
                If Not (aktAccessRightsDetail.bolFullControl Or aktAccessRightsDetail.bolWrite) Then
                    bolOKRight = False
                End If
                If Not bolOKRight Then
                    Dim myActiveDesktop As New Form
                    myActiveDesktop.TopMost = True
                    MessageBox.Show(myActiveDesktop, "Die Software kann nicht verwendet werden, da Sie keine Schreiberechte für den Datenordener und/oder den Datenfile besitzen!", "Schreiberechte nicht vorhanden", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Clearing bolFirsttime makes timStart_Tick skip the licence startup. The
                    ' window stays open with the reduced ribbon.
                    bolFirsttime = False
                End If
            End If

        Catch ex As System.Exception
            ' Any failure in the setup above ends up here. Steps after the failing line, such as
            ' the rights check, are skipped.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "RENBEDOR Prüfbuch")
        End Try

        ' FormResumeLayout Austausch
        '-----------------------------
        Me.ResumeLayout()


        ' Verzeichnis %temp% zurücksetzen
        Dim Path As String = System.IO.Path.GetTempPath()
        ' Überprüfen ob erfolgreich Datei gespeichert
        If File.Exists(System.IO.Path.Combine(Path, strSYSUpdateDatei)) Then
            Try
                File.Delete(System.IO.Path.Combine(Path, strSYSUpdateDatei))
            Catch ex As Exception
            End Try
        End If

        ' set some booleans
        Dim objUserPrivileges As New clsCheckUserPrivileges()
        objUserPrivileges.CheckUserPrivileges()

        bolSYSInAdminGroup = objUserPrivileges.InAdminGroup
        bolSYSRunAsAdmin = objUserPrivileges.RunAsAdmin
        bolSYSIsElevated = objUserPrivileges.IsElevated
        strSYSIntegrityLevel = objUserPrivileges.IntegrityLevel
        objUserPrivileges = Nothing
    End Sub

    ''' <summary>
    ''' For now, UI setup consists only of loading the application style.
    ''' </summary>
    Private Sub InitializeUI()
        InitializeAppStyling()
    End Sub

    ''' <summary>
    ''' Loads the style library from a resource embedded in the assembly and hands it to the
    ''' StyleManager. Load must come before UpdateStyleManager.
    ''' </summary>
    Private Sub InitializeAppStyling()
        ' Initialize the new Application Style Library (we use it by giving the Ultra UI Controls
        ' the ability to use the Activation functionality provided by the Library.)
        _appStylingLibrary = New Infragistics.Win.AppStyling.Runtime.ApplicationStyleLibrary()


        ' Load and define the ApplicationStyleSet from an external ISL (in our case embedded in the
        ' Resources folder of our project). Each time the library is loaded, the previously loaded
        ' ApplicationStyleSets are removed from the library and controls that had the "Activation"
        ' property set will have those property values removed. (This only applies when reloading
        ' the library with an application running.)
        Using stream As IO.Stream = GetType(LorriFen.frmHaupt).Module.Assembly.GetManifestResourceStream(GetType(LorriFen.frmHaupt), "Office2013DarkGray.isl")
            _appStylingLibrary.Load(stream)
        End Using

        ' Add the ApplicationStyleLibrary to the StyleManager
        _appStylingLibrary.UpdateStyleManager()

    End Sub

    Private Sub frmHaupt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Runs the licence startup on the first tick after Load, when the window already exists. Later
    ''' ticks do nothing because bolFirsttime is cleared at once.
    ''' </summary>
    Private Sub timStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timStart.Tick
        If bolFirsttime Then
            bolFirsttime = False
            timStart.Stop()
            timStart.Enabled = False
            ' The form is disabled while the licence check runs and its dialogs are open, so
            ' ribbon clicks cannot start anything. Refresh after DoEvents repaints the disabled
            ' state.
            Me.Enabled = False
            Application.DoEvents()
            Me.Refresh()
            '  Start machen
            Call InitializeLizenzen()
            ' When startup decided to stop, the splash is removed and the ribbon is collapsed.
            If bolStartCloseMe Then
                If Not IsNothing(aktFRMSplash) Then
                    aktFRMSplash.Close()
                    aktFRMSplash.Dispose()
                End If
                Call MakeMenu(False)
            End If
            ' The final ribbon state follows bolSYSAppLizenzGueltig as InitializeLizenzen left it.
            Call MakeMenu(bolSYSAppLizenzGueltig)
            timStart.Stop()
            timStart.Enabled = False
            Me.Enabled = True
            ' Starts an automatic data update when a licence exists but no Prüfbuch data has been
            ' imported. For example, on a fresh install with one licence row and zero data rows,
            ' frmLokalWebUpdate opens with bolAutoupdate set.
            If dtPruefbuch.Rows.Count = 0 And dtAppLizenzen.Rows.Count > 0 Then
                If Not IsNothing(aktFRMSplash) Then
                    aktFRMSplash.Close()
                    aktFRMSplash.Dispose()
                End If
                Dim frmDataUpdate As New frmLokalWebUpdate
                frmDataUpdate.bolAutoupdate = True
                frmDataUpdate.FormBorderStyle = BorderStyle.None
                frmDataUpdate.MaximizeBox = False
                frmDataUpdate.MinimizeBox = False
                frmDataUpdate.ShowInTaskbar = True
                frmDataUpdate.ControlBox = False
                frmDataUpdate.StartPosition = FormStartPosition.CenterParent
                frmDataUpdate.ShowDialog()
                frmDataUpdate.Dispose()
            End If
            ' Brings the main window back in front after the dialogs close.
            Me.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Resets the licence globals, lets MakeStart reload them, and runs the wizard if the licence
    ''' is invalid. It then confirms the licence with the online service and checks for a second
    ''' instance and server use. Finally it sets the title by application type. Stopping conditions
    ''' are reported through bolStartCloseMe.
    ''' </summary>
    Private Sub InitializeLizenzen()
        bolAufbau = True
        Application.DoEvents()
        Me.Refresh()
        Application.DoEvents()
        'MakeStart = Start machen
        ' reset all tables
        dtProxy = New DataTable
        dtAppLizenzen = New DataTable
        dtAppLizenzenArtikel = New DataTable
        dtProjekte = New DataTable
        dtPruefbuch = New DataTable
        dsPrintTabelleConfig = New DataSet
        strSYSAppKunde = ""
        strSYSAppOrt = ""
        strSYSAppLizenzkey = ""
        strSYSAppRegistrierkey = ""
        strSYSAppFreischaltkey = ""
        intSYSAppLizenzart = 0
        intSYSAppIDINTApplication = 0
        intSYSAppLizenznummer = 0
        strSYSAppIDAppLizenzen = ""
        bolSYSAppLizenzGueltig = False

        Call MakeStart()
        If Not bolSYSAppLizenzGueltig Then
            If Not IsNothing(aktFRMSplash) Then
                aktFRMSplash.Close()
                aktFRMSplash.Dispose()
            End If
            ' The licence wizard opens only when no valid licence was loaded. The splash is closed
            ' first so that it does not cover the wizard.
            Dim frmAE As New frmLizenzAssistent
            Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "")
            frmAE.bolStart = True
            frmAE.aktLizenzPur = aktLizenzPur
            frmAE.FormBorderStyle = BorderStyle.None
            frmAE.MaximizeBox = False
            frmAE.MinimizeBox = False
            frmAE.ShowInTaskbar = True
            frmAE.ControlBox = False
            frmAE.StartPosition = FormStartPosition.CenterScreen
            frmAE.TopMost = True
            frmAE.ShowDialog(Me)
            ' Only "Erfolg" continues, after proxy data, licence data and print configuration are
            ' reread. Even then the licence must now be valid. "Close" and any other status set
            ' bolStartCloseMe and return before the online check.
            Select Case aktLizenzPur.Status
                Case "Erfolg"
                    'Neue Lizenz übernehmen
                    ' lesen ProxyDaten und LizenzDaten
                    Call ProxyDatenlesen()
                    Call LizenzDatenlesen()
                    Call PrintTabelleConfigDatenlesen(False)
                    If Not bolSYSAppLizenzGueltig Then
                        bolStartCloseMe = True
                        Exit Sub
                    End If
                    ' Lizenz ist gültig, neue Lizenz wird gerade übernommen
                Case "Close"
                    ' Neue Lizenz wurde nicht übernommen
                    bolStartCloseMe = True
                    Exit Sub
                Case Else
                    ' Beenden (kein Lizenzupdate)
                    bolStartCloseMe = True
                    Exit Sub
            End Select
        End If
        ' The licence is also checked online when the local licence is valid. An invalid result
        ' shows the customer data and keys and collapses the ribbon. An exception, for example
        ' when the service is unreachable, shows connection hints instead. Both paths clear
        ' bolSYSAppLizenzGueltig.
        Dim myAppLizenzen As New RENBEDORPruefbuch
        Try
            Dim aktAppLizenzDetail As CheckAppLizenzDetail
            myAppLizenzen = New RENBEDORPruefbuch()
            aktAppLizenzDetail = myAppLizenzen.CheckAppLizenz(strSYSAppKunde, strSYSAppOrt, strSYSMachineID, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
            If Not aktAppLizenzDetail.bolGueltig Then
                Dim myActiveDesktop As New Form
                myActiveDesktop.TopMost = True
                Dim strError As String = "Die Lizenz ist aktuell nicht mehr gültig." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                strError = strError & "Kunde: " & strSYSAppKunde & Chr(13) & Chr(10)
                strError = strError & "Ort: " & strSYSAppOrt & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                strError = strError & "Lizenzkey: " & strSYSAppLizenzkey & Chr(13) & Chr(10)
                strError = strError & "Freischaltung: " & strSYSAppFreischaltkey & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                MessageBox.Show(myActiveDesktop, strError, "RENBEDOR Prüfbuch Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                bolSYSAppLizenzGueltig = False
                Call MakeMenu(False)
            End If
            ' The service object is disposed on both the success and the error path.
            myAppLizenzen.Dispose()
        Catch objError As Exception
            Dim myActiveDesktop As New Form
            myActiveDesktop.TopMost = True
            Dim strError As String = "Die Gültigkeit der Lizenz konnte nicht bestätigt werden." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            strError = strError & "Die Verbindung mit dem RENBEDOR-Service konnte nicht hergestellt werden." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            strError = strError & "Falls Sie einen Proxy-Server verwenden, überprüfen Sie bitte die Daten unter Proxy Einstellungen." & Chr(13) & Chr(10) & Chr(13) & Chr(10)
            strError = strError & "Falls Sie ein Firewall verwenden, überprüfen Sie bitte die Einstellungen."
            MessageBox.Show(myActiveDesktop, strError, "RENBEDOR Prüfbuch Lizenz", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            myAppLizenzen.Dispose()
            bolSYSAppLizenzGueltig = False
            Call MakeMenu(False)
        End Try
        ' Only licence types 2 and lower are limited to one running instance. For example, type 1
        ' is checked, while type 3 may run several times.
        If intSYSAppLizenzart <= 2 Then
            ' Check Multiple Start
            If MehrfachStart() Then
                MsgBox("Es wird bereits eine Instanz dieses Programmes ausgeführt!", MsgBoxStyle.Critical)
                bolStartCloseMe = True
                Exit Sub
            End If
        End If
        ' Server use is blocked for the same licence types. Here the ribbon is collapsed and a
        ' message is shown, but bolStartCloseMe and the validity flag are left unchanged.
        If intSYSAppLizenzart <= 2 And GetOSISServer() Then
            Call MakeMenu(False)
            Dim myActiveDesktop As New Form
            myActiveDesktop.TopMost = True
            Dim strError As String = "Die Verwendung des RENBEDOR Prüfbuch Programmes auf einem Server ist untersagt!"
            MessageBox.Show(myActiveDesktop, strError, "RENBEDOR Prüfbuch Lizenzverstoß", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If
        Me.Text = "RENBEDOR Prüfbuch LB-VI 7 V " & strSYSFSVPruefbuchVersion
        ' Application IDs 13 and 14 get the Premium and Start titles. Any other ID keeps the plain
        ' title set just above.
        If intSYSAppIDINTApplication = 13 Then
            Me.Text = "RENBEDOR Prüfbuch LB-VI 7 Premium V " & strSYSFSVPruefbuchVersion
        End If
        If intSYSAppIDINTApplication = 14 Then
            Me.Text = "RENBEDOR Prüfbuch LB-VI 7 Start V " & strSYSFSVPruefbuchVersion
        End If

    End Sub


    Private Sub frmHaupt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starting the timer here, instead of running the licence work in the constructor, lets
        ' the main window appear before the startup dialogs.
        Me.timStart.Enabled = True
        Me.timStart.Start()
    End Sub

    Private Sub frmHaupt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Ein MDI-Kind mit ungespeicherten Änderungen hat das Schließen abgebrochen
            If e.Cancel Then Exit Sub
            ' The form start data is saved only when no child window has cancelled the close.
            Call SetFormStart()
            ' A close started by the user or by Windows triggers Application.Exit so all other
            ' forms close too. When Application.Exit already started the close, as in the update
            ' path, it is not called a second time.
            If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
            ' Any exception during shutdown is swallowed, so closing is never blocked by it.
            Application.ExitThread()
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub frmHaupt_ResizeBegin(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeBegin
        ' Layout is suspended while the user drags the window edge and resumed in ResizeEnd, so
        ' controls are laid out once instead of on every step.
        Me.SuspendLayout()
    End Sub

    Private Sub frmHaupt_ResizeEnd(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ResizeEnd
        Me.ResumeLayout()
    End Sub

    ' FormResumeLayout danach Setzen
    '-----------------------------
    Public Sub HauptDatenladen(ByVal bolStart As Boolean)
        ' Leaves bolAufbau False when it returns. The bolStart argument is not read.
        bolAufbau = True
        bolAufbau = False
    End Sub

    ' FormResumeLayout danach Setzen
    '-----------------------------
    Public Sub Datenloeschen()

        ' bolAufbau stays True while the children close. MdiChildren returns an array, so closing
        ' forms inside the loop does not disturb the iteration.
        bolAufbau = True
        Dim objform As Form
        For Each objform In Me.MdiChildren
            objform.Close()
        Next
        bolAufbau = False

    End Sub


    ''' <summary>
    ''' Opens the licence wizard from the ribbon and rechecks the licence online afterwards. If at
    ''' least one licence row exists, the wizard opens in edit mode. For example, one row in
    ''' dtAppLizenzen sets bolLizenzEdit to True, and zero rows set it to False.
    ''' </summary>
    Private Sub mnuLizenzOeffnen()
        ' Lizenz öffnen
        Dim frmAE As New frmLizenzAssistent
        Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "")
        frmAE.aktLizenzPur = aktLizenzPur
        If dtAppLizenzen.Rows.Count > 0 Then
            frmAE.bolLizenzEdit = True
        Else
            frmAE.bolLizenzEdit = False
        End If
        frmAE.FormBorderStyle = BorderStyle.None
        frmAE.MaximizeBox = False
        frmAE.MinimizeBox = False
        frmAE.ShowInTaskbar = False
        frmAE.ControlBox = False
        frmAE.StartPosition = FormStartPosition.CenterParent
        ' The online check runs after the modal wizard closes, whatever the wizard's result, using
        ' the globals it may have changed.
        frmAE.ShowDialog(Me)

        ' Gültigkeit prüfen
        Dim myAppLizenzen As New RENBEDORPruefbuch
        Try
            Dim aktAppLizenzDetail As CheckAppLizenzDetail
            myAppLizenzen = New RENBEDORPruefbuch()
            ' Unlike the startup check, an invalid or failed check here shows no message. It only
            ' collapses the ribbon.
            aktAppLizenzDetail = myAppLizenzen.CheckAppLizenz(strSYSAppKunde, strSYSAppOrt, strSYSMachineID, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
            If Not aktAppLizenzDetail.bolGueltig Then
                bolSYSAppLizenzGueltig = False
                Call MakeMenu(False)
            End If
            myAppLizenzen.Dispose()
        Catch objError As Exception
            myAppLizenzen.Dispose()
            bolSYSAppLizenzGueltig = False
            Call MakeMenu(False)
        End Try

        ' This final call sets the ribbon from the global flag. After a failed check the flag is
        ' False, so the ribbon stays reduced.
        Call MakeMenu(bolSYSAppLizenzGueltig)
    End Sub
    ''' <summary>
    ''' Same flow as mnuLizenzOeffnen, but always in edit mode and with a fixed dialog border.
    ''' </summary>
    Private Sub openLizenzen()
        ' Lizenz öffnen nach OnlineUpdate
        Dim frmAE As New frmLizenzAssistent
        Dim aktLizenzPur As New clsLizenzPur("", "", "", "", "")
        frmAE.aktLizenzPur = aktLizenzPur
        frmAE.bolLizenzEdit = True
        frmAE.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        frmAE.MaximizeBox = False
        frmAE.MinimizeBox = False
        frmAE.ShowInTaskbar = False
        frmAE.ControlBox = False
        frmAE.StartPosition = FormStartPosition.CenterParent
        frmAE.ShowDialog(Me)

        ' Gültigkeit prüfen
        Dim myAppLizenzen As New RENBEDORPruefbuch
        Try
            Dim aktAppLizenzDetail As CheckAppLizenzDetail
            myAppLizenzen = New RENBEDORPruefbuch()
            aktAppLizenzDetail = myAppLizenzen.CheckAppLizenz(strSYSAppKunde, strSYSAppOrt, strSYSMachineID, strSYSAppLizenzkey, strSYSAppRegistrierkey, strSYSAppFreischaltkey)
            If Not aktAppLizenzDetail.bolGueltig Then
                bolSYSAppLizenzGueltig = False
                Call MakeMenu(False)
            End If
            myAppLizenzen.Dispose()
        Catch objError As Exception
            myAppLizenzen.Dispose()
            bolSYSAppLizenzGueltig = False
            Call MakeMenu(False)
        End Try
        Call MakeMenu(bolSYSAppLizenzGueltig)
    End Sub

    ''' <summary>
    ''' With a valid licence, all five tabs and the StartStart group are shown and Start is
    ''' selected. Otherwise Start and Update are hidden, Lizenz, RENBEDOR and Info stay visible, and
    ''' Lizenz is selected. Callers use Call and ignore the Boolean result.
    ''' </summary>
    Private Function MakeMenu(ByVal bolLizenzGueltig As Boolean) As Boolean

        If bolLizenzGueltig Then
            MainUltraToolbarsManager.Ribbon.Tabs("Start").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("Start").Groups("StartStart").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("RENBEDOR").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("Info").Visible = True
            Dim myRibbonTab As RibbonTab = MainUltraToolbarsManager.Ribbon.Tabs("Start")
            ' The selected tab is also brought into view, so it is visible even when the ribbon is
            ' minimised or scrolled.
            MainUltraToolbarsManager.Ribbon.SelectedTab = myRibbonTab
            myRibbonTab.BringIntoView()
        Else
            MainUltraToolbarsManager.Ribbon.Tabs("Start").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("Start").Groups("StartStart").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("Lizenz").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("Update").Visible = False
            MainUltraToolbarsManager.Ribbon.Tabs("RENBEDOR").Visible = True
            MainUltraToolbarsManager.Ribbon.Tabs("Info").Visible = True
            Dim myRibbonTab As RibbonTab = MainUltraToolbarsManager.Ribbon.Tabs("Lizenz")
            MainUltraToolbarsManager.Ribbon.SelectedTab = myRibbonTab
            myRibbonTab.BringIntoView()
        End If

    End Function

    ''' <summary>
    ''' Each tabbed-MDI event below passes the affected child form to MakeRibbonTabSelect, so the
    ''' ribbon follows the tab the user is looking at.
    ''' </summary>
    Private Sub UltraTabbedMdiManager1_TabActivated(sender As Object, e As Infragistics.Win.UltraWinTabbedMdi.MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabActivated
        Call MakeRibbonTabSelect(e.Tab.Form)
    End Sub

    Private Sub UltraTabbedMdiManager1_TabClosed(sender As Object, e As MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabClosed
        ' DoEvents lets the tab manager update ActiveTab after the close before it is read. When
        ' the last tab closes, ActiveTab is Nothing and nothing is selected.
        Application.DoEvents()
        If Not IsNothing(UltraTabbedMdiManager1.ActiveTab) Then
            Call MakeRibbonTabSelect(UltraTabbedMdiManager1.ActiveTab.Form)
        End If
    End Sub

    Private Sub UltraTabbedMdiManager1_TabDisplayed(sender As Object, e As MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabDisplayed
        ' The guard skips events that carry no tab.
        If Not IsNothing(e.Tab) Then
            Call MakeRibbonTabSelect(e.Tab.Form)
        End If
    End Sub

    Private Sub UltraTabbedMdiManager1_TabSelected(sender As Object, e As MdiTabEventArgs) Handles UltraTabbedMdiManager1.TabSelected
        If Not IsNothing(e.Tab) Then
            Call MakeRibbonTabSelect(e.Tab.Form)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the child form by its Name and calls PushRibbonGroup on the matching concrete type.
    ''' Option Strict Off allows the implicit casts. A form whose Name matches a Case but whose type
    ''' differs would throw InvalidCastException. Forms not listed, and Nothing, leave the ribbon
    ''' unchanged.
    ''' </summary>
    Private Sub MakeRibbonTabSelect(ByRef aktFormFrom As Form)
        If IsNothing(aktFormFrom) Then Exit Sub
        Select Case aktFormFrom.Name
            Case "frmProjekteEingabe"
                Dim aktFormTo As frmProjekteEingabe = aktFormFrom
                aktFormTo.PushRibbonGroup()
            Case "frmProjekteListe"
                Dim aktFormTo As frmProjekteListe = aktFormFrom
                aktFormTo.PushRibbonGroup()
            Case "frmPruefbuchListe"
                Dim aktFormTo As frmPruefbuchListe = aktFormFrom
                aktFormTo.PushRibbonGroup()
            Case "frmPruefbuchEingabe"
                Dim aktFormTo As frmPruefbuchEingabe = aktFormFrom
                aktFormTo.PushRibbonGroup()
            Case "frmPruefbuchZListe"
                Dim aktFormTo As frmPruefbuchZListe = aktFormFrom
                aktFormTo.PushRibbonGroup()
            Case "frmPruefbuchZEingabe"
                Dim aktFormTo As frmPruefbuchZEingabe = aktFormFrom
                aktFormTo.PushRibbonGroup()
        End Select
    End Sub

End Class
