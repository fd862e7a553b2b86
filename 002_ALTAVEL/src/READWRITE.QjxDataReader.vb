' Reads a sequential text data file, open on file number f, into the module-level tables shared
' with the rest of the program, in a fixed section order. In most sections a count is read first
' and then used to size the next ReDim and loop, so the file layout must match this read order
' exactly. Header and separator lines are skipped with LineInput, and the ...LN readers take the
' last value of each row. Raw rows are expanded into element coordinates, near-duplicate outline
' points are dropped, and tendon points are built from per-tendon offsets. Defaults are set at the
' end and filename is switched to ".gda".
Imports ALTAVEL.mainprog
Imports Bridge3DShow.DrawPicture
Imports System.Math

Partial Module READWRITE
	Public Sub READQJXDATAFILE(ByVal f As Integer) '读取桥脚下计算数据文件
		Dim i, j As Integer
		Dim s2, s3, DSTR As String
		Dim N As Integer, L As Integer, M As Integer
		Dim AREA, LYOFJS As Single
		Dim XS1, XS2, XE1, XE2, YS1, YS2, YE1, YE2 As Single
		Dim DIS, TEMP1, TEMP2, TEMP3 As Single
		Dim csp(1000) As Integer
		Dim x(1000), sp(1000) As Single
		' Any read or conversion error jumps to label 500, which reads one more line if the file
		' has one, reports it and closes f. Tables already filled stay as read.
		On Error GoTo 500
		DESCRIB = LineInput(f)
		' DESCRIB ends up holding the file's first line plus the fixed title text and Vision, not
		' the raw line alone.
		DESCRIB = DESCRIB & "    公路桥梁结构设计系统计算数据    " & Vision
		DSTR = LineInput(f)
		DSTR = LineInput(f)
		DSTR = LineInput(f)
		JBGN = IREADLN(f)
		JEND = IREADLN(f)
		JE0 = IREADLN(f)
		JLB = IREADLN(f)
		JL0 = IREADLN(f)
		JED = IREADLN(f) : JST0 = IREADLN(f) : JGAQDJ = IREADLN(f) : JSYF = IREADLN(f) : JAUTO = IREADLN(f) : JSQFF = IREADLN(f)
		JM0 = IREADLN(f)
		' HNTBH and HNTLQ are only sized here and are filled near the end from a single value.
		ReDim SEG(JM0, 5) : ReDim HNTBH(JM0) : ReDim HNTLQ(JM0)
		For I = 1 To JM0
			For J = 1 To 3
				SEG(I, J) = RREAD(f)
			Next J
			SEG(I, 4) = RREADLN(f)
		Next I
		ReDim STCS(JM0, 5)
		For I = 1 To JM0 : For J = 1 To 3
				STCS(I, J) = RREAD(f)
			Next J
			STCS(I, 4) = RREADLN(f)
		Next I
		JGSY = IREADLN(f)
		' JGSY is read twice, and only the second value is kept and decides whether SCAA rows
		' follow.
		JGSY = IREADLN(f)
		If JGSY > 0 Then
			ReDim SCAA(JGSY, 12)
			For I = 1 To JGSY : For J = 1 To 7
					SCAA(I, J) = RREAD(f)
				Next J
				SCAA(I, 8) = RREADLN(f)
			Next I
		End If
		AREA = RREAD(f) : LYOFJS = RREADLN(f)
		' csp holds N element row numbers, and only those rows of JEOR and SXZ are filled by the
		' next three loops.
		N = IREADLN(f)
		For I = 1 To N - 1
			csp(I) = IREAD(f)
		Next I
		csp(N) = IREADLN(f)
		ReDim JEOR(JE0, 18)
		' SXZ gets JLB extra rows beyond JE0, and rows JE0+1 to JE1 are filled much later, after
		' JLBR.
		JE1 = JE0 + JLB
		ReDim SXZ(JE1, 8)
		For I = 1 To N
			JEOR(csp(I), 1) = IREAD(f)
			JEOR(csp(I), 2) = IREADLN(f)
		Next I
		For I = 1 To N
			SXZ(csp(I), 1) = RREAD(f)
			SXZ(csp(I), 2) = RREAD(f)
			SXZ(csp(I), 5) = RREAD(f)
			SXZ(csp(I), 6) = RREADLN(f)
		Next I
		For I = 1 To N
			SXZ(csp(I), 3) = RREAD(f)
			SXZ(csp(I), 4) = RREAD(f)
			SXZ(csp(I), 7) = RREAD(f)
			SXZ(csp(I), 8) = RREADLN(f)
		Next I
		DSTR = LineInput(f)
		DSTR = LineInput(f)
		N = IREADLN(f)
		DSTR = LineInput(f)
		For I = 1 To N
			' csp is reused as scratch, and LineInput text converts implicitly to Integer. csp(4)
			' is the segment count, csp(1) the first SXZ/JEOR row and csp(2) the first node
			' number, so a non-numeric line goes to the error label.
			csp(4) = LineInput(f)
			DSTR = LineInput(f)
			For J = 1 To 3
				csp(J) = LineInput(f)
			Next J
			DSTR = LineInput(f)
			XS1 = RREAD(f) : XS2 = RREADLN(f) : XE1 = RREAD(f) : XE2 = RREADLN(f)
			YS1 = RREAD(f) : YS2 = RREADLN(f) : YE1 = RREAD(f) : YE2 = RREADLN(f)
			' After this loop J equals csp(4)-1, so sp receives csp(4)-1 values; the x loop below
			' leaves J at csp(4) and receives csp(4) values.
			For J = 1 To csp(4) - 2
				sp(J) = RREAD(f)
			Next J : sp(J) = RREADLN(f)
			DSTR = LineInput(f)
			For J = 1 To csp(4) - 1
				x(J) = RREAD(f)
			Next J : x(J) = RREADLN(f)
			DSTR = LineInput(f)
			L = csp(1) : M = csp(2)
			SXZ(L, 1) = XS1 : SXZ(L, 2) = XS2 : SXZ(L + csp(4) - 1, 5) = XE1 : SXZ(L + csp(4) - 1, 6) = XE2  '设置桥脚顶板初始坐标
			SXZ(L, 3) = YS1 : SXZ(L, 4) = YS2 : SXZ(L + csp(4) - 1, 7) = YE1 : SXZ(L + csp(4) - 1, 8) = YE2
			For J = 1 To csp(4)
				' Each row gets a consecutive node pair and ends at its start X plus x(J). For
				' example, with L=5, M=10 and csp(4)=3, rows 5, 6 and 7 get pairs (10,11), (11,12)
				' and (12,13).
				JEOR(L, 1) = M : M = M + 1 : JEOR(L, 2) = M : SXZ(L, 5) = SXZ(L, 1) + x(J) : SXZ(L, 6) = SXZ(L, 5)
				' In a single-line If, every statement after Then is conditional, so the last row
				' gets no successor and keeps the YE1/YE2 values set above in columns 7 and 8.
				If J < csp(4) Then SXZ(L + 1, 1) = SXZ(L, 5) : SXZ(L + 1, 2) = SXZ(L, 5) : SXZ(L + 1, 3) = YS1 : SXZ(L + 1, 4) = YS1 - sp(J)
				If J < csp(4) Then SXZ(L, 7) = YS1 : SXZ(L, 8) = YS1 - sp(J)
				L = L + 1
			Next J
		Next I
		JS0 = IREADLN(f)                                  '截面号
		ReDim JVS(JS0)
		JBV0 = 0
		' JBV0 is the total of the per-section point counts and sizes SSC.
		For i = 1 To JS0
			JVS(i) = IREAD(f)
			JBV0 = JBV0 + JVS(i)
		Next i
		DSTR = LineInput(f)
		ReDim SSC(3, JBV0)
		For I = 1 To JS0
			ReDim JiemianTX(JVS(I), 4)
			XIANSHU = 1
			M = 1
			' Each point is compared with every earlier kept point. One closer than 0.005 is
			' dropped by jumping to 200 without advancing XIANSHU, so the next point overwrites
			' its slot, and M=J+1 stops that next point from rewriting the previous segment's end.
			For J = 1 To JVS(I) - 1                         '消除数据中的小于0.5mm的线段
				JiemianTX(XIANSHU, 1) = RREAD(f)
				JiemianTX(XIANSHU, 2) = RREADLN(f)
				If J > M Then
					JiemianTX(XIANSHU - 1, 3) = JiemianTX(XIANSHU, 1)
					JiemianTX(XIANSHU - 1, 4) = JiemianTX(XIANSHU, 2)
				End If
				For L = 1 To XIANSHU - 1
					DIS = Sqrt((JiemianTX(XIANSHU, 1) - JiemianTX(L, 1)) * (JiemianTX(XIANSHU, 1) - JiemianTX(L, 1)) +
						 (JiemianTX(XIANSHU, 2) - JiemianTX(L, 2)) * (JiemianTX(XIANSHU, 2) - JiemianTX(L, 2)))
					If (DIS < 0.005F And J < JVS(I)) Then M = J + 1 : GoTo 200
				Next L
				XIANSHU = XIANSHU + 1
