' Stand-in for Infragistics.Win (shared appearance types and enums of the Infragistics WinForms
' controls). Only the members that 002_ALTAVEL sets or reads are here.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default] = 0
        [True] = 1
        [False] = 2
    End Enum

    Public Enum UIElementBorderStyle
        [Default] = 0
        None = 1
        Solid = 2
    End Enum

    Public Enum UIElementButtonStyle
        [Default] = 0
        Button3D = 1
    End Enum

    Public Enum TextTrimming
        [Default] = 0
        None = 1
        EllipsisPath = 2
    End Enum

    Public Enum ScaleImage
        [Default] = 0
        Never = 1
        Always = 2
    End Enum

    Public Enum SaveSettingsFormat
        Binary = 0
        Xml = 1
    End Enum

    ''' <summary>Look of a tool, item or tab: the image is shown beside the caption.</summary>
    Public Class Appearance
        Public Property Image As Object
        Public Property BorderColor As Color
        Public Property TextTrimming As TextTrimming

        ''' <summary>The image as a bitmap, or Nothing when none is set.</summary>
        Friend Function ImageOf() As Image
            Return TryCast(Image, Image)
        End Function
    End Class

    ''' <summary>Holds one Appearance, made on first use.</summary>
    Public Class AppearanceHolder
        Private _appearance As Appearance
        Public Property Appearance As Appearance
            Get
                If _appearance Is Nothing Then _appearance = New Appearance()
                Return _appearance
            End Get
            Set(value As Appearance)
                _appearance = value
            End Set
        End Property

        Friend Function ImageOf() As Image
            If _appearance Is Nothing Then Return Nothing
            Return _appearance.ImageOf()
        End Function
    End Class

End Namespace

Namespace Infragistics.Win.UltraWinTabs
    Public Enum TabStyle
        [Default] = 0
        PropertyPage = 1
    End Enum

    Public Enum TabSizing
        [Default] = 0
        SizeToFit = 1
    End Enum
End Namespace
