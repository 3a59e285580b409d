''' <summary>
''' Single integer flag telling whether a token is elevated; nonzero means elevated.
''' </summary>
Friend Structure TOKEN_ELEVATION
    Dim TokenIsElevated As Integer
End Structure
