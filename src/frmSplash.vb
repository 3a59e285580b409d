''' <summary>
''' Splash form that, once loaded, starts a timer whose ticks poll a flag set outside this form and
''' close the splash when it is raised.
''' </summary>
Public Class frmSplash
    Inherits System.Windows.Forms.Form
    
    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        timSchliessen.Enabled = True
    End Sub

    Private Sub timSchliessen_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timSchliessen.Tick
        If bolSYSSPlashClose Then
            ' Clears the flag first, so a later splash is not closed by a stale value.
            bolSYSSPlashClose = False
            Me.Close()
        End If
    End Sub

End Class
