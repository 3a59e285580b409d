''' <summary>
''' Ergebnis eines Lizenz- oder Update-Dialoges: Kunde, Ort, Lizenzkey, Lizenzart und Status
''' ("Erfolg", "Close", "Deaktiviert", "Update", "Error" ...), vom Dialog geschrieben und vom
''' Aufrufer gelesen.
''' </summary>
Public Class clsLizenzPur

    Public Name As String
    Public Ort As String
    Public Lizenzkey As String
    Public Lizenzart As String
    Public Status As String

    Public Sub New(ByVal strName As String, ByVal strOrt As String, ByVal strLizenzkey As String, ByVal strLizenzart As String, ByVal strStatus As String)
        Name = strName
        Ort = strOrt
        Lizenzkey = strLizenzkey
        Lizenzart = strLizenzart
        Status = strStatus
    End Sub

End Class
