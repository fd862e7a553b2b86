' Defines the codes that pick which result quantity is shown for shell, solid, beam and truss
' elements, and a structure that holds display colours and direction choices. It also handles the
' measurement-point checkbox, which redraws whichever result view stressState marks as active
' (modal, stress, displacement or buckling). When the box is checked, the handler reads the point
' colour and radius from the form, redraws with a step factor of 0 and then calls CD3Dchange. When
' it is cleared, it redraws with stressState.Increasefactor and does not call CD3Dchange.
Partial Public Class ShowResult3D
    Inherits Form


#Region "初始化显示设置"
    ''' <summary>
    ''' The members are numbered 1 to 4 in declaration order, because only the first one is given a
    ''' value.
    ''' </summary>
    Private Enum JFDJShellType
        Nx = 1
        Ny
        Nxy
        Dis
    End Enum

    ''' <summary>
    ''' The values run from 1 to 24 without gaps, so Displace is 23 and Modal_show is 24.
    ''' </summary>
    Private Enum ShellshowType
        X_force = 1
        Y_force
        Z_force
        X_moment
        Y_moment
        Z_moment
        X_strain
        Y_strain
        XY_strain
        X_curve
        Y_curve
        XY_curve
        XZ_strain
        YZ_strain
        X_stress
        Y_stress
        XY_stress
        X_curvestress
        Y_curvestress
        XY_curvestress
        XZ_stress
        YZ_stress
        Displace
        Modal_show
    End Enum

    ''' <summary>
    ''' The stress codes run from 1 to 8, and the displacement and modal codes are pinned at 9 and
    ''' 10.
    ''' </summary>
    Private Enum ElewshowType
        X_stress = 1
        Y_stress
        Z_stress
        XY_stress
        YZ_stress
        XZ_stress
        Max_mainStrs
        Min_mainStrs
        Displace_show = 9
        modal_show
    End Enum

    ''' <summary>
    ''' Codes 7 and 8 are unused, so displacement and modal views keep the same 9 and 10 codes as
    ''' solid elements.
    ''' </summary>
    Private Enum BmshowType
        R_Force = 1
        S_Force
        T_Force
        R_Moment
        S_Moment
        T_Moment
        Displace_show = 9
        modal_show
    End Enum

    ''' <summary>
    ''' Codes 4 to 8 are unused, which lines up displacement and modal views at 9 and 10 for every
    ''' element kind.
    ''' </summary>
    Private Enum TrushowType
        Force = 1
        Stress
        Strain
        Displace_show = 9
        modal_show
    End Enum

    Public Structure JIEGUODINFOR
        Dim BoundryColor As Color
        Dim WYDISTYPE As Integer '0X1Y2Z
        Dim LGDISTYPE As Integer '0X1Y2Z3SUM4ALL
        Dim CellIDColor As Color
        Dim NodeIDColor As Color
        Dim SecDYColor As Color
        ''' <summary>
        ''' The caller sets only the boundary colour and the two direction choices. Cell IDs default
        ''' to red, node IDs to yellow and sections to red.
        ''' </summary>
        Public Sub New(ByVal _boundrycolor As Color, ByVal _wydistype As Integer, ByVal _lgdistype As Integer)
            BoundryColor = _boundrycolor
            WYDISTYPE = _wydistype
            LGDISTYPE = _lgdistype
            CellIDColor = Color.Red
            NodeIDColor = Color.Yellow
            SecDYColor = Color.Red
        End Sub
    End Structure

#End Region

    Private Sub CDShow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CDShow.CheckedChanged

        ' A runtime error up to the radius conversion jumps to Line1 and shows the radius warning;
        ' errors raised by the redraw calls below are not handled here.
        On Error GoTo Line1

        Dim Stepfactor As Single
        ' This is read before the branch because only the unchecked path passes it to the redraw
        ' calls. The checked path passes 0 instead.
        Stepfactor = stressState.Increasefactor

        If CDShow.Checked = True Then
            CD3D_Color = CD3Dbutton.BackColor
            ' The text is converted to the radius field, so non-numeric input fails here and sends
            ' control to Line1.
            CD3D_Radius = CD3D_TextBox.Text
            On Error GoTo 0
            '显示或者关闭测点，需要更新显示
            If stressState.IsshowModal Then
                '显示模态，暂时只考虑全显示
                curElement.UpdateQLJCModelWithModal(ProgressBar, stressState.TimeStep, 0, ProgressBar1)
            ElseIf stressState.IsShowStressCloud Then
                ' The array has three slots, 0 to 2. Slot 0 becomes 1 only when Showtype is 2 and
                ' stays 0 otherwise. Slot 1 takes the combo index, which is -1 if nothing is
                ' selected. Slot 2 stays 0.
                Dim fstyleindex(2) As Integer
                If Showtype = 1 Then fstyleindex(0) = 0
                If Showtype = 2 Then fstyleindex(0) = 1
                fstyleindex(1) = cboxAimstress.SelectedIndex
                ' A positive LISANFA sends the combined path with zero beam and truss force types.
                ' Otherwise beam and truss targets go separately.
                If LISANFA > 0 Then
                    curElement.UpdateQLJCModelWithStress(ProgressBar, stressState.TimeStep, 0, stressState.AimStress, CType(0, openglFramework.BeamForceType), CType(0, openglFramework.TrussForceType), fstyleindex, ProgressBar1, Isaddzz)
                Else
                    '梁单元和桁架单元分开计算的时候
                    curElement.UpdateLingGeModeWithStress(ProgressBar, stressState.TimeStep, 0, stressState.BeamAimStress, stressState.TrussAimStess, ProgressBar1, Isaddzz, isshowbeam)
                End If
            ElseIf stressState.IsShowDisCloud Then
                curElement.UpdateQLJCModelWithDisplace(ProgressBar, stressState.TimeStep, 0, ProgressBar1, Isaddzz)
            ElseIf stressState.IsShowBucklingCloud Then
                curElement.UpdateQLJCModelWithBuckling(ProgressBar, stressState.TimeStep, 0, ProgressBar1)
            End If

            ' This runs only after a checked redraw, and it applies the radius and colour just
            ' read from the form.
            CD3Dchange(CDrow, CD3D_Radius, CD3D_Color, True)
        Else
            On Error GoTo 0
            If stressState.IsshowModal Then
                '显示模态，暂时只考虑全显示
                curElement.UpdateQLJCModelWithModal(ProgressBar, stressState.TimeStep, Stepfactor, ProgressBar1)
            ElseIf stressState.IsShowStressCloud Then
                Dim fstyleindex(2) As Integer
                If Showtype = 1 Then fstyleindex(0) = 0
                If Showtype = 2 Then fstyleindex(0) = 1
                fstyleindex(1) = cboxAimstress.SelectedIndex
                If LISANFA > 0 Then
                    curElement.UpdateQLJCModelWithStress(ProgressBar, stressState.TimeStep, Stepfactor, stressState.AimStress, CType(0, openglFramework.BeamForceType), CType(0, openglFramework.TrussForceType), fstyleindex, ProgressBar1, Isaddzz)
                Else
                    '梁单元和桁架单元分开计算的时候
                    curElement.UpdateLingGeModeWithStress(ProgressBar, stressState.TimeStep, Stepfactor, stressState.BeamAimStress, stressState.TrussAimStess, ProgressBar1, Isaddzz, isshowbeam)
                End If
            ElseIf stressState.IsShowDisCloud Then
                curElement.UpdateQLJCModelWithDisplace(ProgressBar, stressState.TimeStep, Stepfactor, ProgressBar1, Isaddzz)
            ElseIf stressState.IsShowBucklingCloud Then
                curElement.UpdateQLJCModelWithBuckling(ProgressBar, stressState.TimeStep, Stepfactor, ProgressBar1)
            End If
        End If
        ' Returning here keeps a normal run from falling into the warning code below the label.
        Return
Line1:
        Beep()
        MsgBox("三维测点半径输入有误!", vbOKOnly + MsgBoxStyle.Information, "桥梁荷载试验分析系统——BLT")
        Return
    End Sub

End Class
