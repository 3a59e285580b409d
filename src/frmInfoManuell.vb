' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmInfoManuell
    Inherits Form
    Public strAktivierungsdaten As String
End Class
