''' <summary>
''' Splash form that only builds its controls and takes its window icon from the application
''' resources.
''' </summary>
Public Class frmSplashkl
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.FSVPBIcon
    End Sub

End Class
