' Stand-in for the ComponentOne Excel library: a workbook of sheets, saved as .xls through NPOI (HSSF).
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace C1.C1Excel

    Public Class C1XLBook
        Friend wbBuch As New HSSFWorkbook()
        Friend styDatum As ICellStyle
        Private lstSheets As New List(Of XLSheet)

        Public Sub New()
            styDatum = wbBuch.CreateCellStyle()
            styDatum.DataFormat = wbBuch.CreateDataFormat().GetFormat("dd.mm.yyyy")
            lstSheets.Add(New XLSheet(Me, wbBuch.CreateSheet("Sheet1")))
        End Sub

        Public ReadOnly Property Sheets() As IList(Of XLSheet)
            Get
                ' This list is read-only, unlike the sheet collection in ComponentOne, which can
                ' add and remove sheets. This book only ever has the single Sheet1 made in the
                ' constructor.
                Return lstSheets.AsReadOnly()
            End Get
        End Property

        ''' <summary>
        ''' Always writes the binary .xls format whatever the file extension, unlike ComponentOne,
        ''' which chooses the format from the extension.
        ''' </summary>
        Public Sub Save(ByVal fileName As String)
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
                wbBuch.Write(fs)
            End Using
        End Sub
    End Class

    Public Class XLSheet
        Private bkBuch As C1XLBook
        Private shBlatt As ISheet

        Friend Sub New(ByVal bk As C1XLBook, ByVal sh As ISheet)
            bkBuch = bk
            shBlatt = sh
        End Sub

        Public Property Name() As String
            Get
                Return shBlatt.SheetName
            End Get
            Set(ByVal value As String)
                bkBuch.wbBuch.SetSheetName(bkBuch.wbBuch.GetSheetIndex(shBlatt), value)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal col As Integer) As XLCell
            Get
                Dim r As IRow = If(shBlatt.GetRow(row), shBlatt.CreateRow(row))
                Return New XLCell(bkBuch, If(r.GetCell(col), r.CreateCell(col)))
            End Get
        End Property
    End Class

    Public Class XLCell
        Private bkBuch As C1XLBook
        Private clZelle As ICell

        Friend Sub New(ByVal bk As C1XLBook, ByVal cl As ICell)
            bkBuch = bk
            clZelle = cl
        End Sub

        ' String, number, date and boolean are written as such; Nothing/DBNull empties the cell.
        Public Property Value() As Object
            Get
                Select Case clZelle.CellType
                    Case CellType.String : Return clZelle.StringCellValue
                    Case CellType.Boolean : Return clZelle.BooleanCellValue
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(clZelle) Then Return clZelle.DateCellValue
                        Return clZelle.NumericCellValue
                End Select
                Return Nothing
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    clZelle.SetBlank()
                ElseIf TypeOf value Is Date Then
                    clZelle.SetCellValue(CDate(value))
                    clZelle.CellStyle = bkBuch.styDatum
                ElseIf TypeOf value Is Boolean Then
                    clZelle.SetCellValue(CBool(value))
                ElseIf TypeOf value Is String OrElse TypeOf value Is Char Then
                    clZelle.SetCellValue(value.ToString())
                ElseIf IsNumeric(value) Then
                    clZelle.SetCellValue(CDbl(value))
                Else
                    clZelle.SetCellValue(value.ToString())
                End If
            End Set
        End Property
    End Class

End Namespace
