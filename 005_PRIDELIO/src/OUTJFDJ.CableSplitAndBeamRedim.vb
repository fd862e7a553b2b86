' Splits a cable truss element into a chain of shorter truss elements whose inner nodes hang on a
' parabola, and sizes the beam, group and section arrays before elements are generated.
' LaSuoChaiFen works on the truss at index XYZ_Ele.Truss, appends nodes to the shared Xyz table
' through NodeNumber, and then advances the truss count. BeamEleRedim first numbers distinct
' transverse (segment, section) pairs and fills HXLCLXXD from section properties. It then counts
' beams and groups, calls TrussEleRedim and ReDims the element arrays to those counts. Both
' routines read and write shared tables such as JEOR, SEG, QMXHLJM and FQMXDYXXI.
Partial Module OUTJFDJ

	Public Sub LaSuoChaiFen(ByVal i As Integer, ByVal A As Double, ByRef XYZ_Ele As XYZ_Element)
		If JEOR(i, 6) < 2 Then Exit Sub
		' A near-zero tension would make bb zero and break the sag division below.
		If XYZ_Ele.TrussST(XYZ_Ele.Truss) < 0.000001 Then
			MsgBox(i - JED - FJED & "号拉索单元由于索力太小无法按网格数（" & JEOR(i, 6) & "）拆分成！", , "控制参数转换有限元模型模块")
			Exit Sub
		End If
		Dim s, s2, s0 As Double
		Dim p, j, k As Integer
		k = XYZ_Ele.Truss
		' Horizontal span s0; when it is 0.009 or less the cable is treated as vertical and gets
		' no sag.
		s0 = Distance2D(Xyz(XYZ_Ele.TrussN2(k, 0), 0), Xyz(XYZ_Ele.TrussN2(k, 0), 1), Xyz(XYZ_Ele.TrussN2(k, 1), 0), Xyz(XYZ_Ele.TrussN2(k, 1), 1))
		j = JEOR(i, 6) - 1
		If s0 > 0.009 Then
			s = Distance3D(Xyz(XYZ_Ele.TrussN2(k, 0), 0), Xyz(XYZ_Ele.TrussN2(k, 0), 1), Xyz(XYZ_Ele.TrussN2(k, 0), 2), Xyz(XYZ_Ele.TrussN2(k, 1), 0), Xyz(XYZ_Ele.TrussN2(k, 1), 1), Xyz(XYZ_Ele.TrussN2(k, 1), 2))
			s2 = s * A * SEG(JEOR(i, 5), 3) / 1000
			Dim bb As Double = XYZ_Ele.TrussST(k) * A * SEG(JEOR(i, 5), 2)
			' s2 equals s²·A·SEG(,3)/1000 divided by 8·TrussST·A·SEG(,2), so A cancels; e.g.
			' s=100, SEG(,3)=80, SEG(,2)=1, tension 1000 gives 0.1 as the midspan drop.
			s2 = s2 * s / bb / 8
		End If
		' The far end moves to the last sub-element first, because the loop interpolates toward
		' TrussN2(k+j,1).
		XYZ_Ele.TrussN2(k + j, 1) = XYZ_Ele.TrussN2(k, 1)
		For p = 1 To j
			XYZ_Ele.TrussST(k + p) = XYZ_Ele.TrussST(k)
			' With JEOR(i,6)=4, j=3 and the fractions are 0.25, 0.5 and 0.75.
			s = p / (j + 1)
			NodeNumber = NodeNumber + 1
			Xyz(NodeNumber, 0) = Xyz(XYZ_Ele.TrussN2(k, 0), 0) + s * (Xyz(XYZ_Ele.TrussN2(k + j, 1), 0) - Xyz(XYZ_Ele.TrussN2(k, 0), 0))
			Xyz(NodeNumber, 1) = Xyz(XYZ_Ele.TrussN2(k, 0), 1) + s * (Xyz(XYZ_Ele.TrussN2(k + j, 1), 1) - Xyz(XYZ_Ele.TrussN2(k, 0), 1))
			Xyz(NodeNumber, 2) = Xyz(XYZ_Ele.TrussN2(k, 0), 2) + s * (Xyz(XYZ_Ele.TrussN2(k + j, 1), 2) - Xyz(XYZ_Ele.TrussN2(k, 0), 2))
			If s0 > 0.009 Then
				s = Distance2D(Xyz(XYZ_Ele.TrussN2(k, 0), 0), Xyz(XYZ_Ele.TrussN2(k, 0), 1), Xyz(NodeNumber, 0), Xyz(NodeNumber, 1))
				' Parabola 4·s2·x·(s0−x)/s0² peaks at s2 when x=s0/2; at x=s0/4 it gives 0.75·s2.
				s = 4 * s2 * s * (s0 - s) / s0 / s0
				Xyz(NodeNumber, 2) = Xyz(NodeNumber, 2) - s
			End If
			XYZ_Ele.TrussN2(k + p - 1, 1) = NodeNumber
			' The new node closes the previous sub-element and opens the next, which keeps the
			' chain connected.
			XYZ_Ele.TrussN2(k + p, 0) = NodeNumber
		Next
		' The truss arrays must already hold index k+j.
		XYZ_Ele.Truss = k + j
	End Sub

	Public Sub BeamEleRedim(ByRef XYZ_Ele As XYZ_Element, ByVal klx() As Integer)
		'可横向分区的梁单元，每行标志第一位为0可横向分区否则为1，以后各位依次表示所在分区中梁单元所在次序
		Dim s As Double
		' Rows 1..100 of a store distinct (segment, section) pairs.
		Dim a(100, 1), i, i0, i1, i2, i3, i4 As Integer
		' Any runtime error ends at a2 with the arrays left unsized.
		On Error GoTo a2
		XYZ_Ele.Shell = -1 : XYZ_Ele.Solid = -1 : XYZ_Ele.ShellGN = -1 : XYZ_Ele.SolidGN = -1 : XYZ_Ele.Truss = -1 : XYZ_Ele.TrussGN = -1
		XYZ_Ele.Beam = (2 * QMXHXFDSHU - 1) * JED
		XYZ_Ele.BeamGN = QMXHXFDSHU
		HXLCLZS = 0
		If QMXHXFDSHU > 1 Then
			For i = 1 To JED
				If JEOR(i, 6) > 0 Then
					For i0 = 0 To 0
						If QMXHLJM(i, i0) > 0 Then
							For i1 = 1 To HXLCLZS
								' A repeated pair reuses its number, and the input section id is
								' overwritten by that pair number.
								If a(i1, 0) = JEOR(i, 5) And a(i1, 1) = QMXHLJM(i, i0) Then
									QMXHLJM(i, i0) = i1
									GoTo 100
								End If
							Next
							HXLCLZS = HXLCLZS + 1
							If HXLCLZS > 100 Then
								MsgBox("梁单元系梁数大于100超限！请调整输入数据。", , "控制参数转换有限元模型模块")
								Exit Sub
							End If
							a(HXLCLZS, 0) = JEOR(i, 5)
							a(HXLCLZS, 1) = QMXHLJM(i, 0)
							QMXHLJM(i, i0) = HXLCLZS
