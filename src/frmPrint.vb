''' <summary>
''' Print preview of a report built by modPrint. Printing and saving are offered only where the
''' caller allows them; saving writes the report's text lines.
''' </summary>
Public Class frmPrint

    Dim bolSpeichernErlaubt As Boolean = False
    ''' <summary>
    ''' The setter both stores the flag and enables or disables the save button.
    ''' </summary>
    Public Property aktBOLSpeichernErlaubt() As Boolean
        Get
            aktBOLSpeichernErlaubt = bolSpeichernErlaubt
        End Get
        Set(ByVal value As Boolean)
            bolSpeichernErlaubt = value
            butSpeichern.Enabled = value
        End Set
    End Property

    Dim bolDruckenErlaubt As Boolean = False
    Public Property aktBOLDruckenErlaubt() As Boolean
        Get
            aktBOLDruckenErlaubt = bolDruckenErlaubt
        End Get
        Set(ByVal value As Boolean)
            bolDruckenErlaubt = value
            butDrucken.Enabled = value
        End Set
    End Property

    Dim c1rBericht As C1.C1Report.C1Report
    Public Property aktC1Report() As C1.C1Report.C1Report
        Get
            aktC1Report = c1rBericht
        End Get
        Set(ByVal value As C1.C1Report.C1Report)
            ' Assigning a report resets the view to the first page and restores the cursor.
            c1rBericht = value
            intSeitenzahl = c1rBericht.Seitenzahl()
            intSeite = 0
            SeiteZeigen()
            Me.Cursor = Cursors.Default
        End Set
    End Property

    Dim intSeitenzahl As Integer
    Dim intSeite As Integer
    ''' <summary>
    ''' Zoom factor passed to Seitenbild; 1 is the starting size.
    ''' </summary>
    Dim sngZoom As Single = 1

    Public Sub New()

        InitializeComponent()

        Icon = My.Resources.FSVPBIcon

    End Sub

    Private Sub butDrucken_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butDrucken.Click
        If c1rBericht Is Nothing Then Exit Sub
        Try
            ' The dialog writes the chosen printer settings into the report's Document, and
            ' printing happens only after OK.
            Using dlgDrucken As New PrintDialog With {.Document = c1rBericht.Document, .UseEXDialog = True}
                If dlgDrucken.ShowDialog(Me) = DialogResult.OK Then c1rBericht.Document.Print()
            End Using
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub butSpeichern_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSpeichern.Click
        If c1rBericht Is Nothing Then Exit Sub
        Using dlgSpeichern As New SaveFileDialog With {.Filter = "Textdatei (*.txt)|*.txt", .DefaultExt = "txt"}
            If dlgSpeichern.ShowDialog(Me) = DialogResult.OK Then c1rBericht.TextSpeichern(dlgSpeichern.FileName)
        End Using
    End Sub

    ' Draws the current page at the current zoom.
    Private Sub SeiteZeigen()
        If c1rBericht Is Nothing Then Exit Sub
        ' The old image is disposed only after the new one is assigned, so the PictureBox never
        ' shows a disposed image.
        Dim imgAlt As Image = picSeite.Image
        picSeite.Image = c1rBericht.Seitenbild(intSeite, sngZoom)
        If imgAlt IsNot Nothing Then imgAlt.Dispose()
        ' intSeite is zero-based, so page 0 is shown as "Seite 1".
        lblSeite.Text = "Seite " & (intSeite + 1) & " von " & intSeitenzahl
        butSeiteZurueck.Enabled = intSeite > 0
        ' With a single page both navigation buttons are disabled.
        butSeiteVor.Enabled = intSeite < intSeitenzahl - 1
    End Sub

    Private Sub butZoom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butVergroessern.Click, butVerkleinern.Click
        ' Each click multiplies by 1.25 or 0.8 within 0.3 to 3.0. For example, from 1 four
        ' enlargements give about 2.44 and a fifth gives 3.0 instead of 3.05.
        sngZoom = Math.Max(0.3F, Math.Min(3.0F, sngZoom * If(sender Is butVergroessern, 1.25F, 0.8F)))
        SeiteZeigen()
    End Sub

    Private Sub butSeite_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSeiteVor.Click, butSeiteZurueck.Click
        ' The inner Min keeps the page below intSeitenzahl and the outer Max keeps it at or above
        ' 0. With no pages the result is 0.
        intSeite = Math.Max(0, Math.Min(intSeitenzahl - 1, intSeite + If(sender Is butSeiteVor, 1, -1)))
        SeiteZeigen()
    End Sub

    Private Sub butBeenden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    ' The callers disable the main window while the preview is open.
    Private Sub frmPrint_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close path, including the window's own close box.
        If aktfrmHaupt IsNot Nothing Then aktfrmHaupt.Enabled = True
    End Sub

End Class