200:
			Next J
			XIANSHU = XIANSHU - 1
			' The last end point is read outside the loop into the last kept row, and JVS(I)
			' becomes the reduced count.
			JiemianTX(XIANSHU, 3) = RREAD(f)
			JiemianTX(XIANSHU, 4) = RREADLN(f)
			JVS(I) = XIANSHU
			Call CHANGEDXF(False, I, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX) '和断面类型信息
		Next I
		' JBV0 is recomputed from the reduced counts, but SSC keeps the size set from the original
		' total.
		JBV0 = 0
		For i = 1 To JS0
			JBV0 = JBV0 + JVS(i)
		Next
		For J = 1 To JE0                             '单元长度
			JEOR(J, 3) = IREAD(f) : JEOR(J, 4) = IREADLN(f)
			' Values above 900 are replaced by 1.
			If JEOR(J, 3) > 900 Then JEOR(J, 3) = 1
			If JEOR(J, 4) > 900 Then JEOR(J, 4) = 1
			JEOR(J, 5) = 1      '单元弹性模量编号,缺省为1 
			JEOR(J, 6) = 1      '单元管道类型 缺省为1
			JEOR(J, 15) = 1
		Next J
		For I = 1 To 8
			DSTR = LineInput(f)
		Next I
		For I = 1 To JST0 : csp(I) = IREAD(f) : Next I
		DSTR = LineInput(f)
		For I = 1 To JST0                         '输入钢筋编号
			For J = 1 To csp(I)
				L = LineInput(f)
				' Lines outside 1..JE0 are skipped until a valid element number appears, and each
				' non-empty group is followed by one separator line.
				While (L < 1 Or L > JE0)
					L = LineInput(f)
				End While
				JEOR(L, 10) = I    '普通钢筋号
				JEOR(L, 12) = I    '精轧螺纹粗钢筋号
				' This marker is kept only for elements that the next group list does not assign.
				JEOR(L, 11) = JST0 + 100    '预应力钢绞线号
			Next J
			If csp(I) > 0 Then DSTR = LineInput(f)
		Next I
		For I = 1 To 3
			DSTR = LineInput(f)
		Next I
		For I = 1 To JST0 : csp(I) = IREAD(f) : Next I
		DSTR = LineInput(f)
		DSTR = LineInput(f)
		For I = 1 To JST0                             '输入预应力号
			For J = 1 To csp(I)
				L = LineInput(f)
				Do While L < 1 Or L > JE0
					L = LineInput(f)
				Loop
				JEOR(L, 11) = I
			Next J
			If csp(I) > 0 Then DSTR = LineInput(f)
		Next I
		DSTR = LineInput(f) : DSTR = LineInput(f)           '钢筋面积信息
		JCS = JST0 - 1
		ReDim JTST(JST0, 0)
		For i = 1 To JCS
			JTST(i, 0) = IREAD(f)
		Next i
		' With JTST(JCS,0)=1600 the extra last entry becomes 1700, and below 1500 it becomes 1500.
		If JTST(JCS, 0) < 1500 Then  '钢筋截面号
			JTST(JST0, 0) = 1500
		Else
			JTST(JST0, 0) = JTST(JCS, 0) + 100
		End If
		DSTR = LineInput(f) : DSTR = LineInput(f) : DSTR = LineInput(f)
		' One value is applied to every JM0 entry of HNTLQ, while HNTBH is fixed at 30.
		L = LineInput(f)
		For I = 1 To JM0
			HNTLQ(I) = L : HNTBH(I) = 30
		Next I
		DSTR = LineInput(f) : DSTR = LineInput(f)
		N = IREADLN(f)
		XIANSHU = 0
		For I = 1 To N
			' Counts below 1 are skipped. XIANSHU sums the group sizes so JiemianTX can hold every
			' group's points back to back.
			csp(I) = LineInput(f)
			While csp(I) < 1
				csp(I) = LineInput(f)
			End While
			XIANSHU = XIANSHU + csp(I)
		Next I
		DSTR = LineInput(f)
		ReDim JiemianTX(XIANSHU, 4)
		For J = 1 To XIANSHU
			JiemianTX(J, 1) = RREAD(f)
			JiemianTX(J, 2) = RREAD(f)
			JiemianTX(J, 3) = RREAD(f)
			JiemianTX(J, 4) = RREADLN(f)
		Next J                              '钢束编号
		DSTR = LineInput(f) : DSTR = LineInput(f)
		JC0 = IREADLN(f)                               '钢束号
		JCV0 = JC0
		ReDim yylpmcsR(JC0, 2)                                     '力点坐标
		ReDim yylLXJHcsI(JC0)                                             '力点连线关系
		ReDim JTCN(JC0, 8)                                                '钢束连接号
		ReDim JNC0(JCV0)                        '每束钢束的线段数目
		ReDim STCN(JC0, 3)
		JSIP = 0                                '钢束线段总数为零
		For I = 1 To JC0
			For J = 1 To 7
				TEMP1 = RREAD(f)
				If J = 3 Or J = 4 Then
					' Columns 3 and 4 keep only the value modulo 1000; for example, 2005 gives L=2
					' and stores 5.
					L = CInt(TEMP1) \ 1000
					TEMP2 = L
					TEMP1 = TEMP1 - TEMP2 * 1000
					JTCN(I, J) = CInt(TEMP1)
				Else
					JTCN(I, J) = CInt(TEMP1)
				End If
			Next J
			JTCN(I, 8) = IREADLN(f)
			' JNC0 starts at the full size of the tendon's group and is reduced below for each
			' dropped point.
			JNC0(I) = csp(JTCN(I, 3))
			JSIP = JSIP + JNC0(I)
		Next I
		ReDim SCIP(JSIP, 4) : ReDim JYYL(JSIP)
		M = 0
		For I = 1 To JC0
			TEMP1 = RREAD(f) : TEMP2 = RREAD(f) : TEMP3 = RREADLN(f) : L = Drawpicture.LeiJi(JTCN(I, 3), csp)
			For J = L + 1 To L + csp(JTCN(I, 3))
				' Points with column 3 below -0.001 are dropped. SCIP was sized before the drops,
				' so its trailing rows stay zero.
				If JiemianTX(J, 3) < -0.001 Then
					JNC0(I) = JNC0(I) - 1 : JSIP = JSIP - 1
				Else
					M = M + 1
					SCIP(M, 1) = TEMP1 + JiemianTX(J, 1)
					SCIP(M, 2) = TEMP2 + JiemianTX(J, 2)
					' Interior points whose column 3 is below 0.1 get 1, while the first and last
					' points keep their own value.
					If JiemianTX(J, 3) < 0.1 And J > L + 1 And J < L + csp(JTCN(I, 3)) Then
						SCIP(M, 3) = 1
					Else
						SCIP(M, 3) = JiemianTX(J, 3)
					End If
				End If
			Next J
		Next I
		ReDim JTPSTR(JST0) : ReDim JTPQ(JST0, 8) : JSZ1 = 0
		' The first column of JTPQ sums to JSZ1, which sizes STP1, and JTPSTR receives a stage
		' label per entry.
		For I = 1 To JST0 - 1
			JTPQ(I, 1) = IREAD(f) : JSZ1 = JSZ1 + JTPQ(I, 1) : JTPSTR(I) = "    " & CStr(I) & "阶段"
		Next I
		DSTR = LineInput(f)
		ReDim STP1(JSZ1, 5)
		For I = 1 To JSZ1 : For J = 1 To 4
				STP1(I, J) = RREAD(f)
			Next J : STP1(I, 5) = RREADLN(f)
		Next I
		JBD1 = 0
		For I = 1 To JST0 - 1
			JTPQ(I, 2) = IREAD(f)
			JBD1 = JBD1 + JTPQ(I, 2)
		Next I : DSTR = LineInput(f)
		If JBD1 > 0 Then
			ReDim SEX1(JBD1, 2)
			For I = 1 To JBD1
				SEX1(I, 1) = RREAD(f)
				SEX1(I, 2) = RREADLN(f)
			Next I
		End If
		s2 = "jyds" : s3 = "JYDS"
		' Lines are skipped until one contains the marker in either case, and its first 18
		' characters hold the count. If no marker is found, the read runs to end of file and takes
		' the error path.
		Do While ((InStr(DSTR, s2) = 0) And (InStr(DSTR, s3) = 0))
			DSTR = LineInput(f)
		Loop
		JTPQ(JST0, 4) = CInt(Left(DSTR, 18))
		JYDS = JTPQ(JST0, 4)
		JNNT = 0
		If JYDS > 0 Then
			ReDim JNT(JYDS)
			For I = 1 To JYDS - 1
				JNT(I) = IREAD(f)
			Next I
			JNT(JYDS) = IREADLN(f)
			For I = 1 To JYDS
				JNNT = JNNT + JNT(I)
			Next I
		End If
		' JEBE column 3 sums to JNTV, which sizes sttb.
		If JNNT > 0 Then
			ReDim JEBE(JNNT, 3)
			For I = 1 To JNNT
				JEBE(I, 1) = IREAD(f) : JEBE(I, 2) = IREAD(f) : JEBE(I, 3) = IREADLN(f)
			Next I
			JNTV = 0
			For I = 1 To JNNT
				JNTV = JNTV + JEBE(I, 3)
			Next I
			ReDim sttb(JNTV, 2)
			For I = 1 To JNTV
				sttb(I, 1) = RREAD(f) : sttb(I, 2) = RREADLN(f)
			Next
		End If
		For I = 1 To 4
			JPQ(I) = IREAD(f)
		Next I : JPQ(5) = IREADLN(f)
		For I = 1 To 22
			DSTR = LineInput(f)
		Next I
		JVET = IREADLN(f)
		ReDim SXET1(JVET), SETA1(JVET, 5)
		For I = 1 To JVET
			SXET1(I) = RREADLN(f)
		Next I
		For I = 1 To JVET
			For J = 1 To 4
				SETA1(I, J) = RREAD(f)
			Next J : SETA1(I, J) = RREADLN(f)
		Next I
		For I = 1 To 5
			DSTR = LineInput(f)
		Next I
		ReDim JLBR(JLB, 7)
		For I = 1 To JLB : For J = 1 To 6
				JLBR(I, J) = IREAD(f)
			Next J : JLBR(I, J) = IREADLN(f)
		Next I
		' Only columns 1 and 3 of the extra SXZ rows are read.
		For I = JE0 + 1 To JE1
			SXZ(I, 1) = RREAD(f) : SXZ(I, 3) = RREADLN(f)
		Next I
		ZZM = RREADLN(f)
		JCO0 = IREADLN(f)
		If JCO0 > 0 Then
			ReDim JNCO(JCO0, 13)
			For I = 1 To JCO0 : For J = 1 To 12
					JNCO(I, J) = IREAD(f)
				Next J : JNCO(I, J) = IREADLN(f)
			Next I
		End If      '读入上下缘控制点的信息
		' These defaults are set after reading, so they override whatever earlier code left.
		CHJXSH = 1.0 : ZZAQXS = 1.0 : chichaoshu = 0 : JMTZS = 0 : LDSHU = 0 : LXJH.jdzs = 0
		JSDWZ = 2 : JPRC = 1
		YXXJZQD = SXZ(1, 1) : YXXJZZD = SXZ(JED, 5) : JGXS = 4 : JXGF = 2
		JSTUB = 1
		For I = 1 To 23
			JOUT(I) = 1
		Next I
		LXJH.dxdzs = 0 : ZZAQXS = 1.0
		' The last four characters of filename are removed before ".gda" is appended. A name
		' shorter than four characters makes Left fail and goes to the error label.
		SAVEFILENAME = Left(filename, Len(filename) - 4) : SAVEFILENAME = SAVEFILENAME & ".gda" : filename = SAVEFILENAME
		ReDim PCMType(JGSY)
		Exit Sub
500:
		' The next line, if there is one, is read into DESCRIB so the message can show where
		' reading stopped.
		If Not EOF(f) Then DESCRIB = LineInput(f) '错误信息，跳到此处
		MsgBox("读文件时出错,请查本文件" & DESCRIB & "行的前一行数据 ！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
		FileClose(f)
	End Sub
End Module
