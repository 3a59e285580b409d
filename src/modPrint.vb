' Builds C1Report print reports for a Prüfbuch from a DataTable whose rows are keyed by the levels
' HG, OG, LG, ULG, Pos and FPos. Each public method adds computed columns to the caller's table
' and fills them row by row. It then sorts the table's DefaultView, loads a report layout from an
' embedded XML resource and fills the header labels. Finally it binds the view as the recordset
' and hands the report to the print form through aktC1Report. The table variant also builds
' page-header and detail fields at run time from a column-definition table, scaling their widths
' to the page. All three methods share the module-level c1r field and replace it on each call.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Xml
Imports System.Data
Imports System.Math
Imports C1.C1Report

Module modPrint

    ''' <summary>
    ''' Shared by all three builders; each call replaces it with a fresh report, and the print form
    ''' keeps its own reference through aktC1Report.
    ''' </summary>
    Private WithEvents c1r As C1Report

    ''' <summary>
    ''' Builds the A4 report with a padded number and a level label per row, such as LG / ULG / Pos;
    ''' HG and OG go into their description columns instead of the number.
    ''' </summary>
    Public Sub MakeProjektPruefbuchReport(ByVal strProjektkennung As String, ByVal strPruefbuch As String, ByVal dtAkt As DataTable, _
                                      ByRef aktForm As Form, ByRef frmAktPrint As frmPrint)
        Dim stream As System.IO.Stream
        Dim ass As System.Reflection.Assembly
        Dim document As XmlDocument

        ass = System.Reflection.Assembly.GetExecutingAssembly()
        ' The layout must be embedded under this exact resource name; otherwise the stream is
        ' Nothing and document.Load fails later.
        stream = ass.GetManifestResourceStream("LorriFen.renbedor1.xml")

        Dim dr As DataRow
        Dim strLG As String
        Dim strULG As String
        Dim strPos As String
        Dim strFPos As String
        Dim strGesBez As String
        Dim strGesNummer As String
        ' These columns are added to the caller's table, and DataTable.Columns.Add throws on a
        ' duplicate name, so the same table cannot go through this method twice.
        dtAkt.Columns.Add("Gesamtbezeichnung", System.Type.GetType("System.String"))
        dtAkt.Columns.Add("Gesamtnummer", System.Type.GetType("System.String"))
        dtAkt.AcceptChanges()
        Dim dvAkt As DataView

        For Each dr In dtAkt.Rows
            strLG = ""
            strULG = ""
            strPos = ""
            strFPos = ""
            strGesBez = ""
            strGesNummer = ""
            ' A null cell leaves its level empty, and the length checks below then skip that level
            ' entirely.
            If Not IsDBNull(dr.Item("LG")) Then strLG = dr.Item("LG").ToString()
            If Not IsDBNull(dr.Item("ULG")) Then strULG = dr.Item("ULG").ToString()
            If Not IsDBNull(dr.Item("Pos")) Then strPos = dr.Item("Pos").ToString()
            If Not IsDBNull(dr.Item("FPos")) Then strFPos = dr.Item("FPos").ToString()
            ' The description columns are rewritten in place with their prefix, so HG 2 with
            ' description X becomes "HG 2 X"; empty or null descriptions are left alone.
            If dr.Item("HGBezeichnung").ToString <> "" Then dr.Item("HGBezeichnung") = "HG " & dr.Item("HG") & " " & dr.Item("HGBezeichnung")
            If dr.Item("OGBezeichnung").ToString <> "" Then dr.Item("OGBezeichnung") = "OG " & dr.Item("OG") & " " & dr.Item("OGBezeichnung")

            If strLG.Length > 0 Then
                ' Left-pads to two digits by prefixing 00 and keeping the last two characters: 5
                ' becomes 05, while 123 would become 23.
                strLG = "00" & strLG
                strLG = strLG.Substring(strLG.Length - 2, 2)
                strGesNummer = strGesNummer & strLG & " "
                ' The " / " separator is added only after the first present level: LG, ULG and Pos
                ' together give "LG / ULG / Pos", and ULG with Pos alone gives "ULG / Pos".
                If strGesBez <> "" Then
                    strGesBez = strGesBez & " / LG"
                Else
                    strGesBez = strGesBez & "LG"
                End If
            End If
            If strULG.Length > 0 Then
                strULG = "00" & strULG
                strULG = strULG.Substring(strULG.Length - 2, 2)
                strGesNummer = strGesNummer & strULG & " "
                If strGesBez <> "" Then
                    strGesBez = strGesBez & " / ULG"
                Else
                    strGesBez = strGesBez & "ULG"
                End If
            End If
            If strPos.Length > 0 Then
                strPos = "00" & strPos
                strPos = strPos.Substring(strPos.Length - 2, 2)
                strGesNummer = strGesNummer & strPos & " "
                If strGesBez <> "" Then
                    strGesBez = strGesBez & " / Pos"
                Else
                    strGesBez = strGesBez & "Pos"
                End If
            End If
            If strFPos.Length > 0 Then
                ' FPos is appended as it stands, without padding.
                strGesNummer = strGesNummer & strFPos & " "
            End If
            ' Drops the trailing separator space, so "03 12 07 a " becomes "03 12 07 a"; an empty
            ' number stays empty.
            If strGesNummer.Length > 1 Then strGesNummer = strGesNummer.Substring(0, strGesNummer.Length - 1)
            dr.Item("Gesamtbezeichnung") = strGesBez
            dr.Item("Gesamtnummer") = strGesNummer

            ' Any non-empty ZWert is replaced by the fixed text, so the report shows that label
            ' rather than the stored value.
            If dr.Item("ZWert").ToString() <> "" Then dr.Item("ZWert") = "Zusatzprüfung"
        Next


        dtAkt.AcceptChanges()
        ' The sort uses the raw level columns rather than the padded Gesamtnummer text, and it
        ' requires LGULFPos and bolZWert to exist in the table. dvAkt below is this same
        ' DefaultView, so the sort carries over.
        dtAkt.DefaultView.Sort = "HG, OG, LG, ULG, Pos, FPos, LGULFPos, bolZWert"
        dtAkt.AcceptChanges()

        dvAkt = dtAkt.DefaultView
        dvAkt.Sort = "HG, OG, LG, ULG, Pos, FPos, LGULFPos, bolZWert"


        document = New XmlDocument()
        document.Load(stream)
        ' The XML is fully loaded at this point, so the resource stream can be released before the
        ' report is built.
        stream.Dispose()
        ass = Nothing
        ' Instantiate the report and load from Xml.
        c1r = New C1Report
        ' Picks the report definition named staProjekteDaten out of the loaded XML.
        c1r.Load(document, "staProjekteDaten")
        c1r.Layout.PaperSize = System.Drawing.Printing.PaperKind.A4

        c1r.Fields("lblProjektkennung").Text = strProjektkennung
        c1r.Fields("lblPrüfbuch").Text = "Prüfbuch " & strPruefbuch
        ' Customer and location come from global settings strings, and the date is today's date in
        ' short format.
        c1r.Fields("lblPersonalisierung").Text = "Personalisiert für: " & strSYSAppKunde & ", " _
                                      & strSYSAppOrt & " am " & Now().ToShortDateString
        ' Clearing the connection and record source makes the report read only the in-memory view
        ' assigned next, instead of querying a database.
        c1r.DataSource.ConnectionString = ""
        c1r.DataSource.RecordSource = ""
        c1r.DataSource.Recordset = dvAkt
        ' Nothing is rendered here; the print form that receives the report takes over from this
        ' point.
        frmAktPrint.aktC1Report = c1r
        ' Restores the normal cursor on the calling form once the report is set up.
        aktForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds a table-style report whose columns come from dtBerichtFelder. Each shown row gets one
    ''' heading field and one detail field, and a fixed-width number column comes first. bolA3
    ''' switches the paper size and widens the usable area.
    ''' </summary>
    Public Sub MakeProjektPruefbuchReportTablle(ByVal strProjektkennung As String, ByVal strPruefbuch As String, ByVal dtAkt As DataTable, ByRef dtBerichtFelder As DataTable, _
                                      ByRef aktForm As Form, ByRef frmAktPrint As frmPrint, Optional ByVal bolA3 As Boolean = False)
        Dim stream As System.IO.Stream
        Dim ass As System.Reflection.Assembly
        Dim document As XmlDocument

        ass = System.Reflection.Assembly.GetExecutingAssembly()
        stream = ass.GetManifestResourceStream("LorriFen.renbedor3.xml")

        Dim dr As DataRow
        Dim strHG As String
        Dim strOG As String
        Dim strLG As String
        Dim strULG As String
        Dim strPos As String
        Dim strFPos As String
        Dim strGesNummer As String
        ' Only the number column is added here; this also throws if the table already has it.
        dtAkt.Columns.Add("Gesamtnummer", System.Type.GetType("System.String"))
        dtAkt.AcceptChanges()
        Dim dvAkt As DataView

        For Each dr In dtAkt.Rows
            strHG = ""
            strOG = ""
            strLG = ""
            strULG = ""
            strPos = ""
            strFPos = ""
            strGesNummer = ""
            If Not IsDBNull(dr.Item("HG")) Then strHG = dr.Item("HG").ToString()
            If Not IsDBNull(dr.Item("OG")) Then strOG = dr.Item("OG").ToString()
            If Not IsDBNull(dr.Item("LG")) Then strLG = dr.Item("LG").ToString()
            If Not IsDBNull(dr.Item("ULG")) Then strULG = dr.Item("ULG").ToString()
            If Not IsDBNull(dr.Item("Pos")) Then strPos = dr.Item("Pos").ToString()
            If Not IsDBNull(dr.Item("FPos")) Then strFPos = dr.Item("FPos").ToString()

            ' Uses the same two-digit padding as the first report, but HG and OG are part of the
            ' number here, so HG 1, OG 2, LG 3 gives "01 02 03".
            If strHG.Length > 0 Then
                strHG = "00" & strHG
                strHG = strHG.Substring(strHG.Length - 2, 2)
                strGesNummer = strGesNummer & strHG & " "
            End If
            If strOG.Length > 0 Then
                strOG = "00" & strOG
                strOG = strOG.Substring(strOG.Length - 2, 2)
                strGesNummer = strGesNummer & strOG & " "
            End If
            If strLG.Length > 0 Then
                strLG = "00" & strLG
                strLG = strLG.Substring(strLG.Length - 2, 2)
                strGesNummer = strGesNummer & strLG & " "
            End If
            If strULG.Length > 0 Then
                strULG = "00" & strULG
                strULG = strULG.Substring(strULG.Length - 2, 2)
                strGesNummer = strGesNummer & strULG & " "
            End If
            If strPos.Length > 0 Then
                strPos = "00" & strPos
                strPos = strPos.Substring(strPos.Length - 2, 2)
                strGesNummer = strGesNummer & strPos & " "
            End If
            If strFPos.Length > 0 Then
                strGesNummer = strGesNummer & strFPos & " "
            End If
            If strGesNummer.Length > 1 Then strGesNummer = strGesNummer.Substring(0, strGesNummer.Length - 1)
            dr.Item("Gesamtnummer") = strGesNummer

            If dr.Item("ZWert").ToString() <> "" Then dr.Item("ZWert") = "Zusatzprüfung"
        Next

        dtAkt.AcceptChanges()
        dtAkt.DefaultView.Sort = "HG, OG, LG, ULG, Pos, FPos, LGULFPos, bolZWert"
        dtAkt.AcceptChanges()

        dvAkt = dtAkt.DefaultView
        dvAkt.Sort = "HG, OG, LG, ULG, Pos, FPos, LGULFPos, bolZWert"

        document = New XmlDocument()
        document.Load(stream)
        stream.Dispose()
        ass = Nothing
        ' Instantiate the report and load from Xml.
        c1r = New C1Report
        c1r.Load(document, "staProjekteDaten")

        If bolA3 = True Then
            c1r.Layout.PaperSize = System.Drawing.Printing.PaperKind.A3
        Else
            c1r.Layout.PaperSize = System.Drawing.Printing.PaperKind.A4
        End If

        c1r.Fields("lblProjektkennung").Text = strProjektkennung
        c1r.Fields("lblPrüfbuch").Text = "Prüfbuch " & strPruefbuch
        c1r.Fields("lblPersonalisierung").Text = "Personalisiert für: " & strSYSAppKunde & ", " _
                                      & strSYSAppOrt & " am " & Now().ToShortDateString

        Dim drNeu As DataRow
        ' The number column is added to the caller's dtBerichtFelder itself, so a second call with
        ' the same table adds it again. Position 0 puts it first in the ordered selection below
        ' and keeps it out of the width totals.
        drNeu = dtBerichtFelder.NewRow()
        drNeu.Item("intPosition") = 0
        drNeu.Item("strKey") = "Gesamtnummer"
        drNeu.Item("strBezeichnung") = "HG/OG/LG/ULG/Pos"
        drNeu.Item("intBreite") = 1300
        drNeu.Item("bolAnzeigen") = True
        dtBerichtFelder.Rows.Add(drNeu)

        ' Sums the configured widths and counts only the shown fields with a positive position;
        ' these two values drive the proportional scaling below.
        Dim lngGesamtBreite As Long = 0
        Dim intFelderAnzahl As Int16 = 0
        For Each dr In dtBerichtFelder.Select("bolAnzeigen = True")
            If dr.Item("intPosition") > 0 Then
                If Not IsDBNull(dr.Item("intBreite")) Then lngGesamtBreite = lngGesamtBreite + CType(dr.Item("intBreite"), Long)
                intFelderAnzahl = intFelderAnzahl + 1
            End If
        Next

        ' Usable width in twips, less a 30-twip gap between columns. For example, 5 columns give
        ' 14910 - 4*30 = 14790 on A4. A3 landscape is 123 mm (6973 twips) wider.
        Dim lngGesBreite As Long = 14910
        If bolA3 = True Then lngGesBreite = lngGesBreite + 6973
        If intFelderAnzahl > 1 Then
            lngGesBreite = lngGesBreite - ((intFelderAnzahl - 1) * 30)
        Else
            lngGesBreite = lngGesBreite
        End If
        ' Running left edge of the next column, in twips.
        Dim lngActLeft As Long = 0

        ' Field section collection.
        Dim secHead As Section = c1r.Sections("Seitenkopfbereich")
        Dim secDetail As Section = c1r.Sections("Detailbereich")

        ' Fonts are sized in pixels, bold 7 for headings and regular 6 for data; each is wrapped
        ' in a FontHolder so it can serve as a report field font.
        Dim fnt As New Font("Arial", 7, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim fNTH As New C1.C1Report.Util.FontHolder(fnt)
        Dim fntZ As New Font("Arial", 6, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim fntHolderZ As New C1.C1Report.Util.FontHolder(fntZ)
        Dim grafic As Graphics
        ' A Graphics object for the desktop window lets heading text be measured without a visible
        ' form; it is disposed after the loop.
        grafic = Graphics.FromHwnd(IntPtr.Zero)

        ' Ordering by intPosition puts the position-0 number column at the left edge, followed by
        ' the configured columns in position order, with ties broken by name.
        For Each dr In dtBerichtFelder.Select("bolAnzeigen = True", "intPosition, strBezeichnung")
            Dim lngActBreite As Long = 0
            Dim lngAktWidth As Long = 0
            If dr.Item("strBezeichnung").ToString = "Veranlassung" Or dr.Item("strBezeichnung").ToString = "Durchführung" Or dr.Item("strBezeichnung").ToString = "Kostentragung" Then lngActBreite = 0
            If dr.Item("intPosition") > 0 Then
                If Not IsDBNull(dr.Item("intBreite")) Then
                    lngActBreite = CType(dr.Item("intBreite"), Long)
                    ' Each width is its share of the usable width: with intBreite 500, a total of
                    ' 2000 and 14790 usable, 500*14790/2000 = 3697.5, which rounds to 3698. A
                    ' shown field with a null intBreite ends up 0 wide.
                    lngAktWidth = Round((lngActBreite * lngGesBreite) / lngGesamtBreite, 0)
                End If
            Else
                ' The number column gets a fixed width that matches the 1300 entered for it above.
                lngAktWidth = 1300
            End If


            Dim fldKopf As New Field()
            ' Heading fields go in the page header, 1700 twips from its top; the tb prefix keeps
            ' their names apart from the fld data fields.
            fldKopf.Name = "tb" & dr.Item("strKey").ToString
            fldKopf.Text = dr.Item("strBezeichnung").ToString
            fldKopf.BackColor = Color.Transparent
            fldKopf.Left = lngActLeft
            fldKopf.Top = 1700
            fldKopf.Width = lngAktWidth
            Dim gr As Size = Size.Ceiling(grafic.MeasureString(dr.Item("strBezeichnung").ToString, fNTH))
            ' MeasureString returns pixels; multiplying by 15 converts to twips at 96 dpi.
            Dim lngErf As Long = gr.Width * 15
            ' A heading wider than its column is turned 90 degrees and made as tall as its text
            ' plus 200. For example, an 80-pixel heading needs 1200 twips, so in a 900-twip column
            ' it becomes a vertical heading 1400 twips high.
            If lngErf > lngAktWidth Then
                fldKopf.CanGrow = True
                fldKopf.TextAngle = 90
                fldKopf.Height = lngErf + 200
                fldKopf.Align = FieldAlignEnum.RightTop
                fldKopf.BorderStyle = BorderStyleEnum.Transparent
            Else
                fldKopf.Height = 345
                fldKopf.Align = FieldAlignEnum.LeftTop
                fldKopf.BorderStyle = BorderStyleEnum.Transparent
            End If
            fldKopf.Font = fNTH
            secHead.Fields.Add(fldKopf)


            Dim fld As New Field()
            fld.Name = "fld" & dr.Item("strKey").ToString
            ' Because the field is calculated, its text is the strKey expression, evaluated for
            ' each record of the bound view, so strKey must name a column such as Gesamtnummer.
            fld.Text = dr.Item("strKey").ToString
            fld.Calculated = True
            fld.BackColor = Color.Transparent
            fld.Left = lngActLeft
            fld.Top = 0
            fld.Width = lngAktWidth
            fld.Height = 270
            fld.Align = FieldAlignEnum.LeftTop
            fld.BorderStyle = BorderStyleEnum.Transparent
            ' Growing with word wrap lets long values push the row down from the 270-twip minimum
            ' instead of being cut off, and with CanShrink off that minimum is kept.
            fld.CanGrow = True
            fld.CanShrink = False
            fld.WordWrap = True
            fld.Font = fntHolderZ
            secDetail.Fields.Add(fld)


            ' Advances by the column width plus the same 30-twip gap that was subtracted from the
            ' usable width.
            lngActLeft = lngActLeft + (lngAktWidth + 30)
        Next
        grafic.Dispose()

        c1r.DataSource.ConnectionString = ""
        c1r.DataSource.RecordSource = ""
        c1r.DataSource.Recordset = dvAkt
        frmAktPrint.aktC1Report = c1r
        aktForm.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the report without a project: only LG, ULG and Pos make up the number, FPos is not
    ''' used, and the project label is blanked.
    ''' </summary>
    Public Sub MakePruefbuchReport(ByVal strPruefbuch As String, ByVal dtAkt As DataTable, _
                                      ByRef aktForm As Form, ByRef frmAktPrint As frmPrint, Optional ByVal bolA3 As Boolean = False)
        Dim stream As System.IO.Stream
        Dim ass As System.Reflection.Assembly
        Dim document As XmlDocument

        ass = System.Reflection.Assembly.GetExecutingAssembly()
        stream = ass.GetManifestResourceStream("LorriFen.renbedor4.xml")

        Dim dr As DataRow
        Dim strLG As String
        Dim strULG As String
        Dim strPos As String
        Dim strGesNummer As String
        dtAkt.Columns.Add("Gesamtnummer", System.Type.GetType("System.String"))
        dtAkt.AcceptChanges()
        Dim dvAkt As DataView

        For Each dr In dtAkt.Rows
            strLG = ""
            strULG = ""
            strPos = ""
            strGesNummer = ""
            ' A null level is written back into the row as an empty string, so these cells no
            ' longer hold DBNull; the columns must accept a string for this.
            If Not IsDBNull(dr.Item("LG")) Then
                strLG = dr.Item("LG").ToString()
            Else
                dr.Item("LG") = ""
            End If
            If Not IsDBNull(dr.Item("ULG")) Then
                strULG = dr.Item("ULG").ToString()
            Else
                dr.Item("ULG") = ""
            End If
            If Not IsDBNull(dr.Item("Pos")) Then
                strPos = dr.Item("Pos").ToString()
            Else
                dr.Item("Pos") = ""
            End If

            If strLG.Length > 0 Then
                strLG = "00" & strLG
                strLG = strLG.Substring(strLG.Length - 2, 2)
                strGesNummer = strGesNummer & strLG & " "
            End If
            If strULG.Length > 0 Then
                strULG = "00" & strULG
                strULG = strULG.Substring(strULG.Length - 2, 2)
                strGesNummer = strGesNummer & strULG & " "
            End If
            If strPos.Length > 0 Then
                strPos = "00" & strPos
                strPos = strPos.Substring(strPos.Length - 2, 2)
                strGesNummer = strGesNummer & strPos & " "
            End If
            ' Removes the trailing space, so LG 3 and Pos 7 with no ULG give "03 07".
            If strGesNummer.Length > 1 Then strGesNummer = strGesNummer.Substring(0, strGesNummer.Length - 1)
            dr.Item("Gesamtnummer") = strGesNummer

        Next

        dtAkt.AcceptChanges()
        ' Sorts by LG, ULG, Pos and LGULFPos only; HG, OG and FPos play no part in this report's
        ' order.
        dtAkt.DefaultView.Sort = "LG, ULG, Pos, LGULFPos"
        dtAkt.AcceptChanges()

        dvAkt = dtAkt.DefaultView
        dvAkt.Sort = "LG, ULG, Pos, LGULFPos"

        document = New XmlDocument()
        document.Load(stream)
        stream.Dispose()
        ass = Nothing
        ' Instantiate the report and load from Xml.
        c1r = New C1Report
        c1r.Load(document, "staProjekteDaten")

        If bolA3 = True Then
            c1r.Layout.PaperSize = System.Drawing.Printing.PaperKind.A3
        Else
            c1r.Layout.PaperSize = System.Drawing.Printing.PaperKind.A4
        End If

        c1r.Fields("lblProjektkennung").Text = ""
        c1r.Fields("lblPrüfbuch").Text = "Prüfbuch " & strPruefbuch
        c1r.Fields("lblPersonalisierung").Text = "Personalisiert für: " & strSYSAppKunde & ", " _
                                      & strSYSAppOrt & " am " & Now().ToShortDateString
        c1r.DataSource.ConnectionString = ""
        c1r.DataSource.RecordSource = ""
        c1r.DataSource.Recordset = dvAkt
        frmAktPrint.aktC1Report = c1r
        aktForm.Cursor = Cursors.Default

    End Sub


    Private Sub c1r_StartSection(sender As Object, e As ReportEventArgs) Handles c1r.StartSection

    End Sub



End Module
