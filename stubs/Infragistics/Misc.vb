' Stand-in for Infragistics.Win.Misc (written for this program): button, label and panel as thin
' subclasses of the Windows Forms controls.
Namespace Infragistics.Win.Misc

    Public Class UltraButton
        Inherits Button

        Private aprAkt As Appearance = Win.Appearance.Binden(Me, Nothing, New Appearance)

        ''' <summary>
        ''' ButtonStyle, ImageSize and ShowFocusRect only keep their value and change nothing on
        ''' screen, while in the library they set the button's style, image size and focus
        ''' rectangle.
        ''' </summary>
        Public Property ButtonStyle As UIElementButtonStyle
        Public Property ImageSize As Size
        Public Property ShowFocusRect As Boolean = True

        Public Shadows Property Appearance As Appearance
            Get
                Return aprAkt
            End Get
            Set(value As Appearance)
                aprAkt = Win.Appearance.Binden(Me, aprAkt, value)
            End Set
        End Property

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property
    End Class

    Public Class UltraLabel
        Inherits Label

        Private aprAkt As Appearance = Win.Appearance.Binden(Me, Nothing, New Appearance)

        Public Property UseAppStyling As Boolean = True

        Public Shadows Property Appearance As Appearance
            Get
                Return aprAkt
            End Get
            Set(value As Appearance)
                aprAkt = Win.Appearance.Binden(Me, aprAkt, value)
            End Set
        End Property

        Public Property BackColorInternal As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property
    End Class

    ' Panel, dessen Inhalt in ClientArea liegt
    Public Class UltraPanel
        Inherits Panel

        Private aprAkt As Appearance

        Public ReadOnly Property ClientArea As New Panel With {.Dock = DockStyle.Fill, .Name = "ClientArea"}
        Public Property UseOsThemes As DefaultableBoolean

        Public Sub New()
            Controls.Add(ClientArea)
            Appearance = New Appearance
        End Sub

        ' ClientArea folgt der Größe sofort, auch bei ausgesetztem Layout: verankerte Inhalte behalten ihre Abstände
        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            ClientArea.Size = ClientSize
        End Sub

        Public Property Appearance As Appearance
            Get
                Return aprAkt
            End Get
            Set(value As Appearance)
                aprAkt = Win.Appearance.Binden(ClientArea, aprAkt, value)
            End Set
        End Property
    End Class

End Namespace
