''' <summary>
''' Shows a topmost splash form with an opening message on its own thread, pumping messages while
''' bolSYSKnotenGetOpen stays true. Callers set that flag before calling OpenSplashScreenBGW and
''' clear it to close the form.
''' </summary>
Module modShowSplashScreen
    Private myThread As System.Threading.Thread
    Public Sub OpenSplashScreenBGW()
        myThread = New System.Threading.Thread(AddressOf MakeSplashScreenThread)
        myThread.Start()
    End Sub
    Private Sub MakeSplashScreenThread()
        Dim aktForm As New frmSplashkl
        aktForm.TopMost = True
        aktForm.Show()
        aktForm.lblNachrichten.Text = "Dokument wird geöffnet"
        aktForm.lblNachrichten.Refresh()
        System.Windows.Forms.Application.DoEvents()
        aktForm.Refresh()
        While bolSYSKnotenGetOpen
            System.Windows.Forms.Application.DoEvents()
        End While
        aktForm.Close()
        myThread.Abort()
        myThread = Nothing

    End Sub
End Module
