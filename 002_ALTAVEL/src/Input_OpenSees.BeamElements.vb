' Writes the model's beam elements to an OpenSees input file. For each beam, a geomTransf line is
' built from the plane through its three nodes, then an elasticBeamColumn line is written. Element
' numbers continue from the caller's LkN, which is advanced by reference. Module-level
' beamNumStart, beamNumEnd, dict_beam_E, dict_beam_gravity and eleload keep per-element data for
' later steps.
Partial Module Input_OpenSees

    Sub Input_OPSE_Beam(ByVal f As Integer, ByRef LkN As Integer, ByVal XYZ_ELE As Object)
        '输入所有梁单元
        Dim i, j, k As Integer
        Dim BeamCJi, num_M As Integer
        Dim mass, h As Single
        Dim v_normal As Geometry.Vector
        Dim cir_Node(), cir_dof() As Integer
        Dim point1, point2, point3 As Geometry.Point3D
        Dim line_length As Single
        Dim FOR_label As Integer
        Dim AreaFactor As Single = 0.2 '计算时要单独乘以2
        Dim BeamGoupData As New ArrayList
        Dim tempjzy As Integer
        k = -1
        tempjzy = LkN
        If XYZ_ELE.BeamGN <> -1 Then
            beamNumStart = 1
        End If
        FOR_label = 0
        '设定六个节点的约束条件，全部固结
        ReDim cir_Node(5), cir_dof(5)
        For i = 0 To 5
            cir_Node(i) = i
            cir_dof(i) = 0
        Next i
        k = -1
        num_M = 6
        k = -1
        LkN = tempjzy
        ' Groups whose name contains the rigid-link text are skipped without advancing k, so
        ' BeamN3 row k counts only beams in the other groups.
        For j = 0 To XYZ_ELE.BeamGN
            If InStr(XYZ_ELE.BeamGroupS(j), "连接刚臂") > 0 Then '如果是协刚臂则继续循环
                Continue For
            End If
            For i = 1 To XYZ_ELE.BeamGroup(j)
                k = k + 1
                LkN = LkN + 1
                ' FOR_label goes up twice per beam, so transform tags run 2, 4, 6 and each beam
                ' has its own.
                FOR_label = FOR_label + 1
                BeamCJi = XYZ_ELE.BeamN3(k, 3)
                '(mpa) E' - Young's modulus
                h = XYZ_ELE.BeamCJ(BeamCJi).E / (2.0 * (1 + AreaFactor))
                ' With D = 25 and A = 0.5, mass is about 1.276, and the eleload entry is 0.01·D·A
                ' = 0.125.
                mass = XYZ_ELE.BeamCJ(BeamCJi).D * XYZ_ELE.BeamCJ(BeamCJi).A / 9.8 ' 'kN 转化为kg
                eleload.Add(0.01 * mass * 9.8)
                '最前面的0.01表示为1m的reference长度（同距离有关），所以为1m的节点力
                If Not dict_beam_E.ContainsKey(LkN) Then
                    dict_beam_E.Add(LkN, XYZ_ELE.BeamCJ(BeamCJi).E)
                End If
                point1 = New Geometry.Point3D _
                (XYZ_ELE.X(XYZ_ELE.BeamN3(k, 0)), XYZ_ELE.Y(XYZ_ELE.BeamN3(k, 0)), XYZ_ELE.Z(XYZ_ELE.BeamN3(k, 0)))
                point2 = New Geometry.Point3D _
                (XYZ_ELE.X(XYZ_ELE.BeamN3(k, 1)), XYZ_ELE.Y(XYZ_ELE.BeamN3(k, 1)), XYZ_ELE.Z(XYZ_ELE.BeamN3(k, 1)))
                point3 = New Geometry.Point3D _
                (XYZ_ELE.X(XYZ_ELE.BeamN3(k, 2)), XYZ_ELE.Y(XYZ_ELE.BeamN3(k, 2)), XYZ_ELE.Z(XYZ_ELE.BeamN3(k, 2)))
                ' The plane normal through both end nodes and the third node becomes the
                ' transform's orientation vector.
                v_normal = GetnormaleofPlane(point1, point2, point3)
                line_length = Calculate_Length(point1, point2)
                If Not dict_beam_gravity.ContainsKey(LkN) Then
                    dict_beam_gravity.Add(LkN, mass * 9.81)
                End If
                FOR_label = FOR_label + 1
                PrintLine(f, "geomTransf Linear  " & FOR_label & " " & v_normal.x & " " & v_normal.y & " " & v_normal.z)
                PrintLine(f, "element elasticBeamColumn   " & LkN & "  " & XYZ_ELE.BeamN3(k, 0) & "  " & XYZ_ELE.BeamN3(k, 1) & "  " & XYZ_ELE.BeamCJ(BeamCJi).A & "  " & XYZ_ELE.BeamCJ(BeamCJi).E & "  " & h & "  " & XYZ_ELE.BeamCJ(BeamCJi).J0 & "  " & XYZ_ELE.BeamCJ(BeamCJi).Jy & "  " & XYZ_ELE.BeamCJ(BeamCJi).Jx & " " & FOR_label & " -mass " & mass)
            Next
        Next
        ' Marks the last element number written.
        beamNumEnd = LkN
    End Sub

End Module
