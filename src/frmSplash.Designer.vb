<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblNachrichten As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents timSchliessen As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.lblNachrichten = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.timSchliessen = New System.Windows.Forms.Timer(Me.components)
        Me.picAnimation = New System.Windows.Forms.PictureBox()
        CType(Me.picAnimation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNachrichten
        '
        Me.lblNachrichten.BackColor = System.Drawing.Color.Transparent
        Me.lblNachrichten.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNachrichten.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(149, Byte), Integer))
        Me.lblNachrichten.Location = New System.Drawing.Point(12, 216)
        Me.lblNachrichten.Name = "lblNachrichten"
        Me.lblNachrichten.Size = New System.Drawing.Size(572, 24)
        Me.lblNachrichten.TabIndex = 2
        Me.lblNachrichten.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(146, Byte), Integer), CType(CType(149, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(12, 132)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(492, 72)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Das Programm wird geladen...."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'timSchliessen
        '
        Me.timSchliessen.Interval = 200
        '
        'picAnimation
        '
        Me.picAnimation.BackColor = System.Drawing.Color.Transparent
        Me.picAnimation.Image = CType(resources.GetObject("picAnimation.Image"), System.Drawing.Image)
        Me.picAnimation.Location = New System.Drawing.Point(536, 142)
        Me.picAnimation.Name = "picAnimation"
        Me.picAnimation.Size = New System.Drawing.Size(48, 48)
        Me.picAnimation.TabIndex = 338
        Me.picAnimation.TabStop = False
        '
        'frmSplash
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = My.Resources.Background_600_256
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(600, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.picAnimation)
        Me.Controls.Add(Me.lblNachrichten)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSplash"
        Me.TopMost = True
        CType(Me.picAnimation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents picAnimation As System.Windows.Forms.PictureBox
End Class
