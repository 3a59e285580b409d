''' <summary>
''' Shows a short description of the column layout: on load it reads an RTF document embedded in the
''' assembly into the rich text box, and the close button closes the form.
''' </summary>
Public Class frmGlossar

    Dim aktAkzeptiert As Boolean = False

    ' ----------------------------------------------------------------------------------------
    ' - Schließen
    ' ----------------------------------------------------------------------------------------
    Private Sub butBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBeenden.Click
        Me.Close()
    End Sub

    ' ----------------------------------------------------------------------------------------
    ' - Kurzbeschreibung Spaltenaufbau einlesen
    ' ----------------------------------------------------------------------------------------
    Private Sub frmGlossar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim stream As IO.Stream
        Dim rtfInhalt As String = ""

        Try
            Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' The name must match the embedded resource's full manifest name; otherwise the stream
            ' is Nothing, the StreamReader constructor throws, and the empty Catch swallows it.
            stream = assembly.GetManifestResourceStream("LorriFen.Kurzbeschreibung_Spaltenaufbau.rtf")
            Using streamReader As IO.StreamReader = New IO.StreamReader(stream, System.Text.Encoding.UTF8)
                rtfInhalt = streamReader.ReadToEnd()
            End Using
        Catch ex As Exception

        End Try

        ' Runs after any swallowed exception, so a failed read assigns the initial value of
        ' rtfInhalt.
        rtfGlossar.Rtf = rtfInhalt


    End Sub

End Class
