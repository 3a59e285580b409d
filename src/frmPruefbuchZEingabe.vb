' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmPruefbuchZEingabe
    Inherits Form

    Public Sub PushRibbonGroup()
    End Sub

End Class
