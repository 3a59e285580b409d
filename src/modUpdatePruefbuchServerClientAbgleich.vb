Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTabbedMdi
Imports Infragistics.Win.UDM
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Runtime.InteropServices
Imports C1.Win.C1Report
Imports C1.C1Excel
Imports System.Xml.Serialization

Module modUpdatePruefbuchServerClientAbgleich

    'ServerBeständsaufname in Client-Server-Abgleich umwandeln

    Public Function MakePruefbuchServerClientAbgleich(ByRef dsClientUp As DataSet, ByRef dsServer As DataSet) As String
        'Typisierter Strukturtyp für Vergleich/Abgleich
        Dim dsClient As New DataSet
        MakePruefbuchServerClientAbgleich = ""

        '20131002 bei Vergleich muss der Vergleichstable ein Feld 'upAenderung' haben
        GetUpdatePruefbuchClientDaten(dsClient)
        ' The flag columns do not come from the local database. They are added without a default,
        ' so rows the comparison leaves alone keep null in them.
        dsClient.Tables("staPruefbuch").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuchDaten").Columns.Add("upAenderung", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuch").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuchDaten").Columns.Add("upNeu", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuch").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuchDaten").Columns.Add("upDownload", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuch").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        dsClient.Tables("staPruefbuchDaten").Columns.Add("upDelete", Type.GetType("System.Boolean"))
        'Vergleich/Abgleich Server-Client
        'Übergabe der Datasets ByRef!!!
        If MakeVergleich(dsServer, dsClient) = False Then
            MakePruefbuchServerClientAbgleich = "NO"
            Exit Function
        End If
        'ClientUp erzeugen, der dann nur Veränderungen enthält
        dsClientUp = dsClient.Copy
        dsClientUp.Tables("staPruefbuch").Clear()
        dsClientUp.Tables("staPruefbuchDaten").Clear()
        MakeNeu(dsClient, dsClientUp)
        MakePruefbuchServerClientAbgleich = "YES"
    End Function
    Private Function MakeVergleich(ByRef dsServer As DataSet, ByRef dsClient As DataSet) As Boolean
        'Mit Hilfe der Parameter werden die beiden Stände, Server und Client, miteinander verglichen
        'ByRef: namentliche Parameter liefern Ergebnisse zurück
        'Beim Vergleich wird der Client auf den Server nachgezogen, so dass anschließend kein Unterschied mehr besteht.
        Dim bolChanged As Boolean = False 'Flag welches angibt, ob es Änderungen gegeben hat
        ' Taken once so both tables get the same reference time.
        Dim datStichdatum As Date = Now
        'Zur Markierung von Aenderungen und Verwaisung stehen zur Verfügung:
        ' upAenderung - Boolean - im Client aufgrund eines Vergleichs vorhandene Aenderung
        ' upNeu - Boolean - im Client aufgrund eines Vergleichs vorhandener Neuzugang
        ' upDownload - Boolean - zum Download in den Client bestimmter Eintrag, Info für Client
        ' upDelete - Boolean - in weiteren Verlauf zu löschender Eintrag (nach Vergleich entfernt), Info für Client
        ' Vergleich staPruefbuch
        MakeDetailVergleichOhneDatei(dsServer, dsClient, bolChanged, "staPruefbuch", "IDPruefbuch", datStichdatum)
        MakeDetailVergleichDelete(dsServer, dsClient, bolChanged, "staPruefbuch", "IDPruefbuch")
        ' Vergleich staPruefbuchDaten
        MakeAppDetailVergleichMitDatei(dsServer, dsClient, bolChanged, "staPruefbuchDaten", "IDPruefbuchDaten", datStichdatum)
        MakeDetailVergleichDelete(dsServer, dsClient, bolChanged, "staPruefbuchDaten", "IDPruefbuchDaten")

        'Client updaten
        dsClient.AcceptChanges()
        Return bolChanged
    End Function
    ''' <summary>
    ''' Copies the client rows flagged upAenderung, both new and changed ones, into dsClientUp, one
    ''' table at a time.
    ''' </summary>
    Private Function MakeNeu(ByRef dsClient As DataSet, ByRef dsClientUp As DataSet) As Boolean
        Dim drClient, drClientup As DataRow, dcCol As DataColumn, intTabelle As Short
        Dim strTabellen(3) As String
        Dim selected() As DataRow
        strTabellen(1) = "staPruefbuch"
        strTabellen(2) = "staPruefbuchDaten"
        ' Only entries 1 and 2 of strTabellen are used.
        For intTabelle = 1 To 2
            ' Rows whose upAenderung is null are not selected, only those set to True.
            selected = dsClient.Tables(strTabellen(intTabelle)).Select("upAenderung = True")
            'ClientUp füllen: Inhalt von dsClient nach dsClientUp (nur die Datensätze mit Veränderung)
            For Each drClient In selected
                'Neuer Datensatz
                drClientup = dsClientUp.Tables(strTabellen(intTabelle)).NewRow
                drClientup.BeginEdit()
                For Each dcCol In dsClient.Tables(strTabellen(intTabelle)).Columns
                    drClientup(dcCol.ColumnName) = drClient(dcCol.ColumnName)
                    Select Case dcCol.DataType.ToString
                        Case "System.Boolean"
                            'Prüfen, ob Source Boolean = DBNULL
                            If IsDBNull(drClientup(dcCol.ColumnName)) Then
                                drClientup(dcCol.ColumnName) = False
                            End If
                        Case Else
                    End Select
                Next
                drClientup.EndEdit()
                'Add to UpData
                dsClientUp.Tables(strTabellen(intTabelle)).Rows.Add(drClientup)
            Next
            ' Rows added to dsClientUp are marked unchanged.
            dsClientUp.Tables(strTabellen(intTabelle)).AcceptChanges()
        Next
        'dbUp mindestd. einmal hier updaten (Manchmal wegen Fremdschlüsselfehler upDev erforderlich)
        dsClientUp.AcceptChanges()
    End Function
End Module
