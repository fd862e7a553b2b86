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

    ''' <summary>The parts of a stand-in control, by position; read only, as the callers read them.</summary>
    Public Class ItemList(Of T)
        Implements IEnumerable(Of T)
        Protected ReadOnly Items As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    ''' <summary>Parts that also go by their key.</summary>
    Public Class KeyedList(Of T)
        Inherits ItemList(Of T)
        Private ReadOnly _keyOf As Func(Of T, String)

        Protected Sub New(keyOf As Func(Of T, String))
            _keyOf = keyOf
        End Sub

        Default Public Overloads ReadOnly Property Item(key As String) As T
            Get
                For Each i In Items
                    If _keyOf(i) = key Then Return i
                Next
                Throw New KeyNotFoundException("Key not found: " & key)
            End Get
        End Property
    End Class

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