100:
						End If
					Next
				End If
			Next
		End If
		For i = 1 To FJED
			If JEOR(JED + i, 6) > 0 Then
				For i0 = 1 To 1
					If FQMXDYXXI(i, 1) > 1 And FQMXDYXXI(i, i0 + 1) > 0 Then
						For i1 = 1 To HXLCLZS
							If a(i1, 0) = JEOR(JED + i, 5) And a(i1, 1) = FQMXDYXXI(i, i0 + 1) Then
								FQMXDYXXI(i, i0 + 1) = i1
								GoTo 200
							End If
						Next
						HXLCLZS = HXLCLZS + 1
						If HXLCLZS > 100 Then
							MsgBox("梁单元系梁数大于100超限！请调整输入数据。", , "控制参数转换有限元模型模块")
							Exit Sub
						End If
						a(HXLCLZS, 0) = JEOR(JED + i, 5)
						a(HXLCLZS, 1) = FQMXDYXXI(i, i0 + 1)
						FQMXDYXXI(i, i0 + 1) = HXLCLZS
200:
					End If
				Next
			End If
		Next
		' Columns 1–2 come from SEG. Columns 3–7 come from the index-0 results that
		' SectionCoordinate leaves in TKZ, Area, IYY, IZZ and IXX.
		ReDim HXLCLXXD(HXLCLZS, 7)
		For i = 1 To HXLCLZS
			HXLCLXXD(i, 1) = SEG(a(i, 0), 2) : HXLCLXXD(i, 2) = SEG(a(i, 0), 3)
			Call SectionCoordinate(a(i, 1), 1)
			HXLCLXXD(i, 3) = TKZ(0) : HXLCLXXD(i, 4) = Area(0) : HXLCLXXD(i, 5) = IYY(0) : HXLCLXXD(i, 6) = IZZ(0)
			HXLCLXXD(i, 7) = IXX(0) + IZZ(0) + IYY(0)
		Next
		XYZ_Ele.BeamCJN = KJLGJM * JM0 + HXLCLZS + 1
		'横向分区梁单元，每行标志第一位为0可横向分区否则为1，以后各位依次表示所在分区中梁单元所在次序
		klx(0) = 0
		If FJED > 0 Then
			XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 3
			For i = 1 To FJED
				If JEOR(JED + i, 6) > 0 Then
					XYZ_Ele.Beam = XYZ_Ele.Beam + FQMXDYXXI(i, 1)
					If JEOR(JED + i, 1) < JED + 2 Or JEOR(JED + i, 2) < JED + 2 Then
						XYZ_Ele.Beam = XYZ_Ele.Beam + FQMXDYXXI(i, 1)
					End If
					If i > 1 Then
						' And binds tighter than Or, so a new partition starts if counts differ,
						' the flag is set, both end distances mismatch, or both node links
						' mismatch.
						If FQMXDYXXI(i, 1) <> FQMXDYXXI(i - 1, 1) Or FQMX3JDTRUE(JED + i, 1) Or Math.Abs(FQMXDYXXD(i, 1) - FQMXDYXXD(i - 1, 2)) > 0.009 And Math.Abs(FQMXDYXXD(i, 2) - FQMXDYXXD(i - 1, 1)) > 0.009 Or JEOR(JED + i, 1) <> JEOR(JED + i - 1, 2) And JEOR(JED + i, 2) <> JEOR(JED + i - 1, 1) Then
							klx(0) = klx(0) + 1
							XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + FQMXDYXXI(i, 1)
							If QMXDYTRUE(JED + i, i3, i4) Then XYZ_Ele.Beam = XYZ_Ele.Beam + FQMXDYXXI(i, 1)
							If klx(0) > 0 And FQMXDYTRUE(JED + i, 1, i2) Then XYZ_Ele.Beam = XYZ_Ele.Beam + FQMXDYXXI(i, 1)
						End If
					Else
						klx(0) = 1
						XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + FQMXDYXXI(i, 1)
						XYZ_Ele.Beam = XYZ_Ele.Beam + FQMXDYXXI(i, 1)
					End If
					' klx(i) records the partition number of each element.
					klx(i) = klx(0)
					For i0 = 1 To 2
						If FQMXDYXXI(i, 1) > 1 And FQMXDYXXI(i, i0 + 1) > 0 Then
							s = Distance2D(SXZ(JED + i, 1), SXZ(JED + i, 3), SXZ(JED + i, 2), SXZ(JED + i, 4))
							' Assigning to an Integer rounds half to even: 10/4+1=3.5 becomes 4.
							i3 = FQMXDYXXD(i, i0) / s + 1
							XYZ_Ele.Beam = XYZ_Ele.Beam + (FQMXDYXXI(i, 1) - 1) * i3
							XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1
						End If
					Next
				End If
			Next
		End If
		XYZ_Ele.Beam = XYZ_Ele.Beam + 4 * (klx(0) + 1)
		Call TrussEleRedim(XYZ_Ele)
		' Both statements after Then are conditional.
		If XYZ_Ele.Truss > 0 Then XYZ_Ele.BeamGN = XYZ_Ele.BeamGN + 1 : XYZ_Ele.Beam = XYZ_Ele.Beam + 2 * XYZ_Ele.Truss
		' ReDim without Preserve clears any earlier contents.
		ReDim XYZ_Ele.BeamGroup(XYZ_Ele.BeamGN), XYZ_Ele.BeamCJ(XYZ_Ele.BeamCJN), XYZ_Ele.BeamGroupS(XYZ_Ele.BeamGN)
		ReDim XYZ_Ele.BeamN3(XYZ_Ele.Beam, 3)
		Exit Sub
a2:
		MsgBox("梁单元坐标计算数据有误！请检查输入数据。", , "控制参数转换有限元模型模块")
	End Sub

End Module
