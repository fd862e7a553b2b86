' Converts a concentrated load at a point into integer nodal load rows in CSI, working in the Y–Z
' projection of the model. AddForceX asks FindNode4X for the element nodes nearest the point.
' FindNode4X searches solid faces and shell quadrilaterals, then lets FindNode4BT replace the
' result with a nearer beam or cable truss. k4(2) = -2 marks a two-node (line) result; otherwise
' k4(0..3) holds four nodes around the point. AddForceX splits the scaled force between those
' nodes by inverse distance, and adds lever-arm rows for free nodes in the line case. FindNode4Y
' does the same search in the X–Z projection.
Imports Microsoft.VisualBasic.ControlChars
Imports System.io
Imports System.Math
Imports System.String
Imports Microsoft.VisualBasic.VBMath

Partial Module OUTJFDJ


    ''' <summary>
    ''' Refines the nearest-element search with beams and then cable trusses, writing the winning
    ''' end nodes to k4(0..1) and the element kind and index to kL and kM (2 for beam, 3 for truss).
    ''' Returns True only when the point lies within 0.009 of a beam midpoint or a truss line;
    ''' callers then treat it as a two-node result.
    ''' </summary>
    Public Function FindNode4BT(ByRef kL As Integer, ByRef kM As Integer, ByVal DD As Double, ByRef k4() As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByRef XYZ_Ele As XYZ_Element) As Boolean
        Dim x0 As Double, y0 As Double, z0 As Double, H1 As Double, Ddh As Double
        Dim error203 As Boolean = True
        Dim k As Integer, j As Integer

        ' Elements are numbered contiguously across groups, so this running counter is the row
        ' index into BeamN3 for group i, member j.
        Dim k2 As Integer = -1

        ' Every beam group, 0 to BeamGN, is scanned.
        For i As Integer = 0 To XYZ_Ele.BeamGN
            For j = 1 To XYZ_Ele.BeamGroup(i)
                k2 += 1

                ' A beam is ranked by the distance from the point to its midpoint, not to its
                ' axis.
                x0 = 0.5 * (XYZ_Ele.X(XYZ_Ele.BeamN3(k2, 0)) + XYZ_Ele.X(XYZ_Ele.BeamN3(k2, 1)))
                y0 = 0.5 * (XYZ_Ele.Y(XYZ_Ele.BeamN3(k2, 0)) + XYZ_Ele.Y(XYZ_Ele.BeamN3(k2, 1)))
                z0 = 0.5 * (XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 0)) + XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 1)))
                Ddh = Distance3D(xx, yy, zz, x0, y0, z0)
                ' DD arrives as the caller's best solid/shell distance, so a beam wins only if its
                ' midpoint is closer still; being ByVal, the caller's copy is not updated.
                If DD > Ddh Then
                    DD = Ddh
                    k4(0) = XYZ_Ele.BeamN3(k2, 0)
                    k4(1) = XYZ_Ele.BeamN3(k2, 1)
                    kL = 2 : kM = k2    '梁单元    
                    ' Within 0.009 the point counts as sitting on the beam, so the truss search is
                    ' skipped.
                    If DD < 0.009 Then
                        Return error203
                    End If
                End If
            Next j

        Next i

        Dim mm As Integer = 1, nn As Integer = 1, ic As Integer = 0, Num As Integer = 0
        ' The returned value is not used further; x0 is only read again in the following test.
        Dim quanduc As Double = JieMianKuanDu(mm, nn, ic, Num, x0)


        ' DD is compared with x0 as it stands after the JieMianKuanDu call; when k4(1) is positive
        ' and DD is below it, the truss search is skipped and False is returned.
        If k4(1) > 0 And DD < x0 Then '节点与梁单元重合,梁主节点
            error203 = False
        Else
            ''桁架单元节点

            Dim k3 As Integer = -1
            ' Tracks the nearest truss midpoint across all cable groups, so only a truss closer
            ' than every earlier one is tested against the line distance.
            Dim Dd1 As Double = 1000
            Dim k1 As Integer
            For i As Integer = 0 To XYZ_Ele.TrussGN
                ' Only groups whose name contains "拉索" take part; the other groups are just
                ' stepped over.
                If InStr(XYZ_Ele.TrussGroupS(i), "拉索") > 0 Then
                    ' The group's capture radius is the square root of its area value; it is reset
                    ' for each group, so it replaces the caller's distance here.
                    DD = Sqrt(Abs(XYZ_Ele.TrussGroupA(i)))

                    For j = 1 To XYZ_Ele.TrussGroup(i)
                        k3 += 1
                        x0 = 0.5 * (XYZ_Ele.X(XYZ_Ele.TrussN2(k3, 0)) + XYZ_Ele.X(XYZ_Ele.TrussN2(k3, 1)))
                        y0 = 0.5 * (XYZ_Ele.Y(XYZ_Ele.TrussN2(k3, 0)) + XYZ_Ele.Y(XYZ_Ele.TrussN2(k3, 1)))
                        z0 = 0.5 * (XYZ_Ele.Z(XYZ_Ele.TrussN2(k3, 0)) + XYZ_Ele.Z(XYZ_Ele.TrussN2(k3, 1)))
                        Ddh = Distance3D(xx, yy, zz, x0, y0, z0)

                        ' Example: midpoint 0.3 away beats Dd1 = 1000, then H1 = 0.05 is below a
                        ' radius of sqrt(0.04) = 0.2, so this truss wins.
                        If Ddh < Dd1 Then
                            Dd1 = Ddh
                            H1 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.TrussN2(k3, 0)), XYZ_Ele.Y(XYZ_Ele.TrussN2(k3, 0)), XYZ_Ele.Z(XYZ_Ele.TrussN2(k3, 0)), XYZ_Ele.X(XYZ_Ele.TrussN2(k3, 1)), XYZ_Ele.Y(XYZ_Ele.TrussN2(k3, 1)), XYZ_Ele.Z(XYZ_Ele.TrussN2(k3, 1)))
                            If H1 < DD Then
                                DD = H1
                                k4(0) = XYZ_Ele.TrussN2(k3, 0)
                                k4(1) = XYZ_Ele.TrussN2(k3, 1)
                                kL = 3 : kM = k3    '桁架单元    
                                If DD < 0.009 Then
                                    Return error203
                                End If
                            End If
                        End If
                    Next j
                Else
                    ' Skipped groups still advance k3 so that it stays aligned with TrussN2 rows.
                    k3 += XYZ_Ele.TrussGroup(i)
                End If
            Next i

            ' Reaching here means no element lies within 0.009 of the point, so the caller goes on
            ' to complete the node set.
            error203 = False

        End If

        Return error203

    End Function


    ''' <summary>
    ''' Finds the nodes to receive a load at (xx, yy, zz) using the Y–Z projection. The result is a
    ''' two-node edge (k4(2) = -2) or four nodes: two more chosen from a solid, the four corners of
    ''' a shell, or two beam nodes joined at the found pair.
    ''' </summary>
    Public Sub FindNode4X(ByRef k4() As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByRef XYZ_Ele As XYZ_Element)

        Dim kL As Integer, kM As Integer
        Dim x0 As Double, y0 As Double, z0 As Double, H1 As Double, Ddh As Double
        ' 1000 acts as "nothing found yet"; any real edge distance replaces it.
        Dim DD As Double = 1000

        Dim k2 As Integer = -1
        Dim i As Integer, j As Integer, K As Integer, Ks As Integer, KJ3(3) As Integer, DianS As Integer, I3 As Integer
        For ss As Integer = 0 To XYZ_Ele.SolidGN
            For j = 1 To XYZ_Ele.SolidGroup(ss)
                k2 += 1
                '查找立体单元                 
                For i = 0 To 5
                    ' Ele3D_BH fills KJ3 with the four local corner numbers of face i of the
                    ' eight-node solid.
                    SolidEle.Ele3D_BH(i, KJ3)
                    ' Only faces whose Y–Z projection contains (yy, zz) are considered, so the
                    ' load line must pass through the face.
                    If QUYU(yy, zz, XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(0))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(0))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(1))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(2))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(3))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(3)))) = True Then
                        For K = 0 To 3
                            ' Wraps 3 back to 0 so that the four edges close the face loop.
                            Ks = K + 1 : If Ks > 3 Then Ks = 0
                            ' Edges that collapse to a point in Y–Z (edges parallel to X) are
                            ' skipped, since they cannot bracket the point in this projection.
                            If Distance2D(XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(Ks))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(Ks)))) > 0.009 Then

                                H1 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(Ks))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(Ks))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(Ks))))
                                If DD > H1 Then
                                    DD = H1
                                    k4(0) = XYZ_Ele.SolidN8(k2, KJ3(K))
                                    k4(1) = XYZ_Ele.SolidN8(k2, KJ3(Ks))
                                    kL = 0 : kM = k2    '立体单元
                                    If DD < 0.009 Then
                                        ' Within 0.009 of an edge the point is treated as lying on
                                        ' it, so the two edge nodes suffice.
                                        GoTo G1
                                    End If
                                End If
                            End If
                        Next K
                    End If
                Next i

            Next j
        Next ss

        ' Shells have their own numbering, so the running index restarts.
        k2 = -1
        For ss As Integer = 0 To XYZ_Ele.ShellGN
            For j = 1 To XYZ_Ele.ShellGroup(ss)

                k2 += 1
                ' Shell corners are read from ShellN4 columns 1 to 4; column 0 is not used by this
                ' search.
                If QUYU(yy, zz, XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, 1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, 2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 2)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, 3)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 3)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, 4)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 4))) = True Then
                    For K = 1 To 4
                        Ks = K + 1 : If Ks > 4 Then Ks = 1
                        H1 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.ShellN4(k2, K)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, K)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, K)), XYZ_Ele.X(XYZ_Ele.ShellN4(k2, Ks)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, Ks)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, Ks)))
                        If DD > H1 Then
                            DD = H1
                            k4(0) = XYZ_Ele.ShellN4(k2, K)
                            k4(1) = XYZ_Ele.ShellN4(k2, Ks)
                            kL = 1 : kM = k2    '板单元
                            If DD < 0.009 Then
                                GoTo G1
                            End If
                        End If
                    Next K

                End If


            Next j
        Next ss


        '梁单元  
        If FindNode4BT(kL, kM, DD, k4, xx, yy, zz, XYZ_Ele) = True Then
            ' True from FindNode4BT means the point lies on a beam or cable, so only the two nodes
            ' in k4(0..1) are kept.
            GoTo G1
        End If

        ' For a solid, k4(2) and k4(3) become the nodes of the same element whose X is nearest to
        ' that of k4(0), giving a face across the load direction.
        If kL = 0 Then '立体单元
            For Ks = 1 To 2
                DD = 1000
                For K = 0 To 7
                    ' Nodes already chosen in k4(0..Ks) are skipped, so each pass adds a different
                    ' node.
                    For I3 = 0 To Ks
                        If XYZ_Ele.SolidN8(kM, K) = k4(I3) Then GoTo G0
                    Next I3


                    ' Example: with X(k4(0)) = 2.0, nodes at X = 2.0 and 3.5 give H1 = 0 and 1.5,
                    ' so the first is taken.
                    H1 = Abs(XYZ_Ele.X(XYZ_Ele.SolidN8(kM, K)) - XYZ_Ele.X(k4(0)))
                    If DD > H1 Then
                        DD = H1
                        k4(Ks + 1) = XYZ_Ele.SolidN8(kM, K)

                    End If
G0:
                Next K
                ' After the second pass all four nodes are filled, so the routine ends here
                ' instead of falling through to G1.
                If Ks = 2 Then
                    Exit Sub
                End If
            Next Ks
        ElseIf kL = 1 Then  '板单元
            ' A shell supplies all four corners directly, replacing the edge found earlier.
            For K = 0 To 3
                k4(K) = XYZ_Ele.ShellN4(kM, K + 1)
            Next K


        ElseIf kL = 2 Then   '梁单元查找轴方向
            ' For a beam, pass 1 finds a beam joined at k4(1) and puts its far end in k4(2); pass
            ' 2 finds one joined at k4(1) or k4(2) and puts its far end in k4(3).
            For Ks = 1 To 2
                DD = 1000
                k2 = -1
                For i = 0 To XYZ_Ele.BeamGN
                    For j = 1 To XYZ_Ele.BeamGroup(i)
                        k2 += 1
                        If k2 <> kM Then
                            ' Compares the directions of the found beam and beam k2 in their Y–Z
                            ' projections.
                            H1 = Abs(Angle_p1_p2(XYZ_Ele.Y(k4(0)), XYZ_Ele.Z(k4(0)), XYZ_Ele.Y(k4(1)), XYZ_Ele.Z(k4(1))) - Angle_p1_p2(XYZ_Ele.Y(XYZ_Ele.BeamN3(k2, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(k2, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 1))))
                            ' Only members turned by more than 45 degrees from the found beam can
                            ' span the second direction of the quadrilateral.
                            If H1 > PI / 4.0 Then
                                For K = 0 To 1
                                    For I3 = 1 To Ks
                                        ' The far end must not already be among k4(0..Ks);
                                        ' Array.IndexOf searches just those Ks + 1 entries.
                                        If XYZ_Ele.BeamN3(k2, K) = k4(I3) AndAlso Array.IndexOf(k4, XYZ_Ele.BeamN3(k2, 1 - K), 0, Ks + 1) < 0 Then
                                            H1 = Distance3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.BeamN3(k2, 1 - K)), XYZ_Ele.Y(XYZ_Ele.BeamN3(k2, 1 - K)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 1 - K)))
                                            If DD > H1 Then
                                                k4(Ks + 1) = XYZ_Ele.BeamN3(k2, 1 - K)
                                                DD = H1
                                            End If
                                        End If
                                    Next I3
                                Next K


                            End If

                        End If
                    Next j
                Next i
                If Ks = 2 Then
                    ' If no fourth node was set, the beam case falls back to the two-node result.
                    If k4(3) <> 0 Then
                        Exit Sub
                    Else
                        k4(2) = -2
                        Exit Sub
                    End If
                End If
            Next Ks

        Else
            ' Trusses and any other kL value give a two-node result.
            GoTo G1
        End If


        Exit Sub

G1:
        ' -2 in k4(2) tells AddForceX to spread the load only between k4(0) and k4(1).
        k4(2) = -2

    End Sub


    '添加集中力荷载  参数：Force集中力
    Public Sub AddForceX(ByRef kJ As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByVal Force As Double, ByRef XYZ_Ele As XYZ_Element, ByRef CSI(,) As Integer)

        ' Appends load rows for Force at (xx, yy, zz) to CSI starting after row kJ. Column 0 holds
        ' the node, 1 a component code, and 2 a value scaled by 1000; kJ is left on the last row
        ' written.
        Dim k4(3) As Integer, D4(3) As Double
        Dim D30 As Double, z0 As Integer
        Dim py(1), pz(1) As Double '交点坐标
        Dim fp As Integer

        ' Stored as an integer in thousandths, e.g. Force 2.5 gives fp = 2500.
        fp = CInt(1000 * Force)
        ' Loads below 0.01 are dropped, e.g. Force 0.009 gives fp = 9 and writes nothing.
        If Abs(fp) < 10 Then Exit Sub

        Call FindNode4X(k4, xx, yy, zz, XYZ_Ele)

        ' Two-node case: the load goes to a single node if it coincides with one, otherwise it is
        ' split along the line between them.
        If k4(2) = -2 Then   '判断是不是节点上的
            For I As Integer = 0 To 1
                D4(I) = Distance3D(xx, yy, zz, XYZ_Ele.X(k4(I)), XYZ_Ele.Y(k4(I)), XYZ_Ele.Z(k4(I)))
                ' Within 0.009 of a node the whole load goes there and no moment rows are added.
                If D4(I) < 0.009 Then
                    kJ += 1
                    CSI(kJ, 0) = k4(I) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = fp
                    Exit Sub
                End If
            Next I

            ' DianXianJu2 writes the foot of the point on the line k4(0)–k4(1) into py(0), pz(0);
            ' its return value is overwritten below.
            D30 = DianXianJu2(yy, zz, XYZ_Ele.Y(k4(0)), XYZ_Ele.Z(k4(0)), XYZ_Ele.Y(k4(1)), XYZ_Ele.Z(k4(1)), py(0), pz(0))
            D4(0) = Distance2D(py(0), pz(0), XYZ_Ele.Y(k4(0)), XYZ_Ele.Z(k4(0)))
            D4(1) = Distance2D(py(0), pz(0), XYZ_Ele.Y(k4(1)), XYZ_Ele.Z(k4(1)))
            ' For a foot inside the segment, D4(0) + D4(1) is the segment length.
            D30 = D4(0) + D4(1)  '  D30是杆件长度

            ' Lever rule: node 0 gets the share set by the foot's distance to node 1. Example: fp
            ' = 1000, D4(0) = 1, D4(1) = 3 gives z0 = 750 and later 250 for node 1.
            z0 = CInt(fp * D4(1) / D30)
            If Abs(z0) > 10 Then
                kJ += 1
                CSI(kJ, 0) = k4(0) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = z0
                ' Free nodes also get code 5 and 6 rows, each the node's share times its Z or Y
                ' offset from the load point.
                If XYZ_Ele.Free(k4(0)) = True Then
                    If Abs(XYZ_Ele.Z(k4(0)) - zz) > 0.009 Then
                        ' Example: z0 = 750 and zz − Z = 0.2 gives 150.
                        kJ += 1 : CSI(kJ, 0) = k4(0) : CSI(kJ, 1) = 5 : CSI(kJ, 2) = CInt(z0 * (zz - XYZ_Ele.Z(k4(0))))
                    End If

                    If Abs(XYZ_Ele.Y(k4(0)) - yy) > 0.009 Then
                        kJ += 1 : CSI(kJ, 0) = k4(0) : CSI(kJ, 1) = 6 : CSI(kJ, 2) = CInt(z0 * (XYZ_Ele.Y(k4(0)) - yy))
                    End If
                End If
            End If

            ' Node 1 gets the remainder, so the two shares add to fp despite rounding; a share
            ' with magnitude of 10 or less is not written.
            z0 = fp - z0
            If Abs(z0) > 10 Then
                kJ += 1
                CSI(kJ, 0) = k4(1) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = z0
                If XYZ_Ele.Free(k4(1)) = True Then
                    If Abs(XYZ_Ele.Z(k4(1)) - zz) > 0.009 Then
                        kJ += 1 : CSI(kJ, 0) = k4(1) : CSI(kJ, 1) = 5 : CSI(kJ, 2) = CInt(z0 * (zz - XYZ_Ele.Z(k4(1))))
                    End If

                    If Abs(XYZ_Ele.Y(k4(1)) - yy) > 0.009 Then
                        kJ += 1 : CSI(kJ, 0) = k4(1) : CSI(kJ, 1) = 6 : CSI(kJ, 2) = CInt(z0 * (XYZ_Ele.Y(k4(1)) - yy))
                    End If
                End If

            End If

        Else
            ' 先划到板单元上
            Dim D3(3) As Double
            ' Four-node case: the load is first split between edge k4(0)–k4(1) and edge
            ' k4(2)–k4(3), then along each edge.
            D30 = DianXianJu2(yy, zz, XYZ_Ele.Y(k4(0)), XYZ_Ele.Z(k4(0)), XYZ_Ele.Y(k4(1)), XYZ_Ele.Z(k4(1)), py(0), pz(0))
            ' The line from the foot through the load point meets edge k4(2)–k4(3) at py(1),
            ' pz(1).
            Call JiaoDian2Line(py(1), pz(1), py(0), pz(0), yy, zz, XYZ_Ele.Y(k4(2)), XYZ_Ele.Z(k4(2)), XYZ_Ele.Y(k4(3)), XYZ_Ele.Z(k4(3)))
            D3(0) = Distance2D(yy, zz, py(0), pz(0))
            D3(1) = Distance2D(yy, zz, py(1), pz(1))
            D30 = D3(0) + D3(1)  '  D30是杆件长度

            ' Each edge gets the share set by the point's distance to the other edge. Example: fp
            ' = 1000, D3(0) = 1, D3(1) = 3 gives 750 and 250.
            D3(2) = CInt(fp * D3(1) / D30) : D3(3) = fp - D3(2)


            D4(0) = Distance2D(py(0), pz(0), XYZ_Ele.Y(k4(0)), XYZ_Ele.Z(k4(0)))
            D4(1) = Distance2D(py(0), pz(0), XYZ_Ele.Y(k4(1)), XYZ_Ele.Z(k4(1)))
            D30 = D4(0) + D4(1)  '  D30是杆件长度
            ' Example: edge share 500 with D4(0) = 0.5 and D4(1) = 1.5 gives 375 to k4(0) and 125
            ' to k4(1).
            z0 = CInt(D3(2) * D4(1) / D30)
            If Abs(z0) > 10 Then
                kJ += 1
                CSI(kJ, 0) = k4(0) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = z0

            End If

            ' The remainder of this edge's share goes to k4(1); no lever-arm rows are written in
            ' the four-node case.
            z0 = CInt(D3(2) - z0)
            If Abs(z0) > 10 Then
                kJ += 1
                CSI(kJ, 0) = k4(1) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = z0

            End If

            D4(0) = Distance2D(py(1), pz(1), XYZ_Ele.Y(k4(2)), XYZ_Ele.Z(k4(2)))
            D4(1) = Distance2D(py(1), pz(1), XYZ_Ele.Y(k4(3)), XYZ_Ele.Z(k4(3)))
            D30 = D4(0) + D4(1)  '  D30是杆件长度
            ' The second edge is split the same way, using the intersection point py(1), pz(1).
            z0 = CInt(D3(3) * D4(1) / D30)
            If Abs(z0) > 10 Then
                kJ += 1
                CSI(kJ, 0) = k4(2) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = z0

            End If

            z0 = CInt(D3(3) - z0)
            If Abs(z0) > 10 Then
                kJ += 1 : CSI(kJ, 0) = k4(3) : CSI(kJ, 1) = 1 : CSI(kJ, 2) = z0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same search as FindNode4X, but using the X–Z projection. Solids are completed by nearest Y
    ''' instead of nearest X, and beam directions are compared in X–Z.
    ''' </summary>
    Public Sub FindNode4Y(ByRef k4() As Integer, ByVal xx As Double, ByVal yy As Double, ByVal zz As Double, ByRef XYZ_Ele As XYZ_Element)

        Dim kL As Integer, kM As Integer
        Dim x0 As Double, y0 As Double, z0 As Double, H1 As Double, Ddh As Double
        Dim DD As Double = 1000

        Dim k2 As Integer = -1
        Dim i As Integer, j As Integer, K As Integer, Ks As Integer, KJ3(3) As Integer, DianS As Integer, I3 As Integer
        For ss As Integer = 0 To XYZ_Ele.SolidGN
            For j = 1 To XYZ_Ele.SolidGroup(ss)
                k2 += 1
                '查找立体单元                 
                For i = 0 To 5
                    SolidEle.Ele3D_BH(i, KJ3)
                    ' Faces are tested against (xx, zz) in the X–Z projection.
                    If QUYU(xx, zz, XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(0))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(0))), XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(1))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(1))), XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(2))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(2))), XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(3))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(3)))) = True Then
                        For K = 0 To 3
                            Ks = K + 1 : If Ks > 3 Then Ks = 0
                            If Distance2D(XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(Ks))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(Ks)))) > 0.009 Then

                                H1 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(K))), XYZ_Ele.X(XYZ_Ele.SolidN8(k2, KJ3(Ks))), XYZ_Ele.Y(XYZ_Ele.SolidN8(k2, KJ3(Ks))), XYZ_Ele.Z(XYZ_Ele.SolidN8(k2, KJ3(Ks))))
                                If DD > H1 Then
                                    DD = H1
                                    k4(0) = XYZ_Ele.SolidN8(k2, KJ3(K))
                                    k4(1) = XYZ_Ele.SolidN8(k2, KJ3(Ks))
                                    kL = 0 : kM = k2    '立体单元
                                    If DD < 0.009 Then
                                        GoTo G1
                                    End If
                                End If
                            End If
                        Next K
                    End If
                Next i

            Next j
        Next ss

        k2 = -1
        For ss As Integer = 0 To XYZ_Ele.ShellGN
            For j = 1 To XYZ_Ele.ShellGroup(ss)

                k2 += 1
                If QUYU(xx, zz, XYZ_Ele.X(XYZ_Ele.ShellN4(k2, 1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 1)), XYZ_Ele.X(XYZ_Ele.ShellN4(k2, 2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 2)), XYZ_Ele.X(XYZ_Ele.ShellN4(k2, 3)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 3)), XYZ_Ele.X(XYZ_Ele.ShellN4(k2, 4)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, 4))) = True Then
                    For K = 1 To 4
                        Ks = K + 1 : If Ks > 4 Then Ks = 1
                        H1 = DianXianJu3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.ShellN4(k2, K)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, K)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, K)), XYZ_Ele.X(XYZ_Ele.ShellN4(k2, Ks)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k2, Ks)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k2, Ks)))
                        If DD > H1 Then
                            DD = H1
                            k4(0) = XYZ_Ele.ShellN4(k2, K)
                            k4(1) = XYZ_Ele.ShellN4(k2, Ks)
                            kL = 1 : kM = k2    '板单元
                            If DD < 0.009 Then
                                GoTo G1
                            End If
                        End If
                    Next K

                End If


            Next j
        Next ss


        '梁单元  
        If FindNode4BT(kL, kM, DD, k4, xx, yy, zz, XYZ_Ele) = True Then
            GoTo G1
        End If

        If kL = 0 Then '立体单元
            For Ks = 1 To 2
                DD = 1000
                For K = 0 To 7
                    For I3 = 0 To Ks
                        If XYZ_Ele.SolidN8(kM, K) = k4(I3) Then GoTo G0
                    Next I3


                    ' Picks the element nodes whose Y is nearest to that of k4(0).
                    H1 = Abs(XYZ_Ele.Y(XYZ_Ele.SolidN8(kM, K)) - XYZ_Ele.Y(k4(0)))
                    If DD > H1 Then
                        DD = H1
                        k4(Ks + 1) = XYZ_Ele.SolidN8(kM, K)

                    End If
G0:
                Next K
                If Ks = 2 Then
                    Exit Sub
                End If
            Next Ks
        ElseIf kL = 1 Then  '板单元
            For K = 0 To 3
                k4(K) = XYZ_Ele.ShellN4(kM, K + 1)
            Next K


        ElseIf kL = 2 Then   '梁单元查找轴方向
            For Ks = 1 To 2
                DD = 1000
                k2 = -1
                For i = 0 To XYZ_Ele.BeamGN
                    For j = 1 To XYZ_Ele.BeamGroup(i)
                        k2 += 1
                        If k2 <> kM Then
                            ' Beam directions are compared in their X–Z projections here.
                            H1 = Abs(Angle_p1_p2(XYZ_Ele.X(k4(0)), XYZ_Ele.Z(k4(0)), XYZ_Ele.X(k4(1)), XYZ_Ele.Z(k4(1))) - Angle_p1_p2(XYZ_Ele.X(XYZ_Ele.BeamN3(k2, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(k2, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 1))))
                            If H1 > PI / 4.0 Then
                                For K = 0 To 1
                                    For I3 = 1 To Ks
                                        If XYZ_Ele.BeamN3(k2, K) = k4(I3) AndAlso Array.IndexOf(k4, XYZ_Ele.BeamN3(k2, 1 - K), 0, Ks + 1) < 0 Then
                                            H1 = Distance3D(xx, yy, zz, XYZ_Ele.X(XYZ_Ele.BeamN3(k2, 1 - K)), XYZ_Ele.Y(XYZ_Ele.BeamN3(k2, 1 - K)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k2, 1 - K)))
                                            If DD > H1 Then
                                                k4(Ks + 1) = XYZ_Ele.BeamN3(k2, 1 - K)
                                                DD = H1
                                            End If
                                        End If
                                    Next I3
                                Next K


                            End If

                        End If
                    Next j
                Next i
                If Ks = 2 Then
                    If k4(3) <> 0 Then
                        Exit Sub
                    Else
                        k4(2) = -2
                        Exit Sub
                    End If
                End If
            Next Ks

        Else
            GoTo G1
        End If


        Exit Sub

G1:
        ' Marks the two-node result, as in FindNode4X.
        k4(2) = -2

    End Sub

End Module
