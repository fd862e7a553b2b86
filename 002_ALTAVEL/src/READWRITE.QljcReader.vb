' Reads a bridge-model text file from an already open file number into the module's shared arrays
' and counters. It sends files whose header names SBNA2010 or QLJC2010 to their own readers. Other
' files are read in a fixed order: element, support and section data, an optional route-alignment
' section, then structural and load data. The version text in DESCRIB changes some column counts
' along the way. Each block's size comes from a count read just before it, so the reads must stay
' in file order.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Partial Module READWRITE
	
	''' <summary>
	''' The error handler changes as the read goes on. An error in the base section goes to L3,
	''' which reports the next two lines and closes the file. An error in the alignment section goes
	''' to L1. From the solid-section block to the end, errors are ignored.
	''' </summary>
	Public Sub READQLJCFILE(ByVal f As Integer)
		Dim [cstr], B1 As String
		Dim II, JJ, Li, LZS, JM1 As Integer
		Dim sArr() As Single
		Dim IP(100) As Integer
		ReDim sArr(100)
		Dim oldver1 As String = "Version 1.5"
		Dim oldver2 As String = "Version 2.0"
		Dim oldver3 As String = "Version 3.0"
		
		On Error GoTo L3
		
		DESCRIB = LineInput(f)
		
		' A first line that contains neither "2010" nor "Version" is taken as a file name, and the
		' header is read from the next line.
		If InStr(DESCRIB, "2010") = 0 And InStr(DESCRIB, "Version") = 0 Then
			filename = DESCRIB
			DESCRIB = LineInput(f)
		End If
		
		' On failure, the line after the failing point is shown so the user can find the bad row,
		' and the file is closed. Either way, the rest of this routine is skipped.
		If InStr(DESCRIB, "SBNA2010") > 0 Then
			DESCRIB = LineInput(f)
			If Not READSBNA2010FILE(f) Then
				B1 = LineInput(f)
				MsgBox("读文件时出错,请查本文件" & B1 & "行的前一行数据！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
				FileClose(f)
			End If
			Exit Sub
		End If
		
		If InStr(DESCRIB, "QLJC2010") > 0 Then
			DESCRIB = LineInput(f)
			If Not READQLJC2010FILE(f) Then
				B1 = LineInput(f)
				MsgBox("读文件时出错,请查本文件" & B1 & "行的前一行数据！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
				FileClose(f)
			End If
			Exit Sub
		End If
		
		' Each count sits alone on its line, and LineInput then throws away the rest of that line.
		Input(f, JE0)
		B1 = LineInput(f)
		Input(f, JLB)
		B1 = LineInput(f)
		Input(f, JL0)
		B1 = LineInput(f)
		Input(f, JED)
		B1 = LineInput(f)
		Input(f, JS0)
		B1 = LineInput(f)
		Input(f, JM0)
		B1 = LineInput(f)
		Input(f, JSCB)
		B1 = LineInput(f)
		Input(f, JSDWZ)
		B1 = LineInput(f)
		
		' The JSDWZ value just read is not kept.
		JSDWZ = 1
		JST0 = 1
		
		' The elements left after removing JED and JSCB get FQMX rows. For example, JE0=50, JED=10
		' and JSCB=5 give 35 rows.
		FJED = JE0 - JED - JSCB
		If FJED > 0 Then
			ReDim FQMXDYXXI(FJED, 3)
			ReDim FQMXDYXXD(FJED, 2)
		End If
		
		If JSCB > 0 Then
			ReDim LSDYXXI(JSCB)
			ReDim LSDYXXD(JSCB, 4)
		End If
		
		' Version 3.0 headers carry six integers per element row. Other formats carry five, which
		' leaves JEOR column 6 at zero.
		If InStr(DESCRIB, oldver3) > 0 Then
			JM1 = 6
		Else
			JM1 = 5
		End If
		
		ReDim JEOR(JE0, 6)
		
		For II = 1 To JE0
			B1 = LineInput(f)
			Call str_IntNo(B1, IP, Li)
			For JJ = 1 To JM1
				JEOR(II, JJ) = IP(JJ)
			Next JJ
		Next II
		
		ReDim JLBR(JLB, 5)
		For II = 1 To JLB
			B1 = LineInput(f)
			Call str_IntNo(B1, IP, Li)
			For JJ = 1 To 4
				JLBR(II, JJ) = IP(JJ)
			Next JJ
		Next II
		
		' Only the first count is followed by a LineInput, which drops the rest of its line. The
		' other counts are read as fields in sequence.
		ReDim JVS(JS0 + 1)
		For II = 1 To JS0
			
			Input(f, JVS(II))
			If II = 1 Then B1 = LineInput(f)
			
		Next II
		
		' The section row count is the sum of the per-section counts. For example, JVS of 3 and 4
		' gives 7 rows in SSC.
		JBV0 = 0
		For II = 1 To JS0
			JBV0 = JBV0 + JVS(II)
		Next II
		
		ReDim SSC(3, JBV0)
		For II = 1 To JBV0
			B1 = LineInput(f)
			Call str_DouAr(B1, " ", sArr, Li)
			For JJ = 1 To 3
				SSC(JJ, II) = sArr(JJ)
			Next JJ
		Next II
		
		' SXZ holds one row for each element plus one for each JLB entry.
		JE1 = JE0 + JLB
		
		ReDim SXZ(JE1, 8)
		For II = 1 To JE1
			B1 = LineInput(f)
			Call str_DouAr(B1, " ", sArr, Li)
			For JJ = 1 To 8
				SXZ(II, JJ) = sArr(JJ)
			Next JJ
		Next II
		
		ReDim SEG(JM0, 5)
		For II = 1 To JM0
			B1 = LineInput(f)
			Call str_DouAr(B1, " ", sArr, Li)
			For JJ = 1 To 4
				SEG(II, JJ) = sArr(JJ)
			Next JJ
		Next II
		
		ReDim SSCL(JSCB)
		' Values are read only when JSCB is above 1. With exactly one, the entry stays zero and
		' nothing is read from the file.
		If JSCB > 1 Then
			For II = 1 To JSCB
				Input(f, SSCL(II))
				If II = 1 Then B1 = LineInput(f)
			Next II
		End If
		
		On Error GoTo L1
		Input(f, LXJH.dxdzs)
		' A point count outside 2..99 jumps to L1, which sets dxdzs to 0 and ends the whole read,
		' so nothing after this point is loaded.
		If LXJH.dxdzs < 2 Or LXJH.dxdzs > 99 Then GoTo L1
		ReDim LXJH.xzh(LXJH.dxdzs)
		ReDim LXJH.zgc(LXJH.dxdzs)
		ReDim LXJH.rbj(LXJH.dxdzs)
		B1 = LineInput(f)
		For II = 1 To LXJH.dxdzs
			B1 = LineInput(f)
			Call str_DouAr(B1, " ", sArr, Li)
			LXJH.xzh(II) = sArr(1)
			LXJH.zgc(II) = sArr(2)
			LXJH.rbj(II) = sArr(3)
		Next II
		' The xzh values must strictly increase, or the alignment is dropped through L1.
		For II = 2 To LXJH.dxdzs
			If LXJH.xzh(II) <= LXJH.xzh(II - 1) Then GoTo L1
		Next II
		' The rest of the alignment and structural data is optional and is read only when the file
		' goes on.
		If Not EOF(f) Then
			Input(f, LXJH.jdzs)
			' A bad jdzs goes to L2. L2 builds a two-point alignment from the first and last xzh
			' and then exits, so the later blocks are skipped.
			If LXJH.jdzs < 2 Or LXJH.jdzs > 99 Then GoTo L2
			Call RedimPingQuXiax()
			
			B1 = LineInput(f)
			For II = 1 To LXJH.jdzs
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				LXJH.x(II) = sArr(1)
				LXJH.y(II) = sArr(2)
				LXJH.R(II) = sArr(3)
				LXJH.A1(II) = sArr(4)
				LXJH.A2(II) = sArr(5)
			Next II
			
			' These two lines of five values are read past, and none of their values are kept.
			B1 = LineInput(f)
			Call str_DouAr(B1, " ", sArr, Li)
			LZS = sArr(1)
			LZS = sArr(2)
			LZS = sArr(3)
			LZS = sArr(4)
			LZS = sArr(5)
			
			B1 = LineInput(f)
			Call str_DouAr(B1, " ", sArr, Li)
			LZS = sArr(1)
			LZS = sArr(2)
			LZS = sArr(3)
			LZS = sArr(4)
			LZS = sArr(5)
			
			B1 = LineInput(f)
			Call str_IntNo(B1, IP, Li)
			HXLCLZS = IP(1)
			ZCHGJYZS = IP(2)
			
			B1 = LineInput(f)
			If FJED > 0 Then
				For II = 1 To FJED
					B1 = LineInput(f)
					Call str_DouAr(B1, " ", sArr, Li)
					For JJ = 1 To 3
						FQMXDYXXI(II, JJ) = sArr(JJ)
					Next JJ
					FQMXDYXXD(II, 1) = sArr(4)
					FQMXDYXXD(II, 2) = sArr(5)
				Next II
			End If
			
			B1 = LineInput(f)
			If JSCB > 0 Then
				For II = 1 To JSCB
					B1 = LineInput(f)
					Call str_DouAr(B1, " ", sArr, Li)
					For JJ = 1 To 4
						' The first three columns of each row are skipped, and columns 4 to 7 fill
						' LSDYXXD.
						LSDYXXD(II, JJ) = sArr(JJ + 3)
					Next JJ
				Next II
			End If
			
			B1 = LineInput(f)
			If HXLCLZS > 0 Then
				ReDim HXLCLXXD(HXLCLZS, 7)
				For II = 1 To HXLCLZS
					B1 = LineInput(f)
					Call str_DouAr(B1, " ", sArr, Li)
					For JJ = 1 To 7
						HXLCLXXD(II, JJ) = sArr(JJ)
					Next JJ
				Next II
			End If
			
			' With no rows in the file, a single default row is made so later code always has at
			' least one entry.
			If HXLCLZS < 1 Then
				HXLCLZS = 1
				ReDim HXLCLXXD(HXLCLZS, 7)
				HXLCLXXD(1, 1) = 35000
				HXLCLXXD(1, 2) = 0
				HXLCLXXD(1, 3) = 0.5
				HXLCLXXD(1, 4) = 10
				HXLCLXXD(1, 5) = 10
				HXLCLXXD(1, 6) = 10
				HXLCLXXD(1, 7) = 10
			End If
			
			B1 = LineInput(f)
			If ZCHGJYZS > 0 Then
				ReDim ZCHGJYXXI(ZCHGJYZS, 2)
				ReDim ZCHGJYXXD(ZCHGJYZS, 6)
				For II = 1 To ZCHGJYZS
					B1 = LineInput(f)
					Call str_DouAr(B1, " ", sArr, Li)
					For JJ = 1 To 2
						ZCHGJYXXI(II, JJ) = sArr(JJ)
					Next JJ
					For JJ = 1 To 3
						ZCHGJYXXD(II, JJ) = sArr(JJ + 2)
					Next JJ
				Next II
			End If
			
			B1 = LineInput(f)
			Input(f, JSFANGAN)
			B1 = LineInput(f)
			Input(f, ZhenXingNumber)
			B1 = LineInput(f)
			Input(f, FEIXIANXING)
			B1 = LineInput(f)
			Input(f, QMXHXFDSHU)
			B1 = LineInput(f)
			If QMXHXFDSHU < 1 Then QMXHXFDSHU = 1
			Input(f, QMXHXFDJU)
			B1 = LineInput(f)
			' The older headers carry one extra value here, which is read into LZS and dropped.
			If InStr(DESCRIB, oldver1) > 0 Or InStr(DESCRIB, oldver2) > 0 Or InStr(DESCRIB, oldver3) > 0 Then
				Input(f, LZS)
				B1 = LineInput(f)
			End If
			Input(f, QMXHLZS)
			B1 = LineInput(f)
			ReDim QMXHLZH(QMXHLZS)
			ReDim QMXHLCL(QMXHLZS)
			For II = 1 To QMXHLZS
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				QMXHLZH(II) = sArr(1)
				QMXHLCL(II) = sArr(2)
			Next II
			
			Input(f, ZLLDXJJD)
			B1 = LineInput(f)
			Input(f, DAOJIAOCC)
			B1 = LineInput(f)
			Input(f, ZIZHONG)
			B1 = LineInput(f)
			Input(f, ShiYan)
			B1 = LineInput(f)
			B1 = LineInput(f)
			Input(f, HZGKZS)
			B1 = LineInput(f)
			If HZGKZS > 0 Then
				ReDim JZZLS(HZGKZS)
				ReDim QCHZS(HZGKZS)
				' Each load case holds up to 100 rows, a limit fixed by these dimensions no matter
				' what JZZLS or QCHZS say.
				ReDim JZZLXXI(100, HZGKZS)
				ReDim JZZLXXD(100, 3, HZGKZS)
				ReDim QCHZXXI(100, 2, HZGKZS)
				ReDim QCHZXXD(100, 2, HZGKZS)
				ReDim HZGKXXS(HZGKZS)
				For JJ = 1 To HZGKZS
					Input(f, B1)
					' The case description is trimmed and cut to 80 characters.
					HZGKXXS(JJ) = Mid(Trim(B1), 1, 80)
					Input(f, JZZLS(JJ))
					B1 = LineInput(f)
					Input(f, QCHZS(JJ))
					B1 = LineInput(f)
					If JZZLS(JJ) > 0 Then B1 = LineInput(f)
					For II = 1 To JZZLS(JJ)
						B1 = LineInput(f)
						Call str_DouAr(B1, " ", sArr, Li)
						For Li = 0 To 3
							JZZLXXD(II, Li, JJ) = sArr(Li + 1)
						Next Li
						JZZLXXI(II, JJ) = sArr(5)
					Next II
					If QCHZS(JJ) > 0 Then B1 = LineInput(f)
					For II = 1 To QCHZS(JJ)
						B1 = LineInput(f)
						Call str_DouAr(B1, " ", sArr, Li)
						QCHZXXI(II, 1, JJ) = sArr(1)
						QCHZXXI(II, 2, JJ) = sArr(2)
						QCHZXXD(II, 1, JJ) = sArr(3)
						QCHZXXD(II, 2, JJ) = sArr(4)
					Next II
				Next JJ
				
			End If
			
			B1 = LineInput(f)
			Input(f, QCLXZS)
			B1 = LineInput(f)
			ReDim QCLXD(QCLXZS, 10)
			ReDim QCLXI(QCLXZS)
			For II = 1 To QCLXZS
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				For JJ = 1 To 10
					QCLXD(II, JJ) = sArr(JJ)
				Next JJ
				QCLXI(II) = sArr(11)
			Next II
			
			B1 = LineInput(f)
			Input(f, CDZS)
			B1 = LineInput(f)
			If CDZS > 0 Then
				ReDim CedianXXD(CDZS, 4)
				ReDim CedianXXI(CDZS)
				ReDim CedianXXS(CDZS)
				For II = 1 To CDZS
					B1 = LineInput(f)
					Call str_DouAr(B1, " ", sArr, Li)
					CedianXXI(II) = sArr(1)
					' The type code is applied in order. Code 3 sets column 3 to 90, and code 4
					' sets column 4 to 90. Then codes below 1 and code 5 become 1, and codes above
					' 2 become 2. So code 3 ends as type 2 with column 3 at 90.
					If CedianXXI(II) = 3 Then CedianXXD(II, 3) = 90
					If CedianXXI(II) = 4 Then CedianXXD(II, 4) = 90
					If CedianXXI(II) < 1 Or CedianXXI(II) = 5 Then CedianXXI(II) = 1
					If CedianXXI(II) > 2 Then CedianXXI(II) = 2
					' Older formats have one extra column before the values. For example, a 2.0
					' file's values start at sArr(3), while a newer one's start at sArr(2).
					If InStr(DESCRIB, oldver1) > 0 Or InStr(DESCRIB, oldver2) > 0 Or InStr(DESCRIB, oldver3) > 0 Then
						Li = 2
					Else
						Li = 1
					End If
					CedianXXD(II, 0) = sArr(Li + 1)
					CedianXXD(II, 1) = sArr(Li + 2)
					CedianXXD(II, 2) = sArr(Li + 3)
					CedianXXS(II) = "C" & II
				Next II
			End If
			
			B1 = LineInput(f)
			If HZGKZS > 0 Then
				ReDim JTST(HZGKZS, 4)
				For JJ = 1 To HZGKZS
					B1 = LineInput(f)
					Call str_IntNo(B1, IP, Li)
					For II = 1 To 4
						JTST(JJ, II) = IP(II)
					Next II
					If JTST(JJ, 2) < 1 Then JTST(JJ, 2) = 1
					If JTST(JJ, 3) < 1 Then JTST(JJ, 3) = 1
					' Column 3 below 1 becomes 1 and above 3 becomes 2, while 3 itself is kept.
					If JTST(JJ, 3) > 3 Then JTST(JJ, 3) = 2
				Next JJ
			End If
			
			Input(f, YXXJZBC)
			B1 = LineInput(f)
			Input(f, YXXJZQD)
			B1 = LineInput(f)
			Input(f, YXXJZZD)
			B1 = LineInput(f)
			Input(f, CHJXSH)
			B1 = LineInput(f)
			Input(f, JVET)
			B1 = LineInput(f)
			ReDim SXET1(JVET)
			ReDim SETA1(JVET, 5)
			For II = 1 To JVET
				Input(f, SXET1(II))
				If II = 1 Then B1 = LineInput(f)
			Next II
			For II = 1 To JVET
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				For JJ = 1 To 5
					SETA1(II, JJ) = sArr(JJ)
				Next JJ
			Next II
			B1 = LineInput(f)
			Call str_IntNo(B1, IP, Li)
			For II = 1 To 5
				JPQ(II) = IP(II)
			Next II
			If JPQ(3) > 0 Then
				ReDim SPXS(2, JPQ(3))
				For II = 1 To JPQ(3)
					B1 = LineInput(f)
					Call str_DouAr(B1, " ", sArr, Li)
					SPXS(1, II) = sArr(1)
					SPXS(2, II) = sArr(2)
				Next II
			End If
			
			' A JPQ(1) of 30 adds one line of 13 values.
			If JPQ(1) = 30 Then
				ReDim SDPQ(13)
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				For II = 1 To 13
					SDPQ(II) = sArr(II)
				Next II
			End If
			
			B1 = LineInput(f)
			' Each of these three settings is taken from the first eight characters of its line.
			QMXLISANFA = Mid(B1, 1, 8)
			
			B1 = LineInput(f)
			LISANFA = Mid(B1, 1, 8)
			
			B1 = LineInput(f)
			SHITIDYCC = Mid(B1, 1, 8)
			' Values below 0.005 are replaced by 0.1.
			If SHITIDYCC < 0.005 Then SHITIDYCC = 0.1
			
			JGJS = 0
			Input(f, JGSY)
			B1 = LineInput(f)
			ReDim SCAA(JGSY, 3)
			For II = 1 To JGSY
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				For JJ = 1 To 3
					SCAA(II, JJ) = sArr(JJ)
				Next JJ
			Next II
			
			Input(f, JC0)
			B1 = LineInput(f)
			ReDim JTCN(JC0, 4)
			ReDim yylpmcsR(JC0, 2)
			ReDim JNC0(JC0)
			ReDim yylSTR(JC0)
			For II = 1 To JC0
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				For JJ = 1 To 4
					JTCN(II, JJ) = sArr(JJ)
				Next JJ
				yylpmcsR(II, 0) = sArr(5)
				JNC0(II) = sArr(6)
				' Column 3 outside 0..1 is reset to 0, and column 0 is always set to 1.
				If JTCN(II, 3) > 1 Or JTCN(II, 3) < 0 Then JTCN(II, 3) = 0
				JTCN(II, 0) = 1
			Next II
			
			Input(f, JSIP)
			B1 = LineInput(f)
			ReDim SCIP(JSIP + 1, 4)
			ReDim JYYL(JSIP + 1)
			For II = 1 To JSIP
				B1 = LineInput(f)
				Call str_DouAr(B1, " ", sArr, Li)
				For JJ = 1 To 4
					SCIP(II, JJ) = sArr(JJ)
				Next JJ
				SCIP(II, 0) = sArr(5)
				
			Next II
		End If
		' This block is also reached by files that have no alignment section. From here on, errors
		' are ignored.
		On Error Resume Next     '2009年5月5日更换文件时出错指针后退超过一行范围
		Input(f, SolidGJ)
		B1 = LineInput(f)
		Input(f, II)
		B1 = LineInput(f)
		Input(f, KJLGJM)
		B1 = LineInput(f)
		' The record total is the sum of two counts in the file. For example, 2 and 3 give 5
		' records.
		KJLGJM = KJLGJM + II
		
		ReDim KJLGXXSTR(KJLGJM)
		ReDim KJLGXXI(KJLGJM, 2)
		' KJLGXXD has at least JED+FJED rows, even when there are fewer records.
		ReDim KJLGXXD(Math.Max(KJLGJM, JED + FJED), 11)
		
		' Each record is a name line followed by three integer fields and eight numeric fields.
		For II = 1 To KJLGJM
			KJLGXXSTR(II) = LineInput(f)
			Input(f, KJLGXXI(II, 0))
			Input(f, KJLGXXI(II, 1))
			Input(f, KJLGXXI(II, 2))
			For JJ = 0 To 7
				Input(f, KJLGXXD(II, JJ))
			Next JJ
		Next II
		
		' Section properties are built only when LISANFA is 0 and records exist.
		If LISANFA = 0 And KJLGJM > 0 Then
			Call LGXSECTION()
		End If
		
		' The search for "Ver" runs from position 10. For "Bridge A   Version 2.0", "Ver" starts
		' at 12, so DESCRIB keeps its first 11 characters. If "Ver" is never found, II ends at 201
		' and the first 200 characters are kept.
		For II = 10 To 200 '去掉描述空格
			B1 = Mid(DESCRIB, II, 3)
			If B1 = "Ver" Then Exit For
		Next II
		DESCRIB = Mid(DESCRIB, 1, II - 1)
		
		' These arrays are reset to empty sizes from the counts just read, which clears any data
		' left from an earlier file.
		ReDim PCMType(JGSY)
		ReDim HNTBH(JM0)
		ReDim HNTLQ(JM0)
		JFQYZS = 0
		ReDim JFQYXXD(JFQYZS, 5)
		ReDim JFQYXXS(JFQYZS)
		
		Exit Sub
L1:
		LXJH.dxdzs = 0
		Exit Sub
L2:
		LXJH.jdzs = 2
		Call RedimPingQuXiax()
		LXJH.x(1) = LXJH.xzh(1)
		LXJH.x(2) = LXJH.xzh(LXJH.dxdzs)
		Exit Sub
		
' The next two lines are shown so the user can find the faulty data, and the file is then closed.
L3:
		
		On Error Resume Next
		DESCRIB = LineInput(f)
		[cstr] = LineInput(f)
		MsgBox("读文件时出错,请查本文件" & DESCRIB & "和" & [cstr] & "行的前一行数据 ！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
		FileClose(f)
	End Sub
End Module
