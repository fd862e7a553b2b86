''' <summary>
''' A settings dialog for element display: line widths and colors for beams and trusses, plus
''' whether to add GangB and LunK items and their colors. The constructor copies the caller's values
''' into public fields, Load pushes them into the controls, and the color buttons and the confirm
''' button write edits back into those fields. The caller reads the fields after the dialog closes,
''' using IsDone to tell a confirm from a cancel. When LISANFA is nonzero, the beam, GangB and LunK
''' controls are disabled, while the truss controls stay editable.
''' </summary>
Public Class CellSet
    Public BeamWidth, TrussWidth As Single
    Public BeamColor, TrussColor As Color
    Public IsShowOriginal As Boolean
    ''' <summary>
    ''' IsDone is True only after a confirm with valid numbers; cancel sets it False, and it stays
    ''' False if the window is closed any other way.
    ''' </summary>
    Public IsDone, IsAddGangB, IsAddLunK As Boolean
    Public GangBColor, LunKColor As Color

    Public Sub New(ByVal Trusswidth As Single, ByVal Beamwidth As Single, ByVal TrussColor As Color, ByVal BeamColor As Color, ByVal GangBColor As Color, ByVal LunKColor As Color, ByVal ShowWay As Integer, ByVal IsaddGB As Boolean, ByVal IsAddLK As Boolean)

        InitializeComponent()
        Me.BeamWidth = Beamwidth
        Me.TrussWidth = Trusswidth
        Me.BeamColor = BeamColor
        Me.TrussColor = TrussColor

        IsAddGangB = IsaddGB
        IsAddLunK = IsAddLK
        Me.GangBColor = GangBColor
        Me.LunKColor = LunKColor


        ' ShowWay 1 gives True and 2 gives False; any other value, such as 3, leaves
        ' IsShowOriginal at its default of False.
        If ShowWay = 1 Then
            IsShowOriginal = True
        ElseIf ShowWay = 2 Then
            IsShowOriginal = False
        End If

    End Sub

    Private Sub BtnSure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSure.Click
        ' Empty or non-numeric text keeps the dialog open, before any field below or IsDone is set.
        Dim bw, tw As Single
        If Not Single.TryParse(TxtBeamCellRadius.Text, bw) OrElse Not Single.TryParse(TxtTrussCellRadius.Text, tw) Then
            MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' Every field is overwritten from the controls, so the button BackColors set by the color
        ' pickers are the values that get returned.
        BeamWidth = bw
        TrussWidth = tw
        TrussColor = BtnTrussCellcolr.BackColor
        BeamColor = BtnBeamCellcolr.BackColor
        GangBColor = BtnGBcolr.BackColor
        LunKColor = BtnLKcolr.BackColor
        If GangB.Checked Then
            IsAddGangB = True
        Else
            IsAddGangB = False
        End If

        If LunK.Checked Then
            IsAddLunK = True
        Else
            IsAddLunK = False
        End If
        ' IsDone is set only after all fields are filled, so a caller that sees True gets a
        ' complete set.
        IsDone = True
        Me.Close()

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' The color handlers write their fields immediately, so after a cancel the fields may
        ' still hold newly picked colors; the caller should check IsDone.
        IsDone = False
        Me.Close()
    End Sub

    Private Sub BtnBeamCellcolr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBeamCellcolr.Click
        ' The field changes only when the color dialog returns OK; cancelling it leaves both the
        ' button and the field unchanged.
        Dim d As New ColorDialog
        If d.ShowDialog() = DialogResult.OK Then
            BtnBeamCellcolr.BackColor = d.Color
            BeamColor = BtnBeamCellcolr.BackColor
        End If
    End Sub

    Private Sub BtnTrussCellcolr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTrussCellcolr.Click
        Dim d As New ColorDialog
        If d.ShowDialog() = DialogResult.OK Then
            BtnTrussCellcolr.BackColor = d.Color
            TrussColor = BtnTrussCellcolr.BackColor
        End If
    End Sub

    Private Sub CellSet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Setting Checked here can fire CheckedChanged before the values below are loaded.
        If IsAddGangB = True Then
            GangB.Checked = True
        Else
            GangB.Checked = False
        End If
        If IsAddLunK = True Then
            LunK.Checked = True
        Else
            LunK.Checked = False
        End If

        If LISANFA <> 0 Then            '因为在离散法下没有刚臂和梁轮廓，所以在离散法下不让设置刚臂和梁轮廓的，但在板元法下是不用的。
            GangB.Enabled = False
            LunK.Enabled = False

            TxtBeamCellRadius.Enabled = False
            BtnBeamCellcolr.Enabled = False
        Else
            GangB.Enabled = True
            LunK.Enabled = True

            TxtBeamCellRadius.Enabled = True
            BtnBeamCellcolr.Enabled = True
        End If


        ' Widths are shown with three decimals, e.g. 1.5 becomes "1.500", which confirm parses
        ' back to 1.5.
        TxtBeamCellRadius.Text = Format(BeamWidth, "0.000")
        TxtTrussCellRadius.Text = Format(TrussWidth, "0.000")
        BtnBeamCellcolr.BackColor = BeamColor
        BtnTrussCellcolr.BackColor = TrussColor
        BtnGBcolr.BackColor = GangBColor
        BtnLKcolr.BackColor = LunKColor

        ' CheckedChanged fires only when Checked actually changes, so the color button state is
        ' set here explicitly as well.
        If GangB.Checked Then
            BtnGBcolr.Enabled = True
        Else
            BtnGBcolr.Enabled = False
        End If

        If LunK.Checked Then
            BtnLKcolr.Enabled = True
        Else
            BtnLKcolr.Enabled = False
        End If

    End Sub

    Private Sub GangB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GangB.CheckedChanged
        ' The color button is enabled only while its checkbox is ticked.
        If GangB.Checked Then
            BtnGBcolr.Enabled = True
        Else
            BtnGBcolr.Enabled = False
        End If
    End Sub

    Private Sub LunK_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LunK.CheckedChanged
        If LunK.Checked Then
            BtnLKcolr.Enabled = True
        Else
            BtnLKcolr.Enabled = False
        End If
    End Sub

    Private Sub BtnGBcolr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGBcolr.Click
        ' Same pick-then-store pattern as the beam color: the button shows the color and the field
        ' keeps it.
        Dim d As New ColorDialog
        If d.ShowDialog() = DialogResult.OK Then
            BtnGBcolr.BackColor = d.Color
            GangBColor = BtnGBcolr.BackColor
        End If
    End Sub

    Private Sub BtnLKcolr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLKcolr.Click
        Dim d As New ColorDialog
        If d.ShowDialog() = DialogResult.OK Then
            BtnLKcolr.BackColor = d.Color
            LunKColor = BtnLKcolr.BackColor
        End If
    End Sub
End Class
