' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmPruefbuchListe
    Inherits Form

    Public Sub PushRibbonGroup()
    End Sub

End Class
