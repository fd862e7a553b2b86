''' <summary>
''' Simplifies sections stored in mainprog.SSC as pairs of points, where each pair is a segment: the
''' first point's SSC(3) holds the segment's value and the second point holds the -11 marker.
''' OK_Button_Click loads each chosen section into ZBXYH, builds a tolerance and a height profile,
''' and passes them to HebingZB. ZBXYH(i,0,·) and ZBXYH(i,1,·) hold the x and y of segment i's two
''' ends, ZBXYH(i,2,0) holds its value, and ZBYN(i) True marks segment i as dropped. HebingZB drops
''' segments either by folding short branches at three-way joints into their neighbours through
''' JiaJinLei or by joining end-to-end segments through HebingZB0, and compacts with HebingZBR after
''' each pass. If anything was dropped, it writes the result back as a new section or in place of
''' the old one.
''' </summary>
Public Class ZebanJH

    ''' <summary>
    ''' Packs the kept segments (ZBYN False) to the front in their original order and sets k to the
    ''' last kept index, so later loops over 0 To k see only survivors; if every segment is dropped,
    ''' k becomes -1. Slots past the new k keep their old data.
    ''' </summary>
    Private Sub HebingZBR(ByRef k As Integer, ByRef ZBXYH(,,) As Single, ByRef ZBYN() As Boolean)
        Dim i1 As Integer, i2 As Integer, i3 As Integer
        Dim k1 As Integer = -1
        For i1 = 0 To k
            If ZBYN(i1) = False Then
                k1 = k1 + 1
                ' Slot k1 never passes i1, so copying forward never overwrites a segment not yet
                ' read; the flag is reset because the slot may have held a dropped segment.
                ZBYN(k1) = False
                For i2 = 0 To 2
                    For i3 = 0 To 1
                        ZBXYH(k1, i2, i3) = ZBXYH(i1, i2, i3)
                    Next
                Next
            End If
        Next
        k = k1
    End Sub

    ''' <summary>
    ''' Drops segments with near-zero value. Then, for each end of each live segment, it absorbs a
    ''' neighbour when exactly one other live segment has an end near it. The survivor's end moves
    ''' to the neighbour's far end, and its value becomes the length-weighted mean of the two
    ''' values.
    ''' </summary>
    Private Sub HebingZB0(ByVal BHWUCHA As Single, ByRef k As Integer, ByRef ZBXYH(,,) As Single, ByRef ZBYN() As Boolean)
        Dim L As Single, L1 As Single
        Dim i1 As Integer, i2 As Integer, i3 As Integer, i4 As Integer, i5 As Integer
        Dim JiaYinDian(1, 1) As Integer
        For i1 = 0 To k
            If ZBXYH(i1, 2, 0) < 0.001 Then
                ZBYN(i1) = True
            Else
                If ZBYN(i1) = False Then
                    For i2 = 0 To 1
line3:
                        i4 = -1
                        For i3 = 0 To k
                            If i3 <> i1 And ZBYN(i3) = False Then
                                For i5 = 0 To 1
                                    ' Each coordinate difference must be under the tolerance, so
                                    ' the match region is a square box rather than a circle.
                                    If Math.Abs(ZBXYH(i1, i2, 0) - ZBXYH(i3, i5, 0)) < BHWUCHA And Math.Abs(ZBXYH(i1, i2, 1) - ZBXYH(i3, i5, 1)) < BHWUCHA Then
                                        i4 = i4 + 1
                                        ' A second match means three or more segments meet here,
                                        ' so this end is left alone.
                                        If i4 > 0 Then GoTo line2
                                        JiaYinDian(i4, 0) = i3
                                        JiaYinDian(i4, 1) = i5
                                    End If
                                Next
                            End If
                        Next
                        ' i4 stays -1 when nothing touches the end; only a single neighbour
                        ' qualifies.
                        If i4 = 0 Then
                            L = Distance2D(ZBXYH(i1, 0, 0), ZBXYH(i1, 0, 1), ZBXYH(i1, 1, 0), ZBXYH(i1, 1, 1))
                            ' Merges when the segment is shorter than the tolerance, or when
                            ' GongXian3D1, given one degree in radians, this end, the segment's
                            ' other end and the neighbour's far end, returns True.
                            If L < BHWUCHA Or (GongXian3D1(0.0174532925199433, ZBXYH(i1, i2, 0), ZBXYH(i1, i2, 1), ZBXYH(i1, 1 - i2, 0), ZBXYH(i1, 1 - i2, 1), ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 0), ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 1))) Then
                                ZBYN(JiaYinDian(0, 0)) = True
                                L1 = Distance2D(ZBXYH(JiaYinDian(0, 0), 0, 0), ZBXYH(JiaYinDian(0, 0), 0, 1), ZBXYH(JiaYinDian(0, 0), 1, 0), ZBXYH(JiaYinDian(0, 0), 1, 1))
                                ' Example: L = 2 with value 0.2 and L1 = 1 with value 0.5 give
                                ' (0.4 + 0.5) / 3 = 0.3.
                                ZBXYH(i1, 2, 0) = (L * ZBXYH(i1, 2, 0) + L1 * ZBXYH(JiaYinDian(0, 0), 2, 0)) / (L + L1)
                                ZBXYH(i1, i2, 0) = ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 0)
                                ZBXYH(i1, i2, 1) = ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 1)
                                ' Searching again from the moved end lets a run of several
                                ' end-to-end segments fold into one; L is recomputed from the
                                ' extended ends.
                                GoTo line3
                            End If
                        End If
