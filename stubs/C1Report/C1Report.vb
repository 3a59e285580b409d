' Stand-in for the ComponentOne report renderer: keeps the definition loaded from XML, its fields,
' sections and record source, and draws them into a PrintDocument (no expressions, groups or export).
Namespace C1.C1Report

    Public Class Layout
        Public Property PaperSize As PaperKind = PaperKind.A4
        Friend bolQuer As Boolean
        Friend intRand As Integer = 1134
    End Class

    Public Class DataSource
        Public Property ConnectionString As String = ""
        Public Property RecordSource As String = ""
        ' DataView or DataTable.
        Public Property Recordset As Object
    End Class

    Public Class C1Report
        Public Event StartSection(ByVal sender As Object, ByVal e As ReportEventArgs)

        Public ReadOnly Property Layout As New Layout
        Public ReadOnly Property DataSource As New DataSource
        Private lstSections As New List(Of Section)
        Private WithEvents pdDokument As PrintDocument
        Private intZeile As Integer ' page being printed
        Private lstSeiten As New List(Of Integer)

        ' Format: <Reports><Report Name Orientation="Landscape" Margin="twips"><Section Name Type="PageHeader|Detail" Height>
        ' <Field Name Text Left Top Width Height Font="Arial, 8pt, style=Bold" Align Calculated CanGrow .../>
        Public Sub Load(ByVal doc As XmlDocument, ByVal reportName As String)
            Dim xnReport As XmlElement = doc.SelectNodes("//Report").Cast(Of XmlElement).FirstOrDefault(Function(x) x.GetAttribute("Name") = reportName)
            If xnReport Is Nothing Then Throw New ArgumentException("Bericht nicht gefunden: " & reportName)
            Layout.bolQuer = xnReport.GetAttribute("Orientation") = "Landscape"
            If xnReport.HasAttribute("Margin") Then Layout.intRand = CInt(xnReport.GetAttribute("Margin"))
            lstSections.Clear()
            For Each xnSection As XmlElement In xnReport.SelectNodes("Section")
                Dim sec As New Section With {.Name = xnSection.GetAttribute("Name"), .Height = Val(xnSection.GetAttribute("Height")),
                                             .bolDetail = xnSection.GetAttribute("Type") = "Detail"}
                For Each xnField As XmlElement In xnSection.SelectNodes("Field")
                    Dim fld As New Field
                    For Each att As XmlAttribute In xnField.Attributes
                        Select Case att.Name
                            Case "Font" : fld.Font = New Util.FontHolder(CType(New FontConverter().ConvertFromInvariantString(att.Value), Font))
                            Case "Align" : fld.Align = CType([Enum].Parse(GetType(FieldAlignEnum), att.Value), FieldAlignEnum)
                            Case Else : CallByName(fld, att.Name, CallType.Let, att.Value)
                        End Select
                    Next
                    sec.Fields.Add(fld)
                Next
                lstSections.Add(sec)
            Next
        End Sub

        Public ReadOnly Property Fields(ByVal name As String) As Field
            Get
                For Each sec As Section In lstSections
                    For Each fld As Field In sec.Fields
                        If fld.Name = name Then Return fld
                    Next
                Next
                Throw New ArgumentException("Feld nicht gefunden: " & name)
            End Get
        End Property

        Public ReadOnly Property Sections(ByVal name As String) As Section
            Get
                For Each sec As Section In lstSections
                    If sec.Name = name Then Return sec
                Next
                Throw New ArgumentException("Bereich nicht gefunden: " & name)
            End Get
        End Property

        ' For printing: the pages of Seitenbild.
        Public ReadOnly Property Document As PrintDocument
            Get
                If pdDokument Is Nothing Then pdDokument = New PrintDocument
                With pdDokument.DefaultPageSettings
                    .PaperSize = New PaperSize(Layout.PaperSize.ToString(), Papier().Width, Papier().Height)
                    .Landscape = Layout.bolQuer
                End With
                Return pdDokument
            End Get
        End Property

        ' The report's text, one line per section and record, fields separated by tabs.
        Public Sub TextSpeichern(ByVal strDatei As String)
            Dim sb As New Text.StringBuilder
            For Each sec As Section In lstSections.Where(Function(s) Not s.bolDetail)
                sb.AppendLine(Textzeile(sec, Nothing))
            Next
            If Detailbereich() IsNot Nothing Then
                For Each drv As DataRowView In Datenansicht()
                    sb.AppendLine(Textzeile(Detailbereich(), drv))
                Next
            End If
            IO.File.WriteAllText(strDatei, sb.ToString(), Text.Encoding.UTF8)
        End Sub

        Private Function Textzeile(ByVal sec As Section, ByVal drv As DataRowView) As String
            Return String.Join(vbTab, sec.Fields.OrderBy(Function(f) f.Top).ThenBy(Function(f) f.Left).Select(Function(f) f.Wert(drv).Replace(vbCr, "").Replace(vbLf, " ")))
        End Function

        Private Function Detailbereich() As Section
            Return lstSections.FirstOrDefault(Function(s) s.bolDetail)
        End Function

        Private Function Datenansicht() As DataView
            If TypeOf DataSource.Recordset Is DataTable Then Return CType(DataSource.Recordset, DataTable).DefaultView
            Return If(TryCast(DataSource.Recordset, DataView), New DataTable().DefaultView)
        End Function

        Private Sub pdDokument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles pdDokument.BeginPrint
            Seitenzahl()
            intZeile = 0
        End Sub

        ' Prints the page images at 200 dpi: Mono's printer graphics misplaces text and drops text drawn in rectangles.
        Private Sub pdDokument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles pdDokument.PrintPage
            Dim rcRand As Rectangle = Randbereich()
            Using img As Image = Seitenbild(intZeile, 2)
                e.Graphics.DrawImage(img, New Rectangle(0, 0, rcRand.Right + rcRand.Left, rcRand.Bottom + rcRand.Top))
            End Using
            intZeile += 1
            e.HasMorePages = intZeile < lstSeiten.Count
        End Sub

        ' Lays out the pages (Mono's preview needs a printer, so frmPrint shows Seitenbild) and keeps the first record of each.
        Public Function Seitenzahl() As Integer
            lstSeiten = New List(Of Integer)
            Using bmp As New Bitmap(1, 1), g As Graphics = Zeichenflaeche(bmp, 1)
                Dim intAb As Integer = 0
                Do
                    lstSeiten.Add(intAb)
                    intAb = Seite(g, Randbereich(), intAb, False)
                Loop While Detailbereich() IsNot Nothing AndAlso intAb < Datenansicht().Count
            End Using
            Return lstSeiten.Count
        End Function

        ' Page intSeite (from 0, after Seitenzahl) drawn at 100 dpi times sngZoom.
        Public Function Seitenbild(ByVal intSeite As Integer, ByVal sngZoom As Single) As Image
            Dim rcRand As Rectangle = Randbereich()
            Dim bmp As New Bitmap(CInt((rcRand.Right + rcRand.Left) * sngZoom), CInt((rcRand.Bottom + rcRand.Top) * sngZoom))
            Using g As Graphics = Zeichenflaeche(bmp, sngZoom)
                g.Clear(Color.White)
                Seite(g, rcRand, lstSeiten(intSeite), True)
            End Using
            Return bmp
        End Function

        Private Function Zeichenflaeche(ByVal bmp As Bitmap, ByVal sngZoom As Single) As Graphics
            bmp.SetResolution(100, 100)
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.PageUnit = GraphicsUnit.Pixel
            g.ScaleTransform(sngZoom, sngZoom)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            Return g
        End Function

        ' Paper upright and the area inside the margins, in 1/100 inch (page settings need a printer under Mono).
        Private Function Papier() As Size
            ' Only A3 is handled separately here. Every other PaperKind is laid out as A4, unlike
            ' ComponentOne, which uses the chosen paper size.
            Return If(Layout.PaperSize = PaperKind.A3, New Size(1169, 1654), New Size(827, 1169))
        End Function

        Private Function Randbereich() As Rectangle
            Dim sz As Size = If(Layout.bolQuer, New Size(Papier().Height, Papier().Width), Papier())
            Dim intRand As Integer = CInt(Layout.intRand / 14.4)
            Return New Rectangle(intRand, intRand, sz.Width - 2 * intRand, sz.Height - 2 * intRand)
        End Function

        ' One page inside rcRand from record intAb: page header sections, then records while they fit; returns the next page's first record.
        Private Function Seite(ByVal g As Graphics, ByVal rcRand As Rectangle, ByVal intAb As Integer, ByVal bolZeichnen As Boolean) As Integer
            Dim sngY As Single = rcRand.Top
            For Each sec As Section In lstSections.Where(Function(s) Not s.bolDetail)
                sngY += Bereich(g, sec, Nothing, rcRand.Left, sngY, bolZeichnen)
            Next
            Dim secDetail As Section = Detailbereich()
            Dim dv As DataView = Datenansicht()
            Dim intZ As Integer = intAb
            Do While secDetail IsNot Nothing AndAlso intZ < dv.Count
                Dim sngH As Single = Bereich(g, secDetail, dv(intZ), rcRand.Left, sngY, False)
                If intZ > intAb AndAlso sngY + sngH > rcRand.Bottom Then Exit Do
                If bolZeichnen Then Bereich(g, secDetail, dv(intZ), rcRand.Left, sngY, True)
                sngY += sngH
                intZ += 1
            Loop
            Return intZ
        End Function

        ' Lays out (and with bolZeichnen draws) one section at (sngX, sngY); returns its height in 1/100 inch.
        ' A field that grows with its text pushes down the fields that start below it.
        Private Function Bereich(ByVal g As Graphics, ByVal sec As Section, ByVal drv As DataRowView, ByVal sngX As Single, ByVal sngY As Single, ByVal bolZeichnen As Boolean) As Single
            If bolZeichnen Then RaiseEvent StartSection(Me, New ReportEventArgs)
            Dim lstFelder As List(Of Field) = sec.Fields.OrderBy(Function(f) f.Top).ToList()
            Dim dblVersatz(lstFelder.Count) As Double
            Dim dblHoehe(lstFelder.Count) As Double
            Dim dblUnten As Double = 0
            Dim dblMehr As Double = 0
            For i As Integer = 0 To lstFelder.Count - 1
                Dim fld As Field = lstFelder(i)
                Dim strText As String = fld.Wert(drv)
                dblHoehe(i) = fld.Height
                If fld.CanGrow AndAlso fld.TextAngle = 0 Then dblHoehe(i) = Math.Max(fld.Height, g.MeasureString(strText, fld.Font, CInt(fld.Width / 14.4)).Height * 14.4)
                For j As Integer = 0 To i - 1
                    If lstFelder(j).Top + lstFelder(j).Height <= fld.Top Then dblVersatz(i) = Math.Max(dblVersatz(i), dblVersatz(j) + dblHoehe(j) - lstFelder(j).Height)
                Next
                dblMehr = Math.Max(dblMehr, dblVersatz(i) + dblHoehe(i) - fld.Height)
                dblUnten = Math.Max(dblUnten, fld.Top + dblVersatz(i) + dblHoehe(i))
                If bolZeichnen Then fld.Zeichnen(g, strText, New RectangleF(sngX + CSng(fld.Left / 14.4), sngY + CSng((fld.Top + dblVersatz(i)) / 14.4), CSng(fld.Width / 14.4), CSng(dblHoehe(i) / 14.4)))
            Next
            Return CSng(Math.Max(sec.Height + dblMehr, dblUnten) / 14.4)
        End Function
    End Class

End Namespace
