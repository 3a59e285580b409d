' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmInfo
    Inherits Form
End Class