line2:
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops branch k0, whose end kd sits at the joint between Z0 and Z1, and also the short
    ''' segments chained off its other end. Their summed length times value is then added to both Z0
    ''' and Z1 after dividing by L0 + L1.
    ''' </summary>
    Sub JiaJinLei(ByVal BHWUCHA As Single, ByVal k0 As Integer, ByVal kd As Integer, ByVal Z0 As Integer, ByVal Z1 As Integer, ByRef k As Integer, ByRef ZBXYH(,,) As Single, ByRef ZBYN() As Boolean)
        Dim L As Single, L0 As Single, L1 As Single, L2 As Single
        Dim i1 As Integer, i2 As Integer
        Dim JiaYinDian(20, 1) As Integer
        Dim kk(20) As Integer
        Dim kk0 As Integer, kkd As Integer
        Dim i3 As Integer
        Dim kk1 As Integer
        Dim plateLength As Single

        ' CSng throws on non-numeric text.
        Dim shortPlateLimit As Single = CSng(TextBox1.Text)
        L = Distance2D(ZBXYH(k0, 0, 0), ZBXYH(k0, 0, 1), ZBXYH(k0, 1, 0), ZBXYH(k0, 1, 1))
        L0 = Distance2D(ZBXYH(Z0, 0, 0), ZBXYH(Z0, 0, 1), ZBXYH(Z0, 1, 0), ZBXYH(Z0, 1, 1))
        L1 = Distance2D(ZBXYH(Z1, 0, 0), ZBXYH(Z1, 0, 1), ZBXYH(Z1, 1, 0), ZBXYH(Z1, 1, 1))
        ' The search starts at k0's far end, away from the joint.
        kk0 = k0 : kkd = 1 - kd
        i3 = -1
        For i1 = 0 To k
            If i1 <> kk0 Then
                plateLength = Distance2D(ZBXYH(i1, 0, 0), ZBXYH(i1, 0, 1), ZBXYH(i1, 1, 0), ZBXYH(i1, 1, 1))
                If plateLength < shortPlateLimit Then
                    For i2 = 0 To 1
                        If Math.Abs(ZBXYH(i1, i2, 0) - ZBXYH(kk0, kkd, 0)) < BHWUCHA And Math.Abs(ZBXYH(i1, i2, 1) - ZBXYH(kk0, kkd, 1)) < BHWUCHA Then
                            i3 = i3 + 1
                            ' With more than two short segments at the far end, nothing changes:
                            ' the exit comes before k0 is flagged.
                            If i3 > 1 Then Exit Sub
                            JiaYinDian(i3, 0) = i1
                            JiaYinDian(i3, 1) = i2
                        End If
                    Next
                End If
            End If
        Next
        ' From here on k0 is dropped, and its length times value starts the total L2.
        ZBYN(k0) = True
        L2 = L * ZBXYH(k0, 2, 0)
        ' When two short segments fork at the far end, both are absorbed and no chain is followed.
        If i3 = 1 Then
            For i1 = 0 To i3
                plateLength = Distance2D(ZBXYH(JiaYinDian(i1, 0), 0, 0), ZBXYH(JiaYinDian(i1, 0), 0, 1), ZBXYH(JiaYinDian(i1, 0), 1, 0), ZBXYH(JiaYinDian(i1, 0), 1, 1))
                L2 = L2 + plateLength * ZBXYH(JiaYinDian(i1, 0), 2, 0)
                ZBYN(JiaYinDian(i1, 0)) = True
            Next
        End If

        ' With a single short segment, it is absorbed, and the chain is followed from each
        ' absorbed segment's far end while exactly one live short segment continues it.
        If i3 = 0 Then
            plateLength = Distance2D(ZBXYH(JiaYinDian(0, 0), 0, 0), ZBXYH(JiaYinDian(0, 0), 0, 1), ZBXYH(JiaYinDian(0, 0), 1, 0), ZBXYH(JiaYinDian(0, 0), 1, 1))
            L2 = L2 + plateLength * ZBXYH(JiaYinDian(0, 0), 2, 0)
            ZBYN(JiaYinDian(0, 0)) = True
            Do
                kk0 = JiaYinDian(i3, 0)
                kkd = 1 - JiaYinDian(i3, 1)
                kk1 = 0
                ' Matches in this pass land in slot 1, which the next pass reads as its new start.
                i3 = 0
                For i1 = 0 To k
                    If ZBYN(i1) = False And i1 <> kk0 Then
                        plateLength = Distance2D(ZBXYH(i1, 0, 0), ZBXYH(i1, 0, 1), ZBXYH(i1, 1, 0), ZBXYH(i1, 1, 1))
                        If plateLength < shortPlateLimit Then
                            For i2 = 0 To 1
                                If Math.Abs(ZBXYH(i1, i2, 0) - ZBXYH(kk0, kkd, 0)) < BHWUCHA And Math.Abs(ZBXYH(i1, i2, 1) - ZBXYH(kk0, kkd, 1)) < BHWUCHA Then
                                    kk1 = kk1 + 1
                                    ' A fork, or reaching Z0 or Z1, stops the walk before
                                    ' absorbing, so the two kept neighbours are never swallowed.
                                    If kk1 > 1 Or i1 = Z0 Or i1 = Z1 Then Exit Do
                                    i3 = i3 + 1
                                    JiaYinDian(i3, 0) = i1
                                    JiaYinDian(i3, 1) = i2
                                End If
                            Next
                        End If
                    End If
                Next
                If kk1 = 1 Then
                    plateLength = Distance2D(ZBXYH(JiaYinDian(i3, 0), 0, 0), ZBXYH(JiaYinDian(i3, 0), 0, 1), ZBXYH(JiaYinDian(i3, 0), 1, 0), ZBXYH(JiaYinDian(i3, 0), 1, 1))
                    L2 = L2 + plateLength * ZBXYH(JiaYinDian(i3, 0), 2, 0)
                    ZBYN(JiaYinDian(i3, 0)) = True
                Else
                    Exit Do
                End If
            Loop
        End If
        ' Example: a branch of length 2 and value 0.3 gives L2 = 0.6; with L0 = L1 = 3 each
        ' neighbour gains 0.1, and 0.1 × 6 restores the 0.6 removed.
        L2 = L2 / (L0 + L1)
        ZBXYH(Z0, 2, 0) = (ZBXYH(Z0, 2, 0)) + L2
        ZBXYH(Z1, 2, 0) = (ZBXYH(Z1, 2, 0)) + L2
    End Sub


    ''' <summary>
    ''' Works on one section with its own all-False ZBYN. The joint pass runs when CheckBox2 or
    ''' CheckBox3 is checked, and the merge pass runs when CheckBox1 is checked. X and Y are the
    ''' bounds and profile built by OK_Button_Click.
    ''' </summary>
    Private Sub HebingZB(ByVal BHWUCHA As Single, ByVal JM As Integer, ByVal k As Integer, ByVal ZBXYH(,,) As Single, ByVal X() As Single, ByVal Y() As Single)
        Dim i1 As Integer, i2 As Integer
        Dim JiaYinDian(1, 1) As Integer
        Dim i3 As Integer, i4 As Integer
        Dim L As Single
        Dim i5 As Integer, i6 As Integer
        Dim h1 As Single, h2 As Single, h As Single
        Dim ZBYN(k) As Boolean
        ' i5 keeps the original last index so removals can be detected later; L is the same
        ' short-length limit that JiaJinLei reads.
        i5 = k : L = CSng(TextBox1.Text)
        If CheckBox2.Checked = True Or CheckBox3.Checked = True Then
            For i1 = 0 To k
                If ZBYN(i1) = False Then
                    For i2 = 0 To 1
                        ' With both boxes checked, the band runs from one below the lowest y to
                        ' one above the highest, so every end qualifies. CheckBox2 alone keeps
                        ' ends above LAGn's value minus L, and CheckBox3 alone keeps ends below
                        ' it.
                        If CheckBox2.Checked = True And CheckBox3.Checked = True Then
                            h1 = Y(0) + 1 : h2 = X(0) - 1
                        ElseIf CheckBox2.Checked = True Then
                            h1 = Y(0) + 1 : h2 = LAGn(3, ZBXYH(i1, i2, 0), X, Y) - L
                        Else
                            h2 = X(0) - 1 : h1 = LAGn(3, ZBXYH(i1, i2, 0), X, Y) - L
                        End If
                        ' A negative product means y lies strictly between h1 and h2; e.g. y = 5,
                        ' h1 = 11, h2 = 4.5 gives -6 × 0.5 = -3.
                        If (ZBXYH(i1, i2, 1) - h1) * (ZBXYH(i1, i2, 1) - h2) < 0 Then
                            i4 = -1
                            For i3 = 0 To k
                                If ZBYN(i3) = False And i1 <> i3 Then
                                    For i6 = 0 To 1
                                        If Math.Abs(ZBXYH(i1, i2, 0) - ZBXYH(i3, i6, 0)) < BHWUCHA And Math.Abs(ZBXYH(i1, i2, 1) - ZBXYH(i3, i6, 1)) < BHWUCHA Then
                                            i4 = i4 + 1
                                            If i4 > 1 Then GoTo line1
                                            JiaYinDian(i4, 0) = i3
                                            JiaYinDian(i4, 1) = i6
                                        End If
                                    Next
                                End If
                            Next
                            ' Exactly two other ends touch here, so three segments meet. Each test
                            ' asks GongXian3D1 whether two of them run through the joint; the
                            ' third one, if shorter than L, goes to JiaJinLei as the branch, with
                            ' the pair as Z0 and Z1.
                            If i4 = 1 Then
                                If GongXian3D1(0.0174532925199433, ZBXYH(i1, i2, 0), ZBXYH(i1, i2, 1), ZBXYH(i1, 1 - i2, 0), ZBXYH(i1, 1 - i2, 1), ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 0), ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 1)) Then
                                    h = Distance2D(ZBXYH(JiaYinDian(1, 0), 0, 0), ZBXYH(JiaYinDian(1, 0), 0, 1), ZBXYH(JiaYinDian(1, 0), 1, 0), ZBXYH(JiaYinDian(1, 0), 1, 1))
                                    If h < L Then
                                        JiaJinLei(BHWUCHA, JiaYinDian(1, 0), JiaYinDian(1, 1), i1, JiaYinDian(0, 0), k, ZBXYH, ZBYN)
                                    End If
                                ElseIf GongXian3D1(0.0174532925199433, ZBXYH(i1, i2, 0), ZBXYH(i1, i2, 1), ZBXYH(i1, 1 - i2, 0), ZBXYH(i1, 1 - i2, 1), ZBXYH(JiaYinDian(1, 0), 1 - JiaYinDian(1, 1), 0), ZBXYH(JiaYinDian(1, 0), 1 - JiaYinDian(1, 1), 1)) Then
                                    h = Distance2D(ZBXYH(JiaYinDian(0, 0), 0, 0), ZBXYH(JiaYinDian(0, 0), 0, 1), ZBXYH(JiaYinDian(0, 0), 1, 0), ZBXYH(JiaYinDian(0, 0), 1, 1))
                                    If h < L Then
                                        JiaJinLei(BHWUCHA, JiaYinDian(0, 0), JiaYinDian(0, 1), i1, JiaYinDian(1, 0), k, ZBXYH, ZBYN)
                                    End If
                                ElseIf GongXian3D1(0.0174532925199433, ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 0), ZBXYH(JiaYinDian(0, 0), 1 - JiaYinDian(0, 1), 1), ZBXYH(JiaYinDian(1, 0), JiaYinDian(1, 1), 0), ZBXYH(JiaYinDian(1, 0), JiaYinDian(1, 1), 1), ZBXYH(JiaYinDian(1, 0), 1 - JiaYinDian(1, 1), 0), ZBXYH(JiaYinDian(1, 0), 1 - JiaYinDian(1, 1), 1)) Then
                                    h = Distance2D(ZBXYH(i1, 0, 0), ZBXYH(i1, 0, 1), ZBXYH(i1, 1, 0), ZBXYH(i1, 1, 1))
                                    If h < L Then
                                        JiaJinLei(BHWUCHA, i1, i2, JiaYinDian(0, 0), JiaYinDian(1, 0), k, ZBXYH, ZBYN)
                                    End If

                                End If

                            End If

                        End If
