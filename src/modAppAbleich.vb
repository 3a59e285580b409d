' Brings the client copy of one detail table up to date with the server copy, row by row, matching
' rows on an ID column, and marks each client row with up* flags that record what happened to it.
' For each server row, the client row with the same ID is looked up. A missing row is added as a
' full copy. An existing row is first compared field by field and is overwritten column by column
' only if something differs. The comparison pass also turns nulls into empty values and
' upper-cases the md5FGD hash on both rows, so the server dataset is changed as well. The ByRef
' flag tells the caller whether any row was added or changed.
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

Module modAppAbleich


    ''' <summary>
    ''' The client table must contain every server column plus upDownload, upAenderung, upNeu and
    ''' upDelete; if the server table has md5FGD, the client table also needs md5FGDCheck, or the
    ''' row indexers throw. Client rows with no server counterpart are not touched here.
    ''' bolAenderungen is only ever set to True, never reset, so a caller can pass the same flag
    ''' through several calls and collect the result across tables.
    ''' </summary>
    Public Sub MakeAppDetailVergleichMitDatei(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As Date)
        'Vergleich der Detaildateien (Apps) nach Datensätzen und Feldern
        'Alle Datensätze in dsServer analysieren
        'Für jeden Datensatz passenden Datensatz in dsClient suchen und markierten Datensatz da wieder löschen
        Dim drSource As DataRow
        Dim drDest As DataRow
        Dim dsRows() As DataRow
        Dim dcCol As DataColumn
        ' Row-level change flag, reset for each matched row; the copy pass below reuses it as a
        ' per-column flag after the row-level decision has been made.
        Dim bolAenderung As Boolean = False
        For Each drSource In dsServer.Tables(strTable).Rows
            ' The ID is embedded as a quoted literal in a DataTable.Select filter. Only the first
            ' matching client row is used, so any further client rows with the same ID are neither
            ' compared nor updated.
            dsRows = dsClient.Tables(strTable).Select(strID & " = '" & drSource(strID) & "'")
            If dsRows.GetLength(0) > 0 Then
                drDest = dsRows(0)
                bolAenderung = False
                'Alle Felder vergleichen (Daten in dsClient aktualisieren! Datenfeld 'upDownload' nur im EXE-Datensatz!)
                For Each dcCol In dsServer.Tables(strTable).Columns
                    ' The hash column is compared case-insensitively and is handled apart from the
                    ' generic null and value comparison used for every other column.
                    If dcCol.ColumnName = "md5FGD" Then
                        'Prüfen, ob Dateiname sich ändert, dann Download ausführen
                        Dim strMD5Dest As String = ""
                        Dim strMD5Check As String = ""
                        Dim strMD5Source As String = ""
                        ' A null client hash becomes an empty string and a non-null one is stored
                        ' in upper case; strMD5Dest keeps the value as it was read, before that
                        ' write.
                        If IsDBNull(drDest("md5FGD")) = False Then
                            strMD5Dest = drDest("md5FGD")
                            '20131105 Sicherheitshalber auf beiden Seiten Großschreibung
                            drDest.BeginEdit()
                            drDest("md5FGD") = UCase(drDest("md5FGD"))
                            drDest.EndEdit()
                        Else
                            drDest.BeginEdit()
                            drDest("md5FGD") = ""
                            drDest.EndEdit()
                        End If
                        If IsDBNull(drDest("md5FGDCheck")) = False Then
                            strMD5Check = drDest("md5FGDCheck")
                            '20131105 Sicherheitshalber auf beiden Seiten Großschreibung
                            drDest.BeginEdit()
                            drDest("md5FGDCheck") = UCase(drDest("md5FGDCheck"))
                            drDest.EndEdit()
                        Else
                            drDest.BeginEdit()
                            drDest("md5FGDCheck") = ""
                            drDest.EndEdit()
                        End If
                        ' The server row is normalised in the same way, so the server dataset is
                        ' also changed by this comparison.
                        If IsDBNull(drSource("md5FGD")) = False Then
                            strMD5Source = drSource("md5FGD")
                            '20131105 Sicherheitshalber auf beiden Seiten Großschreibung
                            drSource.BeginEdit()
                            drSource("md5FGD") = UCase(drSource("md5FGD"))
                            drSource.EndEdit()
                        Else
                            drSource.BeginEdit()
                            drSource("md5FGD") = ""
                            drSource.EndEdit()
                        End If
                        ' Example: client "abc" and server "ABC" give equal upper-case strings, so
                        ' there is no change; a null hash on both sides becomes "" on both sides
                        ' and also counts as no change.
                        If UCase(strMD5Dest) <> UCase(strMD5Source) Then
                            bolAenderung = True
                        End If
                    Else
                        'DB-Abgleich der Felder 
                        Select Case dcCol.DataType.ToString
                            ' Null booleans become False on both rows before comparing, so null
                            ' against False does not count as a difference.
                            Case "System.Boolean"
                                'Prüfen, ob Target Boolean = DBNULL
                                If IsDBNull(drDest(dcCol.ColumnName)) Then
                                    drDest.BeginEdit()
                                    drDest(dcCol.ColumnName) = False
                                    drDest.EndEdit()
                                End If
                                'Prüfen, ob Source Boolean = DBNULL
                                If IsDBNull(drSource(dcCol.ColumnName)) Then
                                    drSource.BeginEdit()
                                    drSource(dcCol.ColumnName) = False
                                    drSource.EndEdit()
                                End If
                            ' Null strings become "" on both rows, so null against an empty string
                            ' does not count as a difference.
                            Case "System.String"
                                'Prüfen, ob Target String = DBNULL
                                If IsDBNull(drDest(dcCol.ColumnName)) Then
                                    drDest.BeginEdit()
                                    drDest(dcCol.ColumnName) = ""
                                    drDest.EndEdit()
                                End If
                                'Prüfen, ob Source String = DBNULL
                                If IsDBNull(drSource(dcCol.ColumnName)) Then
                                    drSource.BeginEdit()
                                    drSource(dcCol.ColumnName) = ""
                                    drSource.EndEdit()
                                End If
                            Case Else
                        End Select
                        'Conditionale Prüfungen
                        If IsDBNull(drDest(dcCol.ColumnName)) And IsDBNull(drSource(dcCol.ColumnName)) Then
                            'Beide IsNull --> unverändert
                        Else
                            ' After that normalisation, only columns of other types, such as dates
                            ' or numbers, can still be null here; a null on exactly one side
                            ' counts as a change, while nulls on both sides do not.
                            If IsDBNull(drSource(dcCol.ColumnName)) Then
                                'Source IsNull, dest Null
                                If IsDBNull(drDest(dcCol.ColumnName)) = False Then
                                    bolAenderung = True
                                End If
                            Else
                                'Source NOT IsNull
                                If IsDBNull(drDest(dcCol.ColumnName)) Then
                                    bolAenderung = True
                                Else
                                    'Source und dest NOT IsNull
                                    If drDest(dcCol.ColumnName) <> drSource(dcCol.ColumnName) Then
                                        '20113105 geändert wg Artikeln mit wiederhergestelltem Link
                                        Select Case dcCol.ColumnName
                                            ' For these three columns, an empty server value
                                            ' against a filled client value is not a difference.
                                            ' Example: server "" and client "x.pdf" is no change;
                                            ' server "x.pdf" and client "" is a change. If another
                                            ' column differs, the copy pass below keeps the
                                            ' client value too.
                                            Case "ArtikelLink", "ArtikelDatei", "ArtikelExt"
                                                If Not (drSource(dcCol.ColumnName) = "" And drDest(dcCol.ColumnName) <> "") Then
                                                    bolAenderung = True
                                                End If
                                            Case Else
                                                bolAenderung = True
                                        End Select
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' Copy pass: every server column is written into the client row, md5FGD upper-cased.
                ' upDownload starts False and becomes True only when the hash or one of the listed
                ' date or article columns actually differs.
                If bolAenderung Then
                    ' Rows without any difference skip this block and keep the up* flags they
                    ' already had.
                    drDest.BeginEdit()
                    ' Reset first so that upDownload reflects only the differences found in this
                    ' update.
                    drDest("upDownload") = False
                    For Each dcCol In dsServer.Tables(strTable).Columns
                        If dcCol.ColumnName = "md5FGD" Then
                            ' The client hash was already upper-cased in the comparison pass, so
                            ' this flags a download only when the hash really differs, not when it
                            ' differs only in case.
                            If UCase(drDest("md5FGD")) <> UCase(drSource("md5FGD")) Then drDest("upDownload") = True
                            drDest("md5FGD") = UCase(drSource("md5FGD"))
                        Else
                            ' A DateTime column whose server value is null is copied without any
                            ' check, so a date cleared on the server never sets upDownload.
                            If dcCol.DataType.ToString = "System.DateTime" Then
                                If IsDBNull(drSource(dcCol.ColumnName)) = False Then
                                    ' Per-column recomputation; overwriting bolAenderung here no
                                    ' longer affects whether this row is written, because that was
                                    ' decided before this loop.
                                    bolAenderung = False
                                    If IsDBNull(drDest(dcCol.ColumnName)) And IsDBNull(drSource(dcCol.ColumnName)) Then
                                        'Beide IsNull --> unverändert
                                    Else
                                        If IsDBNull(drSource(dcCol.ColumnName)) Then
                                            'Source IsNull, dest Null
                                            If IsDBNull(drDest(dcCol.ColumnName)) = False Then
                                                bolAenderung = True
                                            End If
                                        Else
                                            'Source NOT IsNull
                                            If IsDBNull(drDest(dcCol.ColumnName)) Then
                                                bolAenderung = True
                                            Else
                                                'Source und dest NOT IsNull
                                                If drDest(dcCol.ColumnName) <> drSource(dcCol.ColumnName) Then
                                                    bolAenderung = True
                                                End If
                                            End If
                                        End If
                                    End If
                                    If bolAenderung Then
                                        ' Only these names raise upDownload. Example: a differing
                                        ' Ausgabedatum sets it, while a differing date column with
                                        ' any other name is copied without setting it.
                                        Select Case dcCol.ColumnName
                                            Case "Erstelldatum"
                                                drDest("upDownload") = True
                                            Case "Ausgabedatum"
                                                drDest("upDownload") = True
                                            Case "Aenderungsdatum"
                                                drDest("upDownload") = True
                                            Case "AenderungsdatumIntern"
                                                drDest("upDownload") = True
                                            Case "ArtikelLink"
                                                drDest("upDownload") = True
                                            Case "ArtikelDatei"
                                                drDest("upDownload") = True
                                            Case "ArtikelExt"
                                                drDest("upDownload") = True
                                            Case Else
                                        End Select
                                    End If
                                    drDest(dcCol.ColumnName) = drSource(dcCol.ColumnName)
                                Else
                                    drDest(dcCol.ColumnName) = drSource(dcCol.ColumnName)
                                End If
                            Else
                                ' A restored client link stays when the server's is empty (see above).
                                Select Case dcCol.ColumnName
                                    Case "ArtikelLink", "ArtikelDatei", "ArtikelExt"
                                        If drSource(dcCol.ColumnName) = "" And drDest(dcCol.ColumnName) <> "" Then Continue For
                                End Select
                                ' Same per-column check for non-date columns, run after the
                                ' article-column skip above.
                                bolAenderung = False
                                If IsDBNull(drDest(dcCol.ColumnName)) And IsDBNull(drSource(dcCol.ColumnName)) Then
                                    'Beide IsNull --> unverändert
                                Else
                                    If IsDBNull(drSource(dcCol.ColumnName)) Then
                                        'Source IsNull, dest Null
                                        If IsDBNull(drDest(dcCol.ColumnName)) = False Then
                                            bolAenderung = True
                                        End If
                                    Else
                                        'Source NOT IsNull
                                        If IsDBNull(drDest(dcCol.ColumnName)) Then
                                            bolAenderung = True
                                        Else
                                            'Source und dest NOT IsNull
                                            If drDest(dcCol.ColumnName) <> drSource(dcCol.ColumnName) Then
                                                bolAenderung = True
                                            End If
                                        End If
                                    End If
                                End If
                                If bolAenderung Then
                                    ' Example: a row whose only difference is a column not listed
                                    ' here is still copied and marked upAenderung, but upDownload
                                    ' stays False.
                                    Select Case dcCol.ColumnName
                                        Case "Erstelldatum"
                                            drDest("upDownload") = True
                                        Case "Ausgabedatum"
                                            drDest("upDownload") = True
                                        Case "Aenderungsdatum"
                                            drDest("upDownload") = True
                                        Case "AenderungsdatumIntern"
                                            drDest("upDownload") = True
                                        Case "ArtikelLink"
                                            drDest("upDownload") = True
                                        Case "ArtikelDatei"
                                            drDest("upDownload") = True
                                        Case "ArtikelExt"
                                            drDest("upDownload") = True
                                        Case Else
                                    End Select
                                End If
                                drDest(dcCol.ColumnName) = drSource(dcCol.ColumnName)
                            End If
                        End If
                    Next
                    ' An updated row is marked as changed, not new and not to be deleted, and the
                    ' caller's flag is raised.
                    drDest("upAenderung") = True
                    drDest("upNeu") = False
                    drDest("upDelete") = False
                    drDest.EndEdit()
                    bolAenderungen = True
                End If
            Else
                'Download die Datensätze komplett einlesen!!! Auf BeginEdit achten, wenn auf dsClient gearbeitet wird!!!!
                'Neuer Datensatz
                drDest = dsClient.Tables(strTable).NewRow
                ' New rows take every server column as it is, so md5FGD is not upper-cased and
                ' nulls are not replaced here; upAenderung, upNeu and upDownload are all set to
                ' True.
                drDest.BeginEdit()
                For Each dcCol In dsServer.Tables(strTable).Columns
                    drDest(dcCol.ColumnName) = drSource(dcCol.ColumnName)
                Next
                drDest("upAenderung") = True
                drDest("upNeu") = True
                drDest("upDownload") = True
                drDest("upDelete") = False
                drDest.EndEdit()
                ' The row is added only after EndEdit, once every column has been filled.
                dsClient.Tables(strTable).Rows.Add(drDest)
                'Änderungskennung für Detailtable setzen, da neuer Datensatz'
                bolAenderungen = True
            End If
        Next
        ' Sets every row state back to Unchanged, so from here on the up* columns are the only
        ' record of what changed; MakeNeu selects rows on upAenderung = True for that reason.
        dsClient.Tables(strTable).AcceptChanges()
    End Sub
End Module
