' Stand-in for Infragistics.Win (written for this program): the shared appearance holder and enums.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum HAlign
        [Default]
        Left
        Center
        Right
    End Enum

    Public Enum VAlign
        [Default]
        Top
        Middle
        Bottom
    End Enum

    Public Enum Alpha
        [Default]
        Opaque
        Transparent
    End Enum

    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
        Dotted
    End Enum

    Public Enum UIElementButtonStyle
        [Default]
        ButtonSoft
        Office2003ToolbarButton
        Office2007RibbonButton
    End Enum

    Public Enum GradientStyle
        [Default]
        None
        Vertical
    End Enum

    Public Enum ImageBackgroundStyle
        [Default]
        Stretched
        Tiled
    End Enum

    Public Enum EditCheckStyle
        [Default]
        Check
        Button
    End Enum

    Public Enum AutoCompleteMode
        [Default]
        None
        SuggestAppend
    End Enum

    Public Enum AutoSuggestFilterMode
        [Default]
        StartsWith
        Contains
    End Enum

    ' Schriftangaben einer Appearance
    Public Class FontData
        Public Property Bold As DefaultableBoolean
        Public Property Italic As DefaultableBoolean
        Public Property Underline As DefaultableBoolean
        Public Property Name As String
        Public Property SizeInPoints As Single

        Public Property BoldAsString As String
            Get
                Return Bold.ToString()
            End Get
            Set(value As String)
                Bold = [Enum].Parse(GetType(DefaultableBoolean), value, True)
            End Set
        End Property

        Public Property ItalicAsString As String
            Get
                Return Italic.ToString()
            End Get
            Set(value As String)
                Italic = [Enum].Parse(GetType(DefaultableBoolean), value, True)
            End Set
        End Property
    End Class

    ' Darstellungseinstellungen; Farben, Bilder und Ausrichtung gehen an die Controls, die sie benutzen
    Public Class Appearance
        Private clrBack, clrFore As Color
        Private objImage As Object
        Private imgBackground As Image
        Private ReadOnly lstControls As New List(Of Control)

        ''' <summary>
        ''' The second back colour, the disabled and border colours, alpha and gradient style are
        ''' stored but never applied to a control, unlike the library, which draws with them.
        ''' </summary>
        Public Property BackColor2 As Color
        Public Property BackColorDisabled As Color
        Public Property BackColorDisabled2 As Color
        Public Property BackColorAlpha As Alpha
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderColor As Color
        Public Property BorderColor2 As Color
        Public Property BorderColor3DBase As Color
        Public Property ImageBackgroundStyle As ImageBackgroundStyle
        Public Property ImageHAlign As HAlign
        Public Property ImageVAlign As VAlign
        Public Property TextHAlign As HAlign
        Public Property TextVAlign As VAlign
        Public Property ThemedElementAlpha As Alpha
        ''' <summary>
        ''' The font settings are kept but never applied to the bound controls, so bold, italic,
        ''' name and size change nothing here, unlike the library's appearance.
        ''' </summary>
        Public ReadOnly Property FontData As New FontData

        Public Property BackColor As Color
            Get
                Return clrBack
            End Get
            Set(value As Color)
                clrBack = value
                Geaendert()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return clrFore
            End Get
            Set(value As Color)
                clrFore = value
                Geaendert()
            End Set
        End Property

        Public Property Image As Object
            Get
                Return objImage
            End Get
            Set(value As Object)
                objImage = value
                Geaendert()
            End Set
        End Property

        Public Property ImageBackground As Image
            Get
                Return imgBackground
            End Get
            Set(value As Image)
                imgBackground = value
                Geaendert()
            End Set
        End Property

        Public Property TextHAlignAsString As String
            Get
                Return TextHAlign.ToString()
            End Get
            Set(value As String)
                TextHAlign = [Enum].Parse(GetType(HAlign), value, True)
            End Set
        End Property

        Public Property TextVAlignAsString As String
            Get
                Return TextVAlign.ToString()
            End Get
            Set(value As String)
                TextVAlign = [Enum].Parse(GetType(VAlign), value, True)
            End Set
        End Property

        ' Hängt ctl von aprAlt ab und an aprNeu an; gibt aprNeu zurück
        Friend Shared Function Binden(ByVal ctl As Control, ByVal aprAlt As Appearance, ByVal aprNeu As Appearance) As Appearance
            If aprAlt IsNot Nothing Then aprAlt.lstControls.Remove(ctl)
            If aprNeu IsNot Nothing Then
                aprNeu.lstControls.Add(ctl)
                aprNeu.Anwenden(ctl)
            End If
            Return aprNeu
        End Function

        Private Sub Geaendert()
            For Each ctl As Control In lstControls
                Anwenden(ctl)
            Next
        End Sub

        Friend Sub Anwenden(ByVal ctl As Control)
            Try
                If Not clrBack.IsEmpty Then ctl.BackColor = clrBack
                If Not clrFore.IsEmpty Then ctl.ForeColor = clrFore
            Catch ex As ArgumentException
                ' Control ohne transparenten Hintergrund
            End Try
            If imgBackground IsNot Nothing Then
                ctl.BackgroundImage = imgBackground
                ctl.BackgroundImageLayout = If(ImageBackgroundStyle = ImageBackgroundStyle.Tiled, ImageLayout.Tile, ImageLayout.Stretch)
            End If
            If TypeOf ctl Is ButtonBase OrElse TypeOf ctl Is Label Then
                Dim objCtl As Object = ctl
                ' Only an Image object is applied. The library also takes an index or key into an
                ' image list here, but such a value is ignored in this stub.
                If TypeOf objImage Is Image Then objCtl.Image = objImage
                objCtl.ImageAlign = Ausrichtung(objCtl.ImageAlign, ImageHAlign, ImageVAlign)
                objCtl.TextAlign = Ausrichtung(objCtl.TextAlign, TextHAlign, TextVAlign)
            ElseIf TypeOf ctl Is TextBox AndAlso TextHAlign <> HAlign.Default Then
                CType(ctl, TextBox).TextAlign = {HorizontalAlignment.Left, HorizontalAlignment.Center, HorizontalAlignment.Right}(TextHAlign - 1)
            End If
        End Sub

        ' ContentAlignment: Bit (h + 4 * v), h und v jeweils 0..2
        Private Shared Function Ausrichtung(ByVal caAkt As ContentAlignment, ByVal h As HAlign, ByVal v As VAlign) As ContentAlignment
            Dim intBit As Integer = CInt(Math.Log(CInt(caAkt), 2))
            Dim intH As Integer = If(h = HAlign.Default, intBit Mod 4, h - 1)
            Dim intV As Integer = If(v = VAlign.Default, intBit \ 4, v - 1)
            Return CType(1 << (intH + 4 * intV), ContentAlignment)
        End Function
    End Class

