''' <summary>
''' List of the additional ("Zusatz") inspection books of the user file (staPruefbuchZ); the
''' selected book opens in frmPruefbuchZEingabe. Everything else is the standard list.
''' </summary>
Public Class frmPruefbuchZListe

    Public Sub New()

        InitializeComponent()

        strSqlListe = "SELECT IDPruefbuchZ AS ID, Bezeichnung, LBVIVersion, GueltigAb, GueltigBis FROM staPruefbuchZ ORDER BY Bezeichnung, GueltigAb DESC"
        strConnectionListe = strConnectionUserRead
        MainUltraToolbarsManager.Ribbon.Tabs("PruefbuchListe").Caption = "Prüfbücher Zusatz"

    End Sub

    Protected Overrides Function NeuesPruefbuchFenster(ByVal strID As String) As Form

        Dim frmPZ As New frmPruefbuchZEingabe
        frmPZ.aktSTRIDPruefbuchZ = strID
        Return frmPZ

    End Function

End Class
