' Implements a dialog that merges a run of consecutive elements into one and then renumbers every
' shared table that refers to them. The load handler pre-fills the start and end numbers from
' DanYuanShow, and pressing the merge button or E runs Enterexit and closes the form. Enterexit
' checks the range, shifts the element tables down by the number of elements removed, and collects
' the column 3 and 4 values that are no longer used by any element. It then drops those entries
' from JVS and SSC and renumbers every remaining reference to them.
Option Strict Off
Option Explicit On
Partial Public Class Hbdy
	Inherits System.Windows.Forms.Form

    Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Enterexit()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel: closes the form without changing any shared table.
    ''' </summary>
    Private Sub Command3Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' E merges and closes, while Q or Escape only close; every other key is ignored.
    ''' </summary>
    Private Sub HBDY_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        With e
            If .KeyCode = Keys.E Then
                HotKey(Keys.E)
            ElseIf .KeyCode = Keys.Q Or .KeyCode = Keys.Escape Then
                HotKey(CInt(.KeyCode))
            End If
        End With
    End Sub

    Private Sub HBDYLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Text1.Text = DanYuanShow
        ' The end defaults to the element after the start; with Option Strict Off the sum is
        ' converted to text implicitly.
        Text2.Text = DanYuanShow + 1
    End Sub

	''' <summary>
	''' ByRef with a CInt argument still passes a temporary, so the caller's key code is never
	''' changed.
	''' </summary>
	Private Sub HotKey(ByRef KeyCode As Integer)
		On Error Resume Next
		If KeyCode = Keys.E Then
            Enterexit()
			Me.Close()
		End If
		If KeyCode = Keys.Q Or KeyCode = Keys.Escape Then
			Me.Close()
		End If
	End Sub
	
	Private Sub Enterexit()
        Dim I, K, LD, L2, L3, J, L, M, JER(200) As Integer
        ' Any runtime error, such as non-numeric input in CInt or an index out of range, jumps to
        ' L1 and shows the input-error message.
        On Error GoTo L1
        L2 = CInt(Text1.Text)
        L3 = CInt(Text2.Text)
        If L3 <= L2 Then
            MsgBox("终止累计单元号应该大于起始累计单元号！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' Both numbers must lie at or below JED, or both between JED and JE0 - JSCB. For example,
        ' with JED = 20, the range 18 to 22 is rejected.
        If (L2 <= JED And L3 > JED) Or _
        (L2 > JED And L2 < JE0 - JSCB And L3 > JED And L3 > JE0 - JSCB) Or L2 > JE0 - JSCB Then
            MsgBox("起始单元号和终止累计单元号应该同在桥面系或非桥面系单元内！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        ' SHU is sized with JED before it is reduced, so it holds the full old QMXHLJM.
        Dim SHU(JED, 1) As Integer
        Dim XGYYJ As Boolean
        For K = 1 To JED
            For I = 0 To 1
                SHU(K, I) = QMXHLJM(K, I)
            Next I
        Next K
        ' Example: merging 5 to 8 gives LD = 3, so with JED = 20 it becomes 17, and old element 9
        ' becomes element 6.
        LD = L3 - L2
        If L3 <= JED Then
            JED = JED - LD
            XGYYJ = True
        Else
            FJED = FJED - LD
            XGYYJ = False
        End If
        JE0 = JE0 - LD
        JE1 = JE1 - LD
        ReDim QMXHLJM(JED, 1)
        For K = 1 To JED
            For I = 0 To 1
                ' Rows from L2 onward read K + LD. Row L2 therefore takes row L3's data, and rows
                ' L2+1 to L3 are dropped.
                If K >= L2 Then
                    ' A negative entry on the merged element itself keeps its own row instead of
                    ' being shifted.
                    If SHU(K, 0) < 0 And K = L2 Then
                        QMXHLJM(K, I) = SHU(K, I)
                    Else
                        QMXHLJM(K, I) = SHU(K + LD, I)
                    End If
                Else
                    QMXHLJM(K, I) = SHU(K, I)
                End If
            Next I
        Next K

        ' The merged element L2 inherits the far-end data of L3: SXZ columns 5 to 8, JEOR column 4
        ' and, when outside JED, FQMXDYXXD column 2.
        For I = 5 To 8
            SXZ(L2, I) = SXZ(L3, I)
        Next I

        JEOR(L2, 4) = JEOR(L3, 4)
        If L2 > JED Then
            FQMXDYXXD(L2 - JED, 2) = FQMXDYXXD(L3 - JED, 2)
        End If
        ' Because And binds tighter than Or, the shift applies to every case with JED and to the
        ' other case only when the reference is above JED.
        If XGYYJ Or Not XGYYJ And JEOR(L3, 2) > JED Then
            JEOR(L2, 2) = JEOR(L3, 2) - LD
        End If
        J = 0
        ' Gathers the distinct column 3 and 4 values of the absorbed elements, skipping L3's
        ' column 4, which now belongs to L2. JER holds at most 200 entries.
        For K = L2 + 1 To L3
            For I = 3 To 4
                If K = L3 And I = 4 Then

                Else
                    For L = 1 To J
                        If JEOR(K, I) = JER(L) Then GoTo 100
                    Next L
                    J = J + 1
                    JER(J) = JEOR(K, I)
100:            End If
            Next I
        Next K

        For K = L2 + 1 To JE0
            For I = 1 To 2
                If XGYYJ Or Not XGYYJ And JEOR(K, I) > JED Then
                    JEOR(K, I) = JEOR(K + LD, I) - LD
                Else
                    JEOR(K, I) = JEOR(K + LD, I)
                End If
            Next I
            For I = 3 To 6
                JEOR(K, I) = JEOR(K + LD, I)
            Next I
        Next K
        For K = L2 + 1 To JE1
            For I = 1 To 8
                SXZ(K, I) = SXZ(K + LD, I)
            Next I
        Next K

        If Not XGYYJ Then
            For K = L2 - JED + 1 To FJED
                For I = 1 To 2
                    FQMXDYXXI(K, I) = FQMXDYXXI(K + LD, I)
                    FQMXDYXXD(K, I) = FQMXDYXXD(K + LD, I)
                Next I
            Next K
        End If


        For K = 1 To JNNT
            For I = 1 To 2
                ' References to elements past the merged range move down by LD; those inside the
                ' range keep their number.
                If JEBE(K, I) > L3 Then
                    JEBE(K, I) = JEBE(K, I) - LD
                End If
            Next I
        Next K

        For I = 1 To JLD0
            If JNDL0(I) > L3 Then
                JNDL0(I) = JNDL0(I) - LD
            End If
        Next I

        For K = 1 To JSZ1
            ' STP2 is signed, so the magnitude is compared and the sign kept. For example, -12
            ' with LD = 3 becomes -9.
            If Math.Abs(STP2(K, 1)) > L3 Then
                STP2(K, 1) = STP2(K, 1) - Math.Sign(STP2(K, 1)) * LD
            End If
        Next K

        For K = 1 To JRY1
            If SRYFP1(K, 1) > L3 Then
                SRYFP1(K, 1) = SRYFP1(K, 1) - LD
            End If
        Next K

        For K = 1 To JQQ1
            If SLF(K, 1) > L3 Then
                SLF(K, 1) = SLF(K, 1) - LD
            End If
        Next K
        ' Removes from JER any value still used by a remaining element, so only orphaned values
        ' remain.
        For K = 1 To JE0
            For I = 3 To 4
                For L = 1 To J
                    If JEOR(K, I) = JER(L) Then
                        For LD = L To J
                            JER(LD) = JER(LD + 1)
                        Next LD
                        J = J - 1
                    End If
                Next L
            Next I
        Next K

        ' Sorts ascending; the skip test below advances one pointer through JER and relies on this
        ' order.
        For K = 1 To J
            For I = K + 1 To J
                If JER(K) > JER(I) Then
                    L = JER(I)
                    JER(I) = JER(K)
                    JER(K) = L
                End If
            Next I
        Next K
        ' SSCB is sized with the old JBV0 before JBV0 is reset to count the rows that are kept.
        ReDim JVSB(JS0), SSCB(3, JBV0)
        JBV0 = 0
        L = 1
        L3 = 0
        For LD = 1 To JS0
            If LD = JER(L) Then
                L = L + 1
            Else
                L3 = L3 + 1
                JVSB(L3) = JVS(LD)
                ' The LeiJi result is the offset before entry LD's block of JVS(LD) rows in SSC.
                L2 = LeiJi(LD, JVS)


                For K = L2 + 1 To L2 + JVS(LD)
                    JBV0 = JBV0 + 1
                    For I = 1 To 3
                        SSCB(I, JBV0) = SSC(I, K)
                    Next I
                Next K

            End If
200:    Next LD
        ' Each reference drops by the number of removed values below it. For example, with removed
        ' values 12 and 15, 20 becomes 18.
        For K = 1 To JE0
            For I = 3 To 4
                M = JEOR(K, I)
                For L = 1 To J
                    If JEOR(K, I) > JER(L) Then
                        M = M - 1
                    End If
                Next L
                JEOR(K, I) = M
            Next I
            If K <= JED Then
                M = QMXHLJM(K, 0)
                For L = 1 To J
                    If QMXHLJM(K, 0) > 0 Then
                        If QMXHLJM(K, 0) > JER(L) Then
                            M = M - 1
                        End If
                    ElseIf QMXHLJM(K, 0) < 0 Then
                        If Math.Abs(QMXHLJM(K, 0)) > JER(L) Then
                            M = M + 1
                        End If
                    End If
                Next L
                QMXHLJM(K, 0) = M
            ElseIf K - JED <= FJED Then
                M = FQMXDYXXI(K - JED, 2)
                For L = 1 To J
                    If FQMXDYXXI(K - JED, 2) > JER(L) Then
                        M = M - 1
                    Else
                    End If
                Next L
                FQMXDYXXI(K - JED, 2) = M
            End If
        Next K
        ' Rebuilds JVS and SSC from the compacted buffers at their reduced sizes.
        JS0 = JS0 - J
        ReDim JVS(JS0), SSC(3, JBV0)

        For LD = 1 To JS0
            JVS(LD) = JVSB(LD)
        Next LD
        For K = 1 To JBV0
            For I = 1 To 3
                SSC(I, K) = SSCB(I, K)
            Next I
        Next K
        ' Exit Sub keeps a successful run from falling into the error message below.
        Exit Sub
L1:
        MsgBox("输入数据有误 !", , "桥梁荷载试验分析系统——BLT")

    End Sub
End Class
