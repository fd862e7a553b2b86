' Distributes a single-direction point force at (yy, zz) onto the element nodes found by
' FindNode4X. Each load entry is appended as a CSI row holding a node index, a code (1 for the
' force share, 5 and 6 for offset terms) and an integer value, with kJ advanced before each write
' so that it always points at the last filled row. Two nodes share the force by inverse distance;
' with four nodes it is split twice, first between two edge points and then between each edge's
' nodes.
Partial Module OUTJFDJ
    Sub AddForceX(ByRef kJ As Integer, ByVal xx As Single, ByVal yy As Single, ByVal zz As Single, ByVal Force As Single, ByRef XYZ_Ele As Object, ByRef CSI(,) As Integer)
        '增加 单向力
        Dim C23 As Single
        Dim fA(3) As Single
        Dim i As Integer
        Dim NF(3) As Integer
        Dim NN As Integer
        Dim FF As Integer
        Dim Y1(1) As Single
        Dim Z1(1) As Single

        ' Force is scaled by 1000 and rounded to an integer, so loads or shares of 10 units or
        ' less are dropped here and by the later checks.
        FF = 1000 * Force

        If Math.Abs(FF) < 10 Then Exit Sub
        ' NF(2) = -2 marks the case where only nodes 0 and 1 carry the load.
        FindNode4X(NF, xx, yy, zz, XYZ_Ele)
        '单向力，在壳上只传递局部坐标系的x向的力
        If NF(2) = -2 Then
            For i = 0 To 1
                fA(i) = Distance3D(xx, yy, zz, XYZ_Ele.X(NF(i)), XYZ_Ele.Y(NF(i)), XYZ_Ele.Z(NF(i)))
                ' A point within 0.005 of a node puts all of FF on that node and skips the
                ' splitting.
                If fA(i) < 0.005 Then
                    kJ = kJ + 1
                    CSI(kJ, 0) = NF(i)
                    CSI(kJ, 1) = 1
                    CSI(kJ, 2) = FF
                    Exit Sub
                End If
            Next
            ' Only the foot of the projection, Y1(0) and Z1(0), is used; the returned value is
            ' overwritten below.
            C23 = DianXianJu2(yy, zz, XYZ_Ele.Y(NF(0)), XYZ_Ele.Z(NF(0)), XYZ_Ele.Y(NF(1)), XYZ_Ele.Z(NF(1)), Y1(0), Z1(0))

            fA(0) = Distance2D(Y1(0), Z1(0), XYZ_Ele.Y(NF(0)), XYZ_Ele.Z(NF(0)))

            fA(1) = Distance2D(Y1(0), Z1(0), XYZ_Ele.Y(NF(1)), XYZ_Ele.Z(NF(1)))


            ' Node 0 gets FF times the far distance over the total: with FF = 1000 and the foot
            ' 0.3 from node 0 and 0.7 from node 1, node 0 gets 700 and node 1 gets 300.
            C23 = fA(0) + fA(1)
            '按照新的写法，最后加的才是需要的命令
            NN = FF * fA(1) / C23
            If Math.Abs(NN) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NF(0)
                CSI(kJ, 1) = 1
                CSI(kJ, 2) = NN
                ' A free node also gets code 5 and code 6 entries, each equal to the share times
                ' that node's z or y offset from the point when the offset exceeds 0.005.
                If XYZ_Ele.Free(NF(0)) Then
                    If Math.Abs(XYZ_Ele.Z(NF(0)) - zz) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NF(0)
                        CSI(kJ, 1) = 5
                        CSI(kJ, 2) = NN * (zz - XYZ_Ele.Z(NF(0)))
                    End If
                    If Math.Abs(XYZ_Ele.Y(NF(0)) - yy) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NF(0)
                        CSI(kJ, 1) = 6
                        CSI(kJ, 2) = NN * (XYZ_Ele.Y(NF(0)) - yy)
                    End If
                End If
            End If
            ' The second node takes the remainder, so the two shares add up to FF before the size
            ' checks.
            NN = FF - NN
            If Math.Abs(NN) > 10 Then
                kJ = kJ + 1
                CSI(kJ, 0) = NF(1)
                CSI(kJ, 1) = 1
                CSI(kJ, 2) = NN
                If XYZ_Ele.Free(NF(1)) Then
                    If Math.Abs(XYZ_Ele.Z(NF(1)) - zz) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NF(1)
                        CSI(kJ, 1) = 5
                        CSI(kJ, 2) = NN * (zz - XYZ_Ele.Z(NF(1)))
                    End If
                    If Math.Abs(XYZ_Ele.Y(NF(1)) - yy) > 0.005 Then
                        kJ = kJ + 1
                        CSI(kJ, 0) = NF(1)
                        CSI(kJ, 1) = 6
                        CSI(kJ, 2) = NN * (XYZ_Ele.Y(NF(1)) - yy)
                    End If
                End If
            End If
            Exit Sub
        End If


        C23 = DianXianJu2(yy, zz, XYZ_Ele.Y(NF(0)), XYZ_Ele.Z(NF(0)), XYZ_Ele.Y(NF(1)), XYZ_Ele.Z(NF(1)), Y1(0), Z1(0))
        ' A second point on the line through nodes 2 and 3 is derived from the foot and the load
        ' point; FF is split between the two points by inverse distance.
        JiaoDian2Line(Y1(1), Z1(1), Y1(0), Z1(0), yy, zz, XYZ_Ele.Y(NF(2)), XYZ_Ele.Z(NF(2)), XYZ_Ele.Y(NF(3)), XYZ_Ele.Z(NF(3)))
        '单向板，板上的力要先分配到形心
        fA(0) = Distance2D(yy, zz, Y1(0), Z1(0))
        fA(1) = Distance2D(yy, zz, Y1(1), Z1(1))
        C23 = fA(0) + fA(1)
        fA(2) = CInt(FF * fA(1) / C23)
        fA(3) = FF - fA(2)

        fA(0) = Distance2D(Y1(0), Z1(0), XYZ_Ele.Y(NF(0)), XYZ_Ele.Z(NF(0)))
        fA(1) = Distance2D(Y1(0), Z1(0), XYZ_Ele.Y(NF(1)), XYZ_Ele.Z(NF(1)))
        C23 = fA(0) + fA(1)
        ' Each edge share is split again between that edge's two nodes; this path writes no code 5
        ' or 6 entries.
        NN = fA(2) * fA(1) / C23
        If Math.Abs(NN) > 10 Then
            kJ = kJ + 1
            CSI(kJ, 0) = NF(0)
            CSI(kJ, 1) = 1
            CSI(kJ, 2) = NN
        End If
        NN = fA(2) - NN
        If Math.Abs(NN) > 10 Then
            kJ = kJ + 1
            CSI(kJ, 0) = NF(1)
            CSI(kJ, 1) = 1
            CSI(kJ, 2) = NN
        End If

        fA(0) = Distance2D(Y1(1), Z1(1), XYZ_Ele.Y(NF(2)), XYZ_Ele.Z(NF(2)))
        fA(1) = Distance2D(Y1(1), Z1(1), XYZ_Ele.Y(NF(3)), XYZ_Ele.Z(NF(3)))
        C23 = fA(0) + fA(1)
        NN = fA(3) * fA(1) / C23
        If Math.Abs(NN) > 10 Then
            kJ = kJ + 1
            CSI(kJ, 0) = NF(2)
            CSI(kJ, 1) = 1
            CSI(kJ, 2) = NN
        End If
        NN = fA(3) - NN
        If Math.Abs(NN) > 10 Then
            kJ = kJ + 1
            CSI(kJ, 0) = NF(3)
            CSI(kJ, 1) = 1
            CSI(kJ, 2) = NN
        End If
    End Sub

End Module