line1:
                    Next
                End If
            Next
            ' Passing k ByRef updates this method's own k, which the write-back compares with i5.
            HebingZBR(k, ZBXYH, ZBYN)
        End If
        If CheckBox1.Checked = True Then
            HebingZB0(BHWUCHA, k, ZBXYH, ZBYN)
            HebingZBR(k, ZBXYH, ZBYN)
        End If

        Dim i As Integer
        ' Nothing is written when no segment was dropped.
        If i5 > k Then
            If RadioButton2.Checked = True Then '增加新的截面
                ' The new section is appended after all existing points, so its offset is the old
                ' JBV0; each segment takes two points, giving 2k + 2.
                mainprog.JS0 = mainprog.JS0 + 1 : i2 = mainprog.JBV0
                mainprog.JBV0 = mainprog.JBV0 + 2 * k + 2
                ReDim Preserve mainprog.SSC(3, mainprog.JBV0), mainprog.JVS(mainprog.JS0)
                mainprog.JVS(mainprog.JS0) = 2 * k + 2
                For i1 = 0 To k
                    i = i2 + 2 * i1
                    ' The first point carries the value, and the second gets -11, the marker that
                    ' OK_Button_Click and ZebanJH_Load test for with < -10.
                    mainprog.SSC(1, i + 1) = ZBXYH(i1, 0, 0) : mainprog.SSC(2, i + 1) = ZBXYH(i1, 0, 1) : mainprog.SSC(3, i + 1) = ZBXYH(i1, 2, 0)
                    mainprog.SSC(1, i + 2) = ZBXYH(i1, 1, 0) : mainprog.SSC(2, i + 2) = ZBXYH(i1, 1, 1) : mainprog.SSC(3, i + 2) = -11
                Next
            Else '简化后替换原截面
                ' LeiJi's result is used as the offset just before section JM's first point, the
                ' same way OK_Button_Click uses it.
                i2 = LeiJi(JM, mainprog.JVS)
                For i1 = 0 To k
                    i = i2 + 2 * i1
                    mainprog.SSC(1, i + 1) = ZBXYH(i1, 0, 0) : mainprog.SSC(2, i + 1) = ZBXYH(i1, 0, 1) : mainprog.SSC(3, i + 1) = ZBXYH(i1, 2, 0)
                    mainprog.SSC(1, i + 2) = ZBXYH(i1, 1, 0) : mainprog.SSC(2, i + 2) = ZBXYH(i1, 1, 1) : mainprog.SSC(3, i + 2) = -11
                Next
                ' The section shrank, so later sections' points are shifted down behind it.
                ' Example: 10 points at offset 20 cut to 6 are rewritten at 21–26, and the points
                ' from 31 onward move to 27. SSC keeps its size.
                i = i2 + 2 * k + 2
                i2 = i2 + mainprog.JVS(JM)
                For i1 = i2 + 1 To mainprog.JBV0
                    i = i + 1
                    mainprog.SSC(1, i) = mainprog.SSC(1, i1) : mainprog.SSC(2, i) = mainprog.SSC(2, i1) : mainprog.SSC(3, i) = mainprog.SSC(3, i1)
                Next
                mainprog.JVS(JM) = 2 * k + 2 : mainprog.JBV0 = i
            End If
        End If
    End Sub

    ''' <summary>
    ''' Processes sections TextBox6 through TextBox5, loading only those whose second point has the
    ''' marker. The For bound is evaluated once, so sections appended by HebingZB are not revisited.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Dim SD1 As Single, SD2 As Integer
        Dim J1 As Integer, J2 As Integer, J2max As Integer, J2min As Integer
        Dim J3 As Integer
        Dim X(3) As Single, Y(3) As Single
        Dim h1 As Single, h2 As Single

        Dim h As Single
        Dim Y1(3) As Single
        Dim ZBXYH(,,) As Single
        ' SD1 is set once and never per section, so the tolerance is the largest value across all
        ' sections loaded so far.
        SD1 = 0
        ' X(0) collects the lowest y and Y1(0) the highest. X(1) and X(3) collect the min and max
        ' x and are later scaled by 0.6, while X(2) stays 0.
        ' CInt throws on non-numeric text.
        J2min = CInt(TextBox6.Text)
        For J1 = J2min To CInt(TextBox5.Text)
            X(0) = 1000 : X(1) = 1000 : X(2) = 0 : X(3) = -100000000.0#
            Y1(0) = -100000000.0#
            ' Recomputed on each pass because an in-place replacement shifts later sections.
            J2max = LeiJi(J1, mainprog.JVS)
            If mainprog.SSC(3, J2max + 2) < -10 Then
                ' Last segment index: e.g. 8 points give 8 \ 2 - 1 = 3, so segments 0 to 3.
                J2 = (mainprog.JVS(J1) \ 2 - 1)
                ReDim ZBXYH(J2, 2, 1)
                For J3 = 0 To J2
                    ' Points 2·J3 + 1 and 2·J3 + 2 after the offset form segment J3.
                    SD2 = J2max + 2 * J3 + 1
                    If SD1 < mainprog.SSC(3, SD2) Then SD1 = mainprog.SSC(3, SD2)
                    ZBXYH(J3, 2, 0) = mainprog.SSC(3, SD2)
                    ZBXYH(J3, 0, 0) = mainprog.SSC(1, SD2) : ZBXYH(J3, 0, 1) = mainprog.SSC(2, SD2)
                    ZBXYH(J3, 1, 0) = mainprog.SSC(1, SD2 + 1) : ZBXYH(J3, 1, 1) = mainprog.SSC(2, SD2 + 1)
                    If X(1) > ZBXYH(J3, 0, 0) Then X(1) = ZBXYH(J3, 0, 0)
                    If X(3) < ZBXYH(J3, 0, 0) Then X(3) = ZBXYH(J3, 0, 0)
                    If X(1) > ZBXYH(J3, 1, 0) Then X(1) = ZBXYH(J3, 1, 0)
                    If X(3) < ZBXYH(J3, 1, 0) Then X(3) = ZBXYH(J3, 1, 0)
                    If X(0) > ZBXYH(J3, 0, 1) Then X(0) = ZBXYH(J3, 0, 1)
                    If X(0) > ZBXYH(J3, 1, 1) Then X(0) = ZBXYH(J3, 1, 1)
                    If Y1(0) < ZBXYH(J3, 0, 1) Then Y1(0) = ZBXYH(J3, 0, 1)
                    If Y1(0) < ZBXYH(J3, 1, 1) Then Y1(0) = ZBXYH(J3, 1, 1)
                Next
                X(1) = 0.6 * X(1) : X(3) = 0.6 * X(3)
                ' Y1(1..3) get the section's highest y at x = X(1), X(2), X(3), found by linear
                ' interpolation along each segment spanning that x; if none spans it, Y1 stays at
                ' -1e8.
                For J3 = 1 To 3
                    Y1(J3) = -100000000.0#
                    For J2max = 0 To J2
                        ' A product ≤ 0 means x lies between the segment's end x values, ends
                        ' included.
                        If (X(J3) - ZBXYH(J2max, 0, 0)) * (X(J3) - ZBXYH(J2max, 1, 0)) <= 0 Then
                            h = ZBXYH(J2max, 0, 1) + (X(J3) - ZBXYH(J2max, 0, 0)) / (ZBXYH(J2max, 1, 0) - ZBXYH(J2max, 0, 0)) * (ZBXYH(J2max, 1, 1) - ZBXYH(J2max, 0, 1))
                            If Y1(J3) < h Then Y1(J3) = h
                        End If
                    Next
                Next
                ' The tolerance never falls below 0.005, e.g. when every value is zero.
                If SD1 < 0.005 Then SD1 = 0.005
                Call HebingZB(SD1, J1, J2, ZBXYH, X, Y1)
            End If
        Next

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Proposes the first section whose second point has the marker as the start, the last section
    ''' as the end, and 0.5 as the short-length limit. If no section is marked, J1 leaves the loop
    ''' as JS0 + 1.
    ''' </summary>
    Private Sub ZebanJH_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim J1 As Integer, JJ As Integer
        JJ = 0
        For J1 = 1 To mainprog.JS0
            If mainprog.SSC(3, JJ + 2) < -10 Then
                GoTo c231
            End If
            ' JJ sums the point counts of the earlier sections, so JJ + 2 is the second point of
            ' section J1.
            JJ = JJ + mainprog.JVS(J1)
        Next
c231:
        TextBox6.Text = J1
        TextBox5.Text = mainprog.JS0
        TextBox1.Text = 0.5
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
