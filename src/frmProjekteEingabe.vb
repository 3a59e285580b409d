' Declares the controls and state of a project entry form: labels, text and combo editors, a grid
' with a filter UI provider, a tab control, a toolbar manager with its four dock areas and a
' timer. It also declares two OleDb connections, four datasets and several flags. Everything here
' is only declared, so the fields stay Nothing, False or zero until other code of the partial
' class assigns them. Dispose releases the component container before handing over to the base
' form.
Imports System.ComponentModel
Imports C1.Win.C1Report
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Shared
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports System.Threading
Imports System.Windows.Forms
Imports C1.C1Excel
Imports System.IO.Compression
Imports System.Data.OleDb
Imports C1.C1Zip
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Web.Services.Protocols
Imports System.Activator
Imports Infragistics.Win.SupportDialogs.FilterUIProvider


Partial Public Class frmProjekteEingabe
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the partial class bind to these controls' events
    ''' through Handles clauses; assigning a new instance to one of these fields moves those
    ''' bindings to it.
    ''' </summary>
    Friend WithEvents lblGeaendert1 As System.Windows.Forms.Label
    Friend WithEvents lblGeaendert2 As System.Windows.Forms.Label
    Friend WithEvents lblAenderung As System.Windows.Forms.Label
    Friend WithEvents lblAenderungVon As System.Windows.Forms.Label
    Friend WithEvents tabGesamt As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents tabDetaildaten As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents dgProjektDaten As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents txtProjektkennung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblProjektkennung As Infragistics.Win.Misc.UltraLabel
    ''' <summary>
    ''' Private, unlike its Friend neighbours, so other classes in the assembly cannot reach this
    ''' button; the same holds for cmSIDPruefbuchZ.
    ''' </summary>
    Private WithEvents butEditProjektDaten As Infragistics.Win.Misc.UltraButton
    Friend WithEvents frmProjekteEingabe_Fill_Panel As Infragistics.Win.Misc.UltraPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tabStammdaten As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents lblDatensaetze As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkFilter As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblProjektdaten As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtProjektdaten As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblBeschreibung As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtBeschreibung As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents MainUltraToolbarsManager As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    ''' <summary>
    ''' There is one dock area per form edge, which the toolbars manager uses to host docked
    ''' toolbars.
    ''' </summary>
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmHaupt_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents txsPruefbuch As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents txtIDPruefbuch As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents butFilter As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Private WithEvents cmSIDPruefbuchZ As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents lblPrüfbuch As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblIDPruefbuch As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents dgProjektDatenFilterUIProvider As Infragistics.Win.SupportDialogs.FilterUIProvider.UltraGridFilterUIProvider
    Friend WithEvents timStart As System.Windows.Forms.Timer

    ''' <summary>
    ''' Two separate connections are held; both start as Nothing and must be assigned and opened
    ''' before any OleDb command can run on them.
    ''' </summary>
    Private myConnData As OleDbConnection
    Private myConnUserData As OleDbConnection
    Private strIDProjekt As String
    Private intArt As Integer
    ''' <summary>
    ''' All four datasets start as Nothing, so any code reading them has to run after they are
    ''' filled.
    ''' </summary>
    Private dsProjekt As DataSet
    Private dsProjektDaten As DataSet
    Private dsProjektZDaten As DataSet
    Private dsProjektExport As DataSet


    ''' <summary>
    ''' By VB default initialisation the Boolean fields start False and intArt starts at 0, while
    ''' the string fields start as Nothing rather than empty.
    ''' </summary>
    Private bolGesperrt As Boolean
    Private bolHeadclick As Boolean
    Private strOrg As String
    Private bolFirstTime As Boolean

    ''' <summary>
    ''' Public, so outside code can assign a frmProjekteListe instance here; it stays Nothing until
    ''' then.
    ''' </summary>
    Public aktfrmProjekteListe As frmProjekteListe

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalisation, and managed components are
        ' left alone so only the base cleanup runs.
        If disposing Then
            ' The container may never have been created, so this check prevents a
            ' NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base form always releases its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
