''' <summary>
''' Bundles display settings (colours, two line widths, integer modes and two on/off flags) into one
''' value; the integer constructor stores its argument and gives every other field a fixed default.
''' Being a structure, each assignment copies the whole set.
''' </summary>
Public Structure YuLaninfor
    ''' <summary>
    ''' Dim inside a structure makes each field Public, so callers read and change these settings
    ''' directly.
    ''' </summary>
    Dim YulanWay As Integer

    Dim ModelColor As Color
    Dim BoundryColor As Color

    Dim ShadeType As Integer
    Dim NodeIDColor As Color
    Dim CellIDColor As Color

    Dim BeamWidth As Single
    Dim TrussWidth As Single
    Dim BeamColor As Color
    Dim TrussColor As Color

    Dim GangBColor As Color
    Dim LunKColor As Color
    Dim IsAddGB As Boolean
    Dim IsAddLunk As Boolean
    Dim ShowWay As Integer
    '截面颜色
    Dim SectJDcolor As Color '节点号
    Dim SectTrusscolor As Color '桁架
    Dim SectBeamcolor As Color '梁
    Dim SectSTcolor As Color
    Dim SectShellcolor As Color
    Dim SecQCcolor As Color
    Dim SecJZLcolor As Color
    ''' <summary>
    ''' Only this constructor applies the defaults; New YuLaninfor() leaves zero, False and
    ''' Color.Empty in every field.
    ''' </summary>
    Sub New(ByVal y As Integer)
        YulanWay = y
        ' Alpha 255 with full green and blue gives opaque cyan.
        ModelColor = Color.FromArgb(255, 0, 255, 255)
        BoundryColor = Color.White

        ShadeType = 2
        NodeIDColor = Color.Red
        CellIDColor = Color.Black


        BeamWidth = 0.001
        TrussWidth = 0.001
        BeamColor = Color.Green
        TrussColor = Color.Red
        GangBColor = Color.Green
        LunKColor = Color.Green


        ShowWay = 2


        SectJDcolor = Color.Red
        SectTrusscolor = Color.Black
        SectBeamcolor = Color.Red
        SectSTcolor = Color.Red
        SectShellcolor = Color.Red
        SecQCcolor = Color.Red
        SecJZLcolor = Color.Red
        IsAddGB = False
        IsAddLunk = False

    End Sub
End Structure
