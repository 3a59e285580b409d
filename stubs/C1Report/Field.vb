' Stand-in for the ComponentOne report renderer: fields, sections, fonts and enums of a report definition.
Namespace C1.C1Report

    Public Enum FieldAlignEnum
        LeftTop
        RightTop
    End Enum

    Public Enum BorderStyleEnum
        Transparent
    End Enum

    Public Class ReportEventArgs
        Inherits EventArgs
    End Class

    ' Sizes in twips (1/1440 inch). With Calculated, Text names the record's column to show.
    Public Class Field
        Public Property Name As String
        Public Property Text As String = ""
        Public Property Calculated As Boolean
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property CanGrow As Boolean
        Public Property CanShrink As Boolean
        Public Property WordWrap As Boolean = True
        Public Property TextAngle As Double
        Public Property Align As FieldAlignEnum
        Public Property BorderStyle As BorderStyleEnum
        Public Property BackColor As Color = Color.Transparent
        Public Property Font As Util.FontHolder = New Util.FontHolder(New Font("Arial", 8))

        Friend Function Wert(ByVal drv As DataRowView) As String
            If Not Calculated Then Return Text
            ' With Calculated set, Text is only looked up as a column of the given row, and a
            ' missing column or no row gives ""; C1Report evaluates Text as a script expression
            ' instead.
            Return If(drv IsNot Nothing AndAlso drv.DataView.Table.Columns.Contains(Text), drv(Text).ToString(), "")
        End Function

        ' rc in 1/100 inch; a turned field (TextAngle 90) reads from bottom to top.
        Friend Sub Zeichnen(ByVal g As Graphics, ByVal strText As String, ByVal rc As RectangleF)
            If BackColor.A > 0 Then g.FillRectangle(New SolidBrush(BackColor), rc)
            Using sf As New StringFormat
                If Not WordWrap Then sf.FormatFlags = StringFormatFlags.NoWrap
                If Align = FieldAlignEnum.RightTop Then sf.Alignment = StringAlignment.Far
                Dim st As Drawing2D.GraphicsState = g.Save()
                If TextAngle <> 0 Then
                    g.TranslateTransform(rc.Left, rc.Bottom)
                    g.RotateTransform(CSng(-TextAngle))
                    rc = New RectangleF(0, 0, rc.Height, rc.Width)
                End If
                g.DrawString(strText, Font, Brushes.Black, rc, sf)
                g.Restore(st)
            End Using
        End Sub
    End Class

    Public Class Section
        Public Property Name As String
        Public Property Height As Double
        Public ReadOnly Property Fields As New List(Of Field)
        Friend bolDetail As Boolean
    End Class

    Namespace Util
        Public Class FontHolder
            Private fntSchrift As Font

            ' Kept in points, so a pixel-sized font looks the same on screen, preview and paper.
            Public Sub New(ByVal fnt As Font)
                fntSchrift = New Font(fnt.FontFamily, fnt.SizeInPoints, fnt.Style)
            End Sub

            Public Shared Widening Operator CType(ByVal fh As FontHolder) As Font
                Return fh.fntSchrift
            End Operator
        End Class
    End Namespace

End Namespace