End Namespace

Namespace Infragistics.Shared

    ' Liste mit Zugriff über den Key der Einträge (Tabs, Tools, Gruppen ...)
    Public Class KeyedList(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Default Public Overloads ReadOnly Property Item(ByVal strKey As String) As T
            Get
                Dim objItem As T = Suchen(strKey)
                If objItem Is Nothing Then Throw New KeyNotFoundException("Key not found: " & strKey)
                Return objItem
            End Get
        End Property

        Friend Function Suchen(ByVal strKey As String) As T
            Return Me.FirstOrDefault(Function(x) String.Equals(CObj(x).Key, strKey, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Sub AddRange(ByVal arrItems As IEnumerable(Of T))
            For Each objItem As T In arrItems
                Add(objItem)
            Next
        End Sub
    End Class

    ' Hält die vom Programm übersetzten Texte (Resources.Customizer der einzelnen Controls)
    Public Class ResourceCustomizer
        Private ReadOnly dicTexte As New Dictionary(Of String, String)

        Public Sub SetCustomizedString(ByVal strName As String, ByVal strText As String)
            dicTexte(strName) = strText
        End Sub

        Public Function GetCustomizedString(ByVal strName As String) As String
            Dim strText As String = Nothing
            dicTexte.TryGetValue(strName, strText)
            Return strText
        End Function
    End Class

End Namespace

Namespace Infragistics.Win.SupportDialogs

    Public Class Resources
        Public Shared ReadOnly Property Customizer As New Infragistics.Shared.ResourceCustomizer
    End Class

End Namespace

Namespace Infragistics.Win.AppStyling.Runtime

    ' Stilbibliothek: wird geladen, ändert aber nichts an der Darstellung
    Public Class ApplicationStyleLibrary
        Public Sub Load(ByVal stream As IO.Stream)
            If stream Is Nothing Then Throw New ArgumentNullException(NameOf(stream))
        End Sub

        Public Sub UpdateStyleManager()
        End Sub
    End Class

End Namespace
