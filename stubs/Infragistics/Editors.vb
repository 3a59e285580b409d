' Stand-in for Infragistics.Win.UltraWinEditors (written for this program): text, numeric, combo and
' check editors as thin subclasses of the Windows Forms controls.
Namespace Infragistics.Win.UltraWinEditors

    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Private aprAkt As Appearance = Win.Appearance.Binden(Me, Nothing, New Appearance)

        Public Event ValueChanged As EventHandler

        ''' <summary>
        ''' NullText and NullTextAppearance are only stored and never drawn here, while the
        ''' Infragistics editors show NullText whenever the value is empty.
        ''' </summary>
        Public Property NullText As String
        Public Property NullTextAppearance As Appearance

        Public Property Appearance As Appearance
            Get
                Return aprAkt
            End Get
            Set(value As Appearance)
                aprAkt = Win.Appearance.Binden(Me, aprAkt, value)
            End Set
        End Property

        ' Leerer Editor: Nothing; DBNull und Nothing leeren ihn
        Public Property Value As Object
            Get
                Return If(Text = "", Nothing, Text)
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>
    ''' This editor accepts any text, and its Value is that text as a string, unlike the
    ''' Infragistics numeric editor, which holds a number.
    ''' </summary>
    Public Class UltraNumericEditor
        Inherits UltraTextEditor
    End Class

    Public Class ValidationErrorEventArgs
        Inherits EventArgs

        Public ReadOnly Property InvalidText As String
        Public Property RetainFocus As Boolean = True

        Public Sub New(ByVal strText As String)
            InvalidText = strText
        End Sub
    End Class

    ' Auswahlliste; Value ist der ValueMember des gewählten Eintrags
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize

        Private objLetzterWert As Object
        Private bolStill As Boolean

        Public Event ValueChanged As EventHandler
        Public Event ItemNotInList(ByVal sender As Object, ByVal e As ValidationErrorEventArgs)

        ''' <summary>
        ''' AutoCompleteMode hides the ComboBox property, and it and AutoSuggestFilterMode are only
        ''' stored, so neither changes typing here as it would in the Infragistics combo.
        ''' </summary>
        Public Shadows Property AutoCompleteMode As AutoCompleteMode
        Public Property AutoSuggestFilterMode As AutoSuggestFilterMode
        Public Property LimitToList As Boolean
        Public Property NullText As String
        Public Property NullTextAppearance As Appearance

        Private Function Wert(ByVal intIndex As Integer) As Object
            Return FilterItemOnProperty(Items(intIndex), ValueMember)
        End Function

        Public Property Value As Object
            Get
                If Text = "" Then Return Nothing
                Dim intIndex As Integer = If(SelectedIndex >= 0, SelectedIndex, FindStringExact(Text))
                Return If(intIndex >= 0, Wert(intIndex), Text)
            End Get
            Set(value As Object)
                Dim strWert As String = If(value Is Nothing OrElse IsDBNull(value), "", value.ToString())
                Dim intIndex As Integer = -1
                For i As Integer = 0 To Items.Count - 1
                    If strWert <> "" AndAlso Convert.ToString(Wert(i)) = strWert Then intIndex = i
                Next
                bolStill = True
                SelectedIndex = intIndex
                If intIndex < 0 AndAlso Text <> strWert Then Text = strWert
                bolStill = False
                WertPruefen()
            End Set
        End Property

        ' Nach dem Binden ist nichts gewählt
        Protected Overrides Sub OnDataSourceChanged(e As EventArgs)
            bolStill = True
            MyBase.OnDataSourceChanged(e)
            SelectedIndex = -1
            bolStill = False
            WertPruefen()
        End Sub

        Private Sub WertPruefen()
            If bolStill Then Exit Sub
            Dim objWert As Object = Value
            If Not Equals(objWert, objLetzterWert) Then
                objLetzterWert = objWert
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            WertPruefen()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            WertPruefen()
        End Sub

        ' Beim Verlassen mit einem Text, der nicht in der Liste steht
        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            If LimitToList AndAlso Text <> "" AndAlso FindStringExact(Text) < 0 Then
                Dim args As New ValidationErrorEventArgs(Text)
                RaiseEvent ItemNotInList(Me, args)
                e.Cancel = args.RetainFocus
            End If
            MyBase.OnValidating(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox
        Implements ISupportInitialize

        Private aprAkt As Appearance = Win.Appearance.Binden(Me, Nothing, New Appearance)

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

        ' Button: als Umschaltknopf
        Public Property Style As EditCheckStyle
            Get
                Return If(MyBase.Appearance = Windows.Forms.Appearance.Button, EditCheckStyle.Button, EditCheckStyle.Check)
            End Get
            Set(value As EditCheckStyle)
                MyBase.Appearance = If(value = EditCheckStyle.Button, Windows.Forms.Appearance.Button, Windows.Forms.Appearance.Normal)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
