' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmPruefbuchZListe
    Inherits Form

    Public Sub PushRibbonGroup()
    End Sub

End Class
