''' <summary>
''' Reconciles a client DataSet against a server DataSet one table at a time, matching rows by a key
''' column and recording what the client must do in the flag columns upAenderung, upNeu, upDownload
''' and upDelete instead of in the DataRow state. The three MakeDetailVergleich comparison routines
''' walk the server rows: a missing client row is created as a full copy, and a matching client row
''' is overwritten with every server column once any compared column differs. The two file-aware
''' variants also uppercase the md5FGD hash and decide per column whether the client must fetch the
''' file again. MakeDetailVergleichDelete walks the other way and flags client rows whose key no
''' longer exists on the server. Each routine only ever sets the shared bolAenderungen to True, so
''' the caller must reset it, and each routine ends with AcceptChanges on the client table.
''' </summary>
Module modAbgleich


  ''' <summary>
  ''' Plain row comparison: there is no hash handling, and it never requests a download. The client
  ''' table must contain every server column plus the four up* flag columns, because values are read
  ''' and written by column name.
  ''' </summary>
  Public Sub MakeDetailVergleichOhneDatei(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As DateTime)

    Dim bolAenderung As Boolean = False

    'alle Datensätze durchlaufen
    For Each row As DataRow In dsServer.Tables(strTable).Rows

      Dim rowDownload As DataRow
      Dim rowDownloads() As DataRow

      Dim col As DataColumn

      ' The key is quoted as a string literal, and embedded apostrophes are doubled so the filter
      ' expression stays valid. For example, a key O'Brien gives the filter text ID = 'O''Brien'
      ' when strID is ID.
      rowDownloads = dsClient.Tables(strTable).Select(strID & " = '" & Replace(row(strID) & "", "'", "''") & "'")

      ' If several client rows share the key, only the first match is compared and updated; the
      ' others are left as they are.
      If rowDownloads.GetLength(0) > 0 Then
        rowDownload = rowDownloads(0)

        ' Reset for each server row, so one difference in any column marks only this row as
        ' changed.
        bolAenderung = False

        ' Before comparing, DBNull is replaced by False in Boolean columns and by an empty string
        ' in String columns, in both rows. This makes null and False (or null and "") count as
        ' equal. The server rows are edited in place as well, and the server table is never
        ' accepted here.
        For Each col In dsServer.Tables(strTable).Columns
          If col.DataType.ToString = "System.Boolean" Then
            If IsDBNull(row(col.ColumnName)) Then
              row.BeginEdit()
              row(col.ColumnName) = False
              row.EndEdit()
            End If
            If IsDBNull(rowDownload(col.ColumnName)) Then
              rowDownload.BeginEdit()
              rowDownload(col.ColumnName) = False
              rowDownload.EndEdit()
            End If
          End If
          If col.DataType.ToString = "System.String" Then
            If IsDBNull(rowDownload(col.ColumnName)) Then
              rowDownload.BeginEdit()
              rowDownload(col.ColumnName) = ""
              rowDownload.EndEdit()
            End If
            If IsDBNull(row(col.ColumnName)) Then
              row.BeginEdit()
              row(col.ColumnName) = ""
              row.EndEdit()
            End If
          End If
          ' After normalising, only columns of other types can still hold DBNull. Both null means
          ' equal, and exactly one null means changed. Otherwise the two values are compared with
          ' late-bound <>. Example: client Titel "Alt" against server Titel "Neu" sets
          ' bolAenderung to True.
          If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
            If IsDBNull(row(col.ColumnName)) Then
              If Not IsDBNull(rowDownload(col.ColumnName)) Then
                bolAenderung = True
              End If
            Else
              If IsDBNull(rowDownload(col.ColumnName)) Then
                bolAenderung = True
              Else
                If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                  bolAenderung = True
                End If
              End If
            End If
          End If

        Next

        ' Any single difference causes every server column to be copied over the client row, not
        ' just the differing ones.
        If bolAenderung Then
          rowDownload.BeginEdit()
          For Each col In dsServer.Tables(strTable).Columns
            rowDownload(col.ColumnName) = row(col.ColumnName)
          Next
          ' The flags are set after the copy, so they win over any same-named columns that came
          ' from the server row. An update here is marked as changed but not new, and never as a
          ' download.
          rowDownload("upAenderung") = True
          rowDownload("upNeu") = False
          rowDownload("upDownload") = False
          rowDownload("upDelete") = False
          rowDownload.EndEdit()
          ' Only ever set to True, so it accumulates across several calls and tables.
          bolAenderungen = True
        End If


      Else
        ' A server key with no client match becomes a new client row, built as a full copy and
        ' flagged as changed and new.
        rowDownload = dsClient.Tables(strTable).NewRow
        rowDownload.BeginEdit()
        For Each col In dsServer.Tables(strTable).Columns
          rowDownload(col.ColumnName) = row(col.ColumnName)
        Next
        rowDownload("upAenderung") = True
        rowDownload("upNeu") = True
        rowDownload("upDownload") = False
        rowDownload("upDelete") = False
        rowDownload.EndEdit()
        dsClient.Tables(strTable).Rows.Add(rowDownload)
        bolAenderungen = True
      End If

    Next

    ' Commits the edits so every client row ends Unchanged. Afterwards, the up* flags are the only
    ' record of what happened in this pass.
    dsClient.Tables(strTable).AcceptChanges()


  End Sub


  ''' <summary>
  ''' Same flow as MakeDetailVergleichOhneDatei, plus md5FGD hash handling and per-column upDownload
  ''' decisions for the Artikel file columns. When bolNurInhalt is True, a differing hash alone does
  ''' not mark the row as changed.
  ''' </summary>
  Public Sub MakeDetailVergleichMitDatei(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As DateTime, ByVal bolNurInhalt As Boolean)

    Dim bolAenderung As Boolean = False

    'alle Datensätze durchlaufen
    For Each row As DataRow In dsServer.Tables(strTable).Rows

      Dim rowDownload As DataRow
      Dim rowDownloads() As DataRow

      Dim col As DataColumn

      rowDownloads = dsClient.Tables(strTable).Select(strID & " = '" & Replace(row(strID) & "", "'", "''") & "'")

      If rowDownloads.GetLength(0) > 0 Then
        rowDownload = rowDownloads(0)

        bolAenderung = False

        For Each col In dsServer.Tables(strTable).Columns
          ' The hash column is handled apart from the generic rule. Both client hashes and the
          ' server hash are uppercased in place, or set to "" when null, so that the later copy
          ' phase compares normalised text.
          If col.ColumnName = "md5FGD" Then
            Dim strH As String = ""
            Dim strHK As String = ""
            Dim strA As String = ""
            If Not IsDBNull(rowDownload("md5FGD")) Then
              strH = rowDownload("md5FGD")
              rowDownload.BeginEdit()
              rowDownload("md5FGD") = UCase(rowDownload("md5FGD"))
              rowDownload.EndEdit()
            Else
              rowDownload.BeginEdit()
              rowDownload("md5FGD") = ""
              rowDownload.EndEdit()
            End If

            ' md5FGDCheck is normalised on the client row only and plays no part in the change
            ' decision.
            If Not IsDBNull(rowDownload("md5FGDCheck")) Then
              strHK = rowDownload("md5FGDCheck")
              rowDownload.BeginEdit()
              rowDownload("md5FGDCheck") = UCase(rowDownload("md5FGDCheck"))
              rowDownload.EndEdit()
            Else
              rowDownload.BeginEdit()
              rowDownload("md5FGDCheck") = ""
              rowDownload.EndEdit()
            End If

            If Not IsDBNull(row("md5FGD")) Then
              strA = row("md5FGD")
              row.BeginEdit()
              row("md5FGD") = UCase(row("md5FGD"))
              row.EndEdit()
            Else
              row.BeginEdit()
              row("md5FGD") = ""
              row.EndEdit()
            End If

            ' The comparison uses the values read before uppercasing, compared case-insensitively,
            ' and a null counts as "". Example: client "ab12" against server "AB12" is no change;
            ' against server "CD34" it is a change unless bolNurInhalt is True.
            If Not bolNurInhalt Then
              If UCase(strH) <> UCase(strA) Then
                bolAenderung = True
              End If
            End If

          Else
            ' Every column except md5FGD gets the same null normalisation and null-aware
            ' comparison as in MakeDetailVergleichOhneDatei.
            If col.DataType.ToString = "System.Boolean" Then
              If IsDBNull(rowDownload(col.ColumnName)) Then
                rowDownload.BeginEdit()
                rowDownload(col.ColumnName) = False
                rowDownload.EndEdit()
              End If
              If IsDBNull(row(col.ColumnName)) Then
                row.BeginEdit()
                row(col.ColumnName) = False
                row.EndEdit()
              End If
            End If
            If col.DataType.ToString = "System.String" Then
              If IsDBNull(rowDownload(col.ColumnName)) Then
                rowDownload.BeginEdit()
                rowDownload(col.ColumnName) = ""
                rowDownload.EndEdit()
              End If
              If IsDBNull(row(col.ColumnName)) Then
                row.BeginEdit()
                row(col.ColumnName) = ""
                row.EndEdit()
              End If
            End If
            If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
              If IsDBNull(row(col.ColumnName)) Then
                If Not IsDBNull(rowDownload(col.ColumnName)) Then
                  bolAenderung = True
                End If
              Else
                If IsDBNull(rowDownload(col.ColumnName)) Then
                  bolAenderung = True
                Else
                  If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                    If col.ColumnName = "ArtikelLink" Or col.ColumnName = "ArtikelDatei" Or col.ColumnName = "ArtikelExt" Then
                      ' For the file columns, an empty server value against a filled client value
                      ' does not count as a change. Example: server "" and client "a.pdf" leaves
                      ' the row alone. If another column differs, the copy loop below keeps
                      ' "a.pdf" too.
                      If Not (row(col.ColumnName) = "" And rowDownload(col.ColumnName) <> "") Then
                        bolAenderung = True
                      End If
                    Else
                      bolAenderung = True
                    End If

                  End If
                End If
              End If
            End If

          End If


        Next

        ' The copy phase runs only for a row already judged changed. While copying, it decides
        ' whether the client must download the file again.
        If bolAenderung Then
          rowDownload.BeginEdit()
          ' Cleared first, so upDownload ends True only if one of the checks below finds a
          ' relevant difference.
          rowDownload("upDownload") = False
          For Each col In dsServer.Tables(strTable).Columns
            If col.ColumnName = "md5FGD" Then
              ' This hash check runs whatever bolNurInhalt says. Example: with bolNurInhalt True,
              ' a differing hash plus a differing Titel still ends with upDownload True.
              If UCase(rowDownload("md5FGD")) <> UCase(row("md5FGD")) Then
                rowDownload("upDownload") = True
              End If
              rowDownload("md5FGD") = UCase(row("md5FGD"))
            Else
              ' A DateTime column that has a server value is compared again on its own before it
              ' is copied, so that its difference can be tied to its column name.
              If col.DataType.ToString = "System.DateTime" Then
                If Not IsDBNull(row(col.ColumnName)) Then

                  ' bolAenderung is reused here as a per-column flag. The decision to enter this
                  ' copy block was already made above.
                  bolAenderung = False
                  If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
                    If IsDBNull(row(col.ColumnName)) Then
                      If Not IsDBNull(rowDownload(col.ColumnName)) Then
                        bolAenderung = True
                      End If
                    Else
                      If IsDBNull(rowDownload(col.ColumnName)) Then
                        bolAenderung = True
                      Else
                        If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                          bolAenderung = True
                        End If
                      End If
                    End If
                  End If

                  ' Only these column names can trigger a download. The list is the same in both
                  ' branches, so a listed column triggers whatever its data type.
                  If bolAenderung Then
                    Select Case col.ColumnName
                      Case "Ausgabedatum"
                        rowDownload("upDownload") = True
                      Case "AenderungsdatumIntern"
                        rowDownload("upDownload") = True
                      Case "ArtikelLink"
                        rowDownload("upDownload") = True
                      Case "ArtikelDatei"
                        rowDownload("upDownload") = True
                      Case "ArtikelExt"
                        rowDownload("upDownload") = True
                    End Select
                  End If

                  rowDownload(col.ColumnName) = row(col.ColumnName)
                Else
                  ' A null server date is copied over without a check, which clears the client
                  ' value and leaves upDownload alone.
                  rowDownload(col.ColumnName) = row(col.ColumnName)
                End If
              Else
                ' A restored client link stays when the server's is empty (see above).
                If col.ColumnName = "ArtikelLink" Or col.ColumnName = "ArtikelDatei" Or col.ColumnName = "ArtikelExt" Then
                  If row(col.ColumnName) = "" And rowDownload(col.ColumnName) <> "" Then Continue For
                End If
                ' Same per-column check as for dates, applied to every remaining column that is
                ' not skipped just above.
                bolAenderung = False
                If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
                  If IsDBNull(row(col.ColumnName)) Then
                    If Not IsDBNull(rowDownload(col.ColumnName)) Then
                      bolAenderung = True
                    End If
                  Else
                    If IsDBNull(rowDownload(col.ColumnName)) Then
                      bolAenderung = True
                    Else
                      If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                        bolAenderung = True
                      End If
                    End If
                  End If
                End If

                If bolAenderung Then
                  Select Case col.ColumnName
                    Case "Ausgabedatum"
                      rowDownload("upDownload") = True
                    Case "AenderungsdatumIntern"
                      rowDownload("upDownload") = True
                    Case "ArtikelLink"
                      rowDownload("upDownload") = True
                    Case "ArtikelDatei"
                      rowDownload("upDownload") = True
                    Case "ArtikelExt"
                      rowDownload("upDownload") = True
                  End Select
                End If

                ' Copied after the check, so the comparison still sees the old client value.
                rowDownload(col.ColumnName) = row(col.ColumnName)
              End If
            End If
          Next


          ' upDownload is not set here, because the loop above already decided it.
          rowDownload("upAenderung") = True
          rowDownload("upNeu") = False
          rowDownload("upDelete") = False
          rowDownload.EndEdit()
          bolAenderungen = True
        End If


      Else
        ' Unlike MakeDetailVergleichOhneDatei, a new row here is always flagged for download.
        rowDownload = dsClient.Tables(strTable).NewRow
        rowDownload.BeginEdit()
        For Each col In dsServer.Tables(strTable).Columns
          rowDownload(col.ColumnName) = row(col.ColumnName)
        Next
        rowDownload("upAenderung") = True
        rowDownload("upNeu") = True
        rowDownload("upDownload") = True
        rowDownload("upDelete") = False
        rowDownload.EndEdit()
        dsClient.Tables(strTable).Rows.Add(rowDownload)
        bolAenderungen = True
      End If

    Next

    ' Commits both new rows and updates, and leaves the change state in the flag columns only.
    dsClient.Tables(strTable).AcceptChanges()


  End Sub

  ''' <summary>
  ''' Same logic as MakeDetailVergleichMitDatei, adapted for product versions. The file columns are
  ''' DateiLink, DateiDatei and DateiExt, the download trigger list adds Aenderungsdatum and
  ''' DateiDatum, and the copy phase leaves md5FGD alone.
  ''' </summary>
  Public Sub MakeDetailVergleichProduktVersionen(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String, ByVal datStichdatum As DateTime, ByVal bolNurInhalt As Boolean)

    Dim bolAenderung As Boolean = False

    'alle Datensätze durchlaufen
    For Each row As DataRow In dsServer.Tables(strTable).Rows

      Dim rowDownload As DataRow
      Dim rowDownloads() As DataRow

      Dim col As DataColumn

      rowDownloads = dsClient.Tables(strTable).Select(strID & " = '" & Replace(row(strID) & "", "'", "''") & "'")

      If rowDownloads.GetLength(0) > 0 Then
        rowDownload = rowDownloads(0)

        bolAenderung = False

        For Each col In dsServer.Tables(strTable).Columns
          ' Hash normalisation and the bolNurInhalt rule work exactly as in
          ' MakeDetailVergleichMitDatei.
          If col.ColumnName = "md5FGD" Then
            Dim strH As String = ""
            Dim strHK As String = ""
            Dim strA As String = ""
            If Not IsDBNull(rowDownload("md5FGD")) Then
              strH = rowDownload("md5FGD")
              rowDownload.BeginEdit()
              rowDownload("md5FGD") = UCase(rowDownload("md5FGD"))
              rowDownload.EndEdit()
            Else
              rowDownload.BeginEdit()
              rowDownload("md5FGD") = ""
              rowDownload.EndEdit()
            End If

            If Not IsDBNull(rowDownload("md5FGDCheck")) Then
              strHK = rowDownload("md5FGDCheck")
              rowDownload.BeginEdit()
              rowDownload("md5FGDCheck") = UCase(rowDownload("md5FGDCheck"))
              rowDownload.EndEdit()
            Else
              rowDownload.BeginEdit()
              rowDownload("md5FGDCheck") = ""
              rowDownload.EndEdit()
            End If

            If Not IsDBNull(row("md5FGD")) Then
              strA = row("md5FGD")
              row.BeginEdit()
              row("md5FGD") = UCase(row("md5FGD"))
              row.EndEdit()
            Else
              row.BeginEdit()
              row("md5FGD") = ""
              row.EndEdit()
            End If

            If Not bolNurInhalt Then
              If UCase(strH) <> UCase(strA) Then
                bolAenderung = True
              End If
            End If

          Else
            If col.DataType.ToString = "System.Boolean" Then
              If IsDBNull(rowDownload(col.ColumnName)) Then
                rowDownload.BeginEdit()
                rowDownload(col.ColumnName) = False
                rowDownload.EndEdit()
              End If
              If IsDBNull(row(col.ColumnName)) Then
                row.BeginEdit()
                row(col.ColumnName) = False
                row.EndEdit()
              End If
            End If
            If col.DataType.ToString = "System.String" Then
              If IsDBNull(rowDownload(col.ColumnName)) Then
                rowDownload.BeginEdit()
                rowDownload(col.ColumnName) = ""
                rowDownload.EndEdit()
              End If
              If IsDBNull(row(col.ColumnName)) Then
                row.BeginEdit()
                row(col.ColumnName) = ""
                row.EndEdit()
              End If
            End If
            If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
              If IsDBNull(row(col.ColumnName)) Then
                If Not IsDBNull(rowDownload(col.ColumnName)) Then
                  bolAenderung = True
                End If
              Else
                If IsDBNull(rowDownload(col.ColumnName)) Then
                  bolAenderung = True
                Else
                  If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                    ' An empty server value against a filled client value in the Datei file
                    ' columns is not counted as a change.
                    If col.ColumnName = "DateiLink" Or col.ColumnName = "DateiDatei" Or col.ColumnName = "DateiExt" Then
                      If Not (row(col.ColumnName) = "" And rowDownload(col.ColumnName) <> "") Then
                        bolAenderung = True
                      End If
                    Else
                      bolAenderung = True
                    End If

                  End If
                End If
              End If
            End If

          End If


        Next

        If bolAenderung Then
          rowDownload.BeginEdit()
          ' Cleared first, so only a listed column that differs below sets upDownload to True.
          rowDownload("upDownload") = False
          For Each col In dsServer.Tables(strTable).Columns
            ' md5FGD is neither copied nor checked here. After an update, the client keeps its own
            ' uppercased hash, and a differing hash never sets upDownload in this routine.
            If col.ColumnName = "md5FGD" Then
            Else
              If col.DataType.ToString = "System.DateTime" Then
                If Not IsDBNull(row(col.ColumnName)) Then

                  bolAenderung = False
                  If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
                    If IsDBNull(row(col.ColumnName)) Then
                      If Not IsDBNull(rowDownload(col.ColumnName)) Then
                        bolAenderung = True
                      End If
                    Else
                      If IsDBNull(rowDownload(col.ColumnName)) Then
                        bolAenderung = True
                      Else
                        If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                          bolAenderung = True
                        End If
                      End If
                    End If
                  End If

                  If bolAenderung Then
                    ' The list is extended by Aenderungsdatum and DateiDatum compared with the
                    ' Artikel variant.
                    Select Case col.ColumnName
                      Case "Ausgabedatum"
                        rowDownload("upDownload") = True
                      Case "Aenderungsdatum"
                        rowDownload("upDownload") = True
                      Case "AenderungsdatumIntern"
                        rowDownload("upDownload") = True
                      Case "DateiLink"
                        rowDownload("upDownload") = True
                      Case "DateiDatei"
                        rowDownload("upDownload") = True
                      Case "DateiExt"
                        rowDownload("upDownload") = True
                      Case "DateiDatum"
                        rowDownload("upDownload") = True
                    End Select
                  End If

                  rowDownload(col.ColumnName) = row(col.ColumnName)
                Else
                  ' A null server value is copied over without a check and never triggers a
                  ' download.
                  rowDownload(col.ColumnName) = row(col.ColumnName)
                End If
              Else
                ' A restored client link stays when the server's is empty (see above).
                If col.ColumnName = "DateiLink" Or col.ColumnName = "DateiDatei" Or col.ColumnName = "DateiExt" Then
                  If row(col.ColumnName) = "" And rowDownload(col.ColumnName) <> "" Then Continue For
                End If
                bolAenderung = False
                If Not (IsDBNull(rowDownload(col.ColumnName)) And IsDBNull(row(col.ColumnName))) Then
                  If IsDBNull(row(col.ColumnName)) Then
                    If Not IsDBNull(rowDownload(col.ColumnName)) Then
                      bolAenderung = True
                    End If
                  Else
                    If IsDBNull(rowDownload(col.ColumnName)) Then
                      bolAenderung = True
                    Else
                      If rowDownload(col.ColumnName) <> row(col.ColumnName) Then
                        bolAenderung = True
                      End If
                    End If
                  End If
                End If

                If bolAenderung Then
                  Select Case col.ColumnName
                    Case "Ausgabedatum"
                      rowDownload("upDownload") = True
                    Case "Aenderungsdatum"
                      rowDownload("upDownload") = True
                    Case "AenderungsdatumIntern"
                      rowDownload("upDownload") = True
                    Case "DateiLink"
                      rowDownload("upDownload") = True
                    Case "DateiDatei"
                      rowDownload("upDownload") = True
                    Case "DateiExt"
                      rowDownload("upDownload") = True
                    Case "DateiDatum"
                      rowDownload("upDownload") = True
                  End Select
                End If

                ' Copied after the check, so the comparison still sees the old client value.
                rowDownload(col.ColumnName) = row(col.ColumnName)
              End If
            End If
          Next


          rowDownload("upAenderung") = True
          rowDownload("upNeu") = False
          rowDownload("upDelete") = False
          rowDownload.EndEdit()
          bolAenderungen = True
        End If


      Else
        ' New rows copy every column, md5FGD included, and are always flagged for download.
        rowDownload = dsClient.Tables(strTable).NewRow
        rowDownload.BeginEdit()
        For Each col In dsServer.Tables(strTable).Columns
          rowDownload(col.ColumnName) = row(col.ColumnName)
        Next
        rowDownload("upAenderung") = True
        rowDownload("upNeu") = True
        rowDownload("upDownload") = True
        rowDownload("upDelete") = False
        rowDownload.EndEdit()
        dsClient.Tables(strTable).Rows.Add(rowDownload)
        bolAenderungen = True
      End If

    Next

    ' Commits all edits, so the flag columns alone carry the result.
    dsClient.Tables(strTable).AcceptChanges()


  End Sub

  ''' <summary>
  ''' The reverse pass: it walks the client table and looks each key up in the server table.
  ''' </summary>
  Public Sub MakeDetailVergleichDelete(ByRef dsServer As DataSet, ByRef dsClient As DataSet, ByRef bolAenderungen As Boolean, ByVal strTable As String, ByVal strID As String)


    'alle Datensätze durchlaufen
    For Each row As DataRow In dsClient.Tables(strTable).Rows

      Dim rowDownloads() As DataRow

      ' Uses the same quoted-key filter as the comparison routines, this time on the server side.
      rowDownloads = dsServer.Tables(strTable).Select(strID & " = '" & Replace(row(strID) & "", "'", "''") & "'")

      ' A client row with no server counterpart is not removed. It is only flagged as changed and
      ' deleted, while upNeu and upDownload keep their previous values.
      If rowDownloads.GetLength(0) = 0 Then
        row("upAenderung") = True
        row("upDelete") = True
        bolAenderungen = True
      End If

    Next

    ' Commits the flag edits. The flagged rows stay in the table for whatever later code handles
    ' upDelete.
    dsClient.Tables(strTable).AcceptChanges()


  End Sub

End Module
