' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmProjekteListe
    Inherits Form

    Public Sub PushRibbonGroup()
    End Sub

    Public Sub ListFill()
    End Sub

    Public Sub BringActiveRowIntoView(ByVal strID As String)
    End Sub
End Class
