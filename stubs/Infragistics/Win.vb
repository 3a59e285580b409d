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
        UseAlphaLevel
    End Enum

    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
        Dotted
        Dashed
        Inset
        Raised
        Rounded1
        Rounded4
    End Enum

    Public Enum UIElementButtonStyle
        [Default]
        Button
        ButtonSoft
        Flat
        Office2003ToolbarButton
        Office2007RibbonButton
    End Enum

    Public Enum GradientStyle
        [Default]
        None
        Vertical
        Horizontal
    End Enum

    Public Enum ImageBackgroundStyle
        [Default]
        Centered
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
        Append
        Suggest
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

    ' Darstellungseinstellungen (nur gehalten)
    Public Class Appearance
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BackColorDisabled As Color
        Public Property BackColorDisabled2 As Color
        Public Property BackColorAlpha As Alpha
        Public Property BackGradientStyle As GradientStyle
        Public Property ForeColor As Color
        Public Property BorderColor As Color
        Public Property BorderColor2 As Color
        Public Property BorderColor3DBase As Color
        Public Property Image As Object
        Public Property ImageBackground As Image
        Public Property ImageBackgroundStyle As ImageBackgroundStyle
        Public Property ImageHAlign As HAlign
        Public Property ImageVAlign As VAlign
        Public Property TextHAlign As HAlign
        Public Property TextVAlign As VAlign
        Public Property ThemedElementAlpha As Alpha
        Public ReadOnly Property FontData As New FontData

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
    End Class

End Namespace

Namespace Infragistics.Shared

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
