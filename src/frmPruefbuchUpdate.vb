' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmPruefbuchUpdate
    Inherits Form
    Public aktLizenzPur As clsLizenzPur
End Class
