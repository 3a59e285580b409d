' Platzhalter: wird mit seinem Issue ausgebaut.
Partial Class frmProjekteEingabe
    Private Sub Datenlesen()
    End Sub
    Private Sub DatenlesenProjektDaten()
    End Sub
End Class
