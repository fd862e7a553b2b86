' Builds the 3D preview model in curElement from element data that SET3D.GetModel loads into
' XYZ_Ele. Before the model is read it checks that section properties were computed, then runs a
' save, conversion and reload sequence. Nodes go in first, with their Z constraints. Beam,
' cable/truss, solid and shell elements follow, and each group becomes its own numbered series
' with its own colour.
Imports Geometry
Imports System.Runtime.CompilerServices
Partial Module Assistance
#Region "三维显示模块"

    ''' <summary>
    ''' Returns True only when every node and element is accepted. Node failures set False
    ''' explicitly, and the other early exits return False by the Boolean default.
    ''' </summary>
    Public Function Get3DMxData() As Boolean
        Call SAVEBAK()
        ' Preview needs LISANFA or KJLGJM to be nonzero. When both are zero, the user is sent back
        ' to the calculation screen and the function returns False.
        If LISANFA = 0 And KJLGJM = 0 Then
            Call PROSTOP()
            MsgBox("未计算空间梁格截面特性计算不能三维预览，请返回计算界面！", 0, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End If
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Call SAVEBAK()
        Call lineandface.Change_To_Gda()
        Call SAVEG10BAK()
        Call OPENBLTBAK()
        ' If the model cannot be read, control jumps to label 10 at the end, so the function
        ' returns False with no message here.
        If SET3D.GetModel(True, JMWGLX, XYZ_Ele) = False Then GoTo 10
        '读取节点信息并给3D模型赋节点空间坐标
        Dim I, J As Integer
        For I = 1 To XYZ_Ele.Node
            Dim TempNode As New Point3D(XYZ_Ele.X(I), XYZ_Ele.Y(I), XYZ_Ele.Z(I))
            If curElement.AddNodeValue(I, TempNode) = False Then
                Beep()
                MsgBox(I & " 节点坐标错误!", 0, "3D显示模块")
                Get3DMxData = False
                Exit Function
            End If

            '读施加的边界条件
            If XYZ_Ele.Restrict(I) = -1 Then  'Z方向边界条件
                If curElement.AddConstraintValue(New Vector(0, 0, -1), TempNode) = False Then
                    Beep()
                    MsgBox(I & " 节点约束错误!", 0, "3D显示模块")
                    Get3DMxData = False
                    Exit Function
                End If
            End If
        Next

        '读梁单元信息并给3D模型赋梁单元数值
        Dim t1, t2, t3, t4, t5, t6 As Single
        Dim k2, cn2 As Int32
        ' t is a running row index across all groups of one family, starting at -1 so the first
        ' element reads row 0. For example, beam groups of 3 and 2 elements use rows 0–2 and then
        ' 3–4. It resets to -1 for each family.
        Dim t As Int32 = -1
        ' GrupNum keeps increasing through all four families, so every series number is distinct
        ' even though group names restart at 0 in each family.
        Dim GrupNum As Int32 = 0
        Dim cn As Int32 = 0
        ' Bkn numbers beams from 1 across all groups and is passed as the element number. Tkn, Skn
        ' and Hkn do the same for the other families.
        OUTJSS.Bkn = 0
        Dim nColor As System.Drawing.Color = SetColor(2)
        Dim ElemType As BeamElemt
        For J = 0 To XYZ_Ele.BeamGN
            GrupNum += 1
            curElement.AddSolidSerie(GrupNum, "梁单元组" & J)
            ' Groups whose name contains "刚臂" are added as GangBe elements, and all other groups
            ' as ordinary beams.
            If InStr(XYZ_Ele.BeamGroupS(J), "刚臂") > 0 Then
                ElemType = BeamElemt.GangBe
            Else
                ElemType = BeamElemt.BeamEle
            End If
            For I = 1 To XYZ_Ele.BeamGroup(J)
                t += 1
                cn += 1
                OUTJSS.Bkn += 1
                ' Column 3 of row t selects the section record, and columns 0–2 are passed as the
                ' beam's nodes.
                t1 = XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(t, 3)).W
                t2 = XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(t, 3)).H
                t3 = XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(t, 3)).Wb
                t4 = XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(t, 3)).Y
                t5 = XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(t, 3)).X
                t6 = XYZ_Ele.BeamCJ(XYZ_Ele.BeamN3(t, 3)).Xb
                ' Section values are passed in the order Y, X, Xb, W, Wb, H, not the order they
                ' were read.
                If curElement.AddBeam(GrupNum, OUTJSS.Bkn, XYZ_Ele.BeamN3(t, 0), XYZ_Ele.BeamN3(t, 1), _
                                           XYZ_Ele.BeamN3(t, 2), t4, t5, t6, t1, t3, t2, nColor, ElemType) = False Then
                    Beep()
                    PROSTOP()
                    MsgBox("梁单元" & J & "组" & I & "单元构造错误!", 0, "3D显示模块")
                    Exit Function
                End If
            Next
        Next
        curElement.AddAllNodeNum("梁单元", XYZ_Ele.BeamNode)
        curElement.LISANFA = LISANFA
        If t = -1 Then
            k2 = 1
        Else
            k2 = t + 1
        End If
        If XYZ_Ele.BeamGN < 0 Then cn2 = 0 Else cn2 = XYZ_Ele.BeamGN
        '读索杆单元信息并给3D模型赋索杆单元数值
        Dim t7 As Single    '实常数面积
        t = -1
        OUTJSS.Tkn = 0
        nColor = SetColor(1)
        For J = 0 To XYZ_Ele.TrussGN
            GrupNum += 1
            curElement.AddSolidSerie(GrupNum, "索杆单元组" & J)

            ' The drawn size is the square root of the group area, capped at 0.1. An area of
            ' 0.0004 gives 0.02, while 0.04 gives 0.2, which is cut to 0.1.
            t7 = Math.Sqrt(XYZ_Ele.TrussGroupA(J)) '实常数面积
            If t7 > 0.1 Then t7 = 0.1
            For I = 1 To XYZ_Ele.TrussGroup(J)
                t += 1
                cn += 1
                OUTJSS.Tkn += 1
                If curElement.AddTruss(GrupNum, OUTJSS.Tkn, XYZ_Ele.TrussN1(t), _
                                       XYZ_Ele.TrussN2(t), t7, nColor) = False Then
                    Beep()
                    PROSTOP()
                    MsgBox("索杆单元" & J & "组" & I & "单元构造错误!", 0, "3D显示模块")
                    Exit Function
                End If
            Next
        Next
        '读（SOLID45）实体单元信息并给3D模型赋实体单元数值
        t = -1
        OUTJSS.Skn = 0
        nColor = YuLinfor.ModelColor
        For J = 0 To XYZ_Ele.SolidGN
            GrupNum += 1
            curElement.AddSolidSerie(GrupNum, "实体单元组" & J)
            For I = 1 To XYZ_Ele.SolidGroup(J)
                t += 1
                cn += 1
                OUTJSS.Skn += 1
                ' Twelve columns, 0 to 11, of each solid row are passed.
                If curElement.AddSolid(GrupNum, OUTJSS.Skn, XYZ_Ele.SolidN8(t, 0), XYZ_Ele.SolidN8(t, 1), _
                                       XYZ_Ele.SolidN8(t, 2), XYZ_Ele.SolidN8(t, 3), XYZ_Ele.SolidN8(t, 4), _
                                       XYZ_Ele.SolidN8(t, 5), XYZ_Ele.SolidN8(t, 6), XYZ_Ele.SolidN8(t, 7), _
                                       XYZ_Ele.SolidN8(t, 8), XYZ_Ele.SolidN8(t, 9), XYZ_Ele.SolidN8(t, 10), XYZ_Ele.SolidN8(t, 11), nColor) = False Then
                    Beep()
                    PROSTOP()
                    MsgBox("实体单元" & J & "组" & I & "单元构造错误!", 0, "3D显示模块")
                    Exit Function
                End If
            Next
        Next
        t = -1
        OUTJSS.Hkn = 0
        nColor = SetColor(4)
        For J = 0 To XYZ_Ele.ShellGN
            GrupNum += 1
            curElement.AddSolidSerie(GrupNum, "板壳单元组" & J)
            For I = 1 To XYZ_Ele.ShellGroup(J)
                t += 1
                cn += 1
                OUTJSS.Hkn += 1
                ' Columns 1–4 are the shell's nodes, and column 0 is scaled by 0.001, so 200
                ' becomes 0.2.
                If curElement.Addshell(GrupNum, OUTJSS.Hkn, XYZ_Ele.ShellN4(t, 1), XYZ_Ele.ShellN4(t, 2), _
                                       XYZ_Ele.ShellN4(t, 3), XYZ_Ele.ShellN4(t, 4), XYZ_Ele.ShellN4(t, 0) * 0.001, nColor) = False Then
                    Beep()
                    PROSTOP()
                    MsgBox("板壳单元" & J & "组" & I & "单元构造错误!", 0, "3D显示模块")
                    Exit Function
                End If
            Next
        Next
        ' Reached only when every element of every family was added.
        Get3DMxData = True
10:
    End Function

#End Region
End Module
