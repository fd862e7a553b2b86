' Builds quadrilateral faces from the boundary segments in JiemianTX, where each row holds
' x1,y1,x2,y2, and writes them to mainprog.SXZB(1, row, 1..8) as four corner x,y pairs. The
' leftmost and rightmost segments are split at their midpoints. Each interior end x between them
' becomes a vertical cut halved into upper and lower parts, so faces come in row pairs. If this
' yields fewer rows than JMK(0), the widest pair gets extra evenly spaced cuts.
Option Strict Off
Option Explicit On

Partial Module SolidEle
	
	''' <summary>
	''' zbs holds ten x values, so kj may be at most five. kj is ByVal, but edits to JiemianTX reach
	''' the caller.
	''' </summary>
	Public Sub ChiBanSbx1(ByVal kj As Integer, ByVal JiemianTX(,) As Double)
		Dim qyn(1) As Integer
		Dim a, b(1), c, d As Double
		Dim i, j As Integer
		Dim jdsz As Integer
		Dim zbsz As Integer
		Dim zhb As Double
        Dim zbs(10) As Double

		' Sentinels for the smallest and largest segment midpoint x.
		b(0) = 1000
		b(1) = -1000
		' With three segments, the one of segments 2 and 3 with the larger x extent has its start
		' moved 0.03 in y. A fourth segment then joins segment 1's start to that point.
		If kj = 3 Then
			If System.Math.Abs(JiemianTX(2, 1) - JiemianTX(2, 3)) > System.Math.Abs(JiemianTX(3, 1) - JiemianTX(3, 3)) Then
				j = 2
			Else
				j = 3
			End If
			zhb = JiemianTX(j, 2) - 0.03 * System.Math.Sign(JiemianTX(j, 4) - JiemianTX(j, 2))
			' For example, x1=0, y1=0, x2=2, y2=1 gives zhb=-0.03 and new x1=0.06.
			JiemianTX(j, 1) = JiemianTX(j, 1) - (zhb - JiemianTX(j, 2)) / (JiemianTX(j, 4) - JiemianTX(j, 2)) * (JiemianTX(j, 3) - JiemianTX(j, 1))
			JiemianTX(j, 2) = zhb
			
			If j = 2 Then
				JiemianTX(1, 1) = JiemianTX(j, 1)
			Else
				JiemianTX(1, 3) = JiemianTX(j, 1)
			End If
			kj = 4
			JiemianTX(4, 1) = JiemianTX(1, 1)
			JiemianTX(4, 2) = JiemianTX(1, 2)
			JiemianTX(4, 3) = JiemianTX(j, 1)
			JiemianTX(4, 4) = JiemianTX(j, 2)
		End If
		
		' jdsz starts at zero by default and gathers columns 1 and 3, the x of both ends.
		For j = 1 To kj
			i = 0
			Do 
				jdsz = jdsz + 1
				zbs(jdsz) = JiemianTX(j, i + 1)
				i = i + 2
			Loop While i <= 2
			
			' qyn(0) receives the segment with the least midpoint x, and qyn(1) the one with the
			' greatest.
			zhb = 0.5 * (JiemianTX(j, 1) + JiemianTX(j, 3))
			If zhb < b(0) Then
				b(0) = zhb
				
				qyn(0) = j
			End If
			If zhb > b(1) Then
				b(1) = zhb
				
				qyn(1) = j
			End If
		Next 
		
		Call paixu(0.009, jdsz, zbs)
		
		' Row 1 gets the first half of the leftmost segment and row 2 the second, in columns 1,2
		' and 7,8.
		zhb = 0.5 * (JiemianTX(qyn(0), 1) + JiemianTX(qyn(0), 3))
		a = 0.5 * (JiemianTX(qyn(0), 2) + JiemianTX(qyn(0), 4))
		Call ChangeJiemianTX(qyn(0), JiemianTX)
		mainprog.SXZB(1, 1, 1) = JiemianTX(qyn(0), 1)
		mainprog.SXZB(1, 1, 2) = JiemianTX(qyn(0), 2)
		mainprog.SXZB(1, 1, 7) = zhb
		mainprog.SXZB(1, 1, 8) = a
		mainprog.SXZB(1, 2, 1) = zhb
		mainprog.SXZB(1, 2, 2) = a
		mainprog.SXZB(1, 2, 7) = JiemianTX(qyn(0), 3)
		mainprog.SXZB(1, 2, 8) = JiemianTX(qyn(0), 4)
		
		zbsz = 1
		If JiemianTX(qyn(0), 1) < JiemianTX(qyn(0), 3) Then
			b(0) = JiemianTX(qyn(0), 3)
		Else
			b(0) = JiemianTX(qyn(0), 1)
		End If
		If JiemianTX(qyn(1), 1) > JiemianTX(qyn(1), 3) Then
			b(1) = JiemianTX(qyn(1), 3)
		Else
			b(1) = JiemianTX(qyn(1), 1)
		End If
		' The 0.009 margin drops x values at or near the end segments' inner ends.
		b(0) = b(0) + 0.009
		b(1) = b(1) - 0.009
		For j = 2 To jdsz - 1
			If zbs(j) > b(0) And zbs(j) < b(1) Then
				For i = 1 To kj
					' A product of zero or less means this x lies within the segment's x span.
					If (JiemianTX(i, 1) - zbs(j)) * (JiemianTX(i, 3) - zbs(j)) <= 0 Then
						a = JiemianTX(i, 2) + (zbs(j) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2)) / (JiemianTX(i, 3) - JiemianTX(i, 1))
						Exit For
					End If
				Next 
				' Seeks a second spanning segment whose y differs from a by more than 0.009. If
				' there is none, d keeps the last spanning y.
				For i = 1 To kj
					If (JiemianTX(i, 1) - zbs(j)) * (JiemianTX(i, 3) - zbs(j)) <= 0 Then
						d = JiemianTX(i, 2) + (zbs(j) - JiemianTX(i, 1)) * (JiemianTX(i, 4) - JiemianTX(i, 2)) / (JiemianTX(i, 3) - JiemianTX(i, 1))
						If (System.Math.Abs(a - d) > 0.009) Then Exit For
					End If
				Next 
				' a becomes the lower y and d the upper. Row zbsz runs from d to the middle, and
				' row zbsz+1 from the middle to a.
				If a > d Then
					zhb = a
					a = d
					d = zhb
				End If
				
				zhb = 0.5 * (a + d)
				mainprog.SXZB(1, zbsz, 3) = zbs(j)
				mainprog.SXZB(1, zbsz, 4) = d
				mainprog.SXZB(1, zbsz, 5) = zbs(j)
				mainprog.SXZB(1, zbsz, 6) = zhb
				mainprog.SXZB(1, zbsz + 1, 3) = zbs(j)
				mainprog.SXZB(1, zbsz + 1, 4) = zhb
				mainprog.SXZB(1, zbsz + 1, 5) = zbs(j)
				mainprog.SXZB(1, zbsz + 1, 6) = a
				zbsz = zbsz + 2
				Call sbxqyjiaohuan1_3(mainprog.SXZB, 1, zbsz, mainprog.SXZB, 1, zbsz - 2)
				Call sbxqyjiaohuan1_3(mainprog.SXZB, 1, zbsz + 1, mainprog.SXZB, 1, zbsz - 1)
			End If
		Next 
		
		' The rightmost segment's halves fill columns 3 to 6 of the final pair.
		zbsz = zbsz + 1
		zhb = 0.5 * (JiemianTX(qyn(1), 1) + JiemianTX(qyn(1), 3))
		a = 0.5 * (JiemianTX(qyn(1), 2) + JiemianTX(qyn(1), 4))
		Call ChangeJiemianTX(qyn(1), JiemianTX)
		mainprog.SXZB(1, zbsz - 1, 3) = JiemianTX(qyn(1), 1)
		mainprog.SXZB(1, zbsz - 1, 4) = JiemianTX(qyn(1), 2)
		mainprog.SXZB(1, zbsz - 1, 5) = zhb
		mainprog.SXZB(1, zbsz - 1, 6) = a
		mainprog.SXZB(1, zbsz, 3) = zhb
		mainprog.SXZB(1, zbsz, 4) = a
		mainprog.SXZB(1, zbsz, 5) = JiemianTX(qyn(1), 3)
		mainprog.SXZB(1, zbsz, 6) = JiemianTX(qyn(1), 4)
		
		' Picks the even row with the greatest width between columns 1 and 3.
		If zbsz < JMK(0) Then
			zhb = -1000
			For j = 2 To zbsz Step 2
				a = System.Math.Abs(mainprog.SXZB(1, j, 1) - mainprog.SXZB(1, j, 3))
				If zhb < a Then
					zhb = a
					
					jdsz = j
				End If
			Next 
			zbsz = JMK(0) - zbsz
			' Copies run downward so that shifting rows up by the shortfall never overwrites rows
			' still to be read.
			For j = JMK(0) - zbsz To jdsz + 1 Step - 1
				For i = 1 To 8
					mainprog.SXZB(1, j + zbsz, i) = mainprog.SXZB(1, j, i)
				Next 
			Next 
			' Moves the widest pair's right edges to the end of the opened gap.
			For i = - 1 To 0
				For j = 3 To 6
					mainprog.SXZB(1, jdsz + zbsz + i, j) = mainprog.SXZB(1, jdsz + i, j)
				Next 
			Next 
			
			zhb = mainprog.SXZB(1, jdsz - 1, 1)
			b(0) = mainprog.SXZB(1, jdsz, 7)
			' For example, a shortfall of 4 and a span from 0 to 1.5 give c=0.5, so cuts fall at
			' 0.5 and 1.0.
			c = (mainprog.SXZB(1, jdsz - 1, 3) - mainprog.SXZB(1, jdsz - 1, 1)) / (zbsz / 2 + 1)
			a = (mainprog.SXZB(1, jdsz, 5) - mainprog.SXZB(1, jdsz, 7)) / (zbsz / 2 + 1)
			For j = 0 To zbsz - 2 Step 2
				zhb = zhb + c
				b(0) = b(0) + a
				b(1) = (zhb - mainprog.SXZB(1, jdsz - 1, 1)) / (mainprog.SXZB(1, jdsz - 1 + zbsz, 3) - mainprog.SXZB(1, jdsz - 1, 1))
				d = (b(0) - mainprog.SXZB(1, jdsz, 7)) / (mainprog.SXZB(1, jdsz + zbsz, 5) - mainprog.SXZB(1, jdsz, 7))
				For i = - 1 To 0
					If i = - 1 Then
						mainprog.SXZB(1, jdsz + j + i, 3) = zhb
					Else
						mainprog.SXZB(1, jdsz + j + i, 3) = 0.5 * (zhb + b(0))
					End If
					' y is interpolated by the fraction b(1) of the x distance between the
					' original left and right edges.
					mainprog.SXZB(1, jdsz + j + i, 4) = mainprog.SXZB(1, jdsz + i, 2) + b(1) * (mainprog.SXZB(1, jdsz + zbsz + i, 4) - mainprog.SXZB(1, jdsz + i, 2))
					If i = 0 Then
						mainprog.SXZB(1, jdsz + j + i, 5) = b(0)
					Else
						mainprog.SXZB(1, jdsz + j + i, 5) = 0.5 * (zhb + b(0))
					End If
					mainprog.SXZB(1, jdsz + j + i, 6) = mainprog.SXZB(1, jdsz + i, 8) + d * (mainprog.SXZB(1, jdsz + zbsz + i, 6) - mainprog.SXZB(1, jdsz + i, 8))
					Call sbxqyjiaohuan1_3(mainprog.SXZB, 1, jdsz + 2 + j + i, mainprog.SXZB, 1, jdsz + j + i)
				Next 
			Next 
		End If
		JMK(1) = JMK(0)
	End Sub

End Module
