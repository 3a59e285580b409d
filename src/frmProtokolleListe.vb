' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmProtokolleListe
    Inherits Form
End Class
