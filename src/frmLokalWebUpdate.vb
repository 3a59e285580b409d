' Platzhalter: wird mit seinem Issue ausgebaut.
Public Class frmLokalWebUpdate
    Inherits Form
    Public bolAutoupdate As Boolean
    Public bolCopyFehler As Boolean
    Public strCopyTxtLogText As String = ""
    Public strCopyPgbGesamtText As String = ""
    Public strCopyPgbDetailText As String = ""
    Public intCopyPgbGesamtValue As Integer
    Public intCopyPgbDetailValue As Integer
    Public intCopyPgbDetailMaximum As Integer
End Class
