' Lets the user add either a hinge-joint layer or a deck paving layer to the bridge model, working
' directly on shared global arrays. On load the form picks the mode from QMXHXFDSHU and fills the
' material list, and each option handler sets its own labels and default values. Enterexit reads
' the two depths and appends a new section. It then restores the materials and elements from their
' backup copies and inserts JED new elements between the kept elements and the tail elements. It
' also extends the diaphragm node relations and closes the form.
Option Strict Off
Option Explicit On
Partial Public Class JFPZ
	Inherits System.Windows.Forms.Form
	
	Private JEK As Integer '加劲肋标识
	
	Private Sub command1Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles command1.Click

        Enterexit()
		
	End Sub
	
	Private Sub Command2Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
		
		' Keys.Q goes through HotKey, which closes the form without applying anything.
		HotKey(Keys.Q)
		
	End Sub
	
	Private Sub FuZhiLoad(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		' When QMXHXFDSHU exceeds 1 the hinge-joint option is preselected, otherwise the paving
		' option, and the matching CheckedChanged handler fills the defaults.
		If QMXHXFDSHU > 1 Then
			OptionZ.Checked = True
		Else
			OptionD.Checked = True
		End If
		ComboBoxCL.Items.Clear()
		
		Dim CLMC As String
		Dim i As Integer
		' Grades C15 to C60 in steps of 5 give ten items, so index 3 selects C30 and the rubber
		' entry sits last at index 10.
		For i = 15 To 60 Step 5
			CLMC = "C" & CStr(i)
			ComboBoxCL.Items.Add(CLMC)
		Next 
		
		ComboBoxCL.Items.Add("橡胶")
		ComboBoxCL.SelectedIndex = 3
		
	End Sub
	
	Private Function Enterexit() As Boolean
		
		On Error GoTo L0
		
		Dim I As Integer
		Dim J As Integer
		Dim K As Integer
		Dim TXT_Renamed As Single
		Dim DiaoYongKuaiMian As Integer
		Dim HDL As Single
		Dim HDK As Single
		Dim CLBH As Integer
		Dim MaxM As Single
		Dim HNTM As Integer
		Enterexit = False
		' Both inputs are negated, so the user types positive distances. A non-numeric entry makes
		' CDbl fail and jumps to L0.
		HDL = -CDbl(Text1.Text)
		HDK = -CDbl(Text2.Text)

        If OptionZ.Checked Then
            Call BackupEle_ST()
            If Not SET3D.SetJFJM(1, HDL, HDK, XIANSHU, JiemianTX, ELE_ST) Then
                MsgBox("提取铰缝截面轮廓线有问题，请检查1号桥面系单元截面！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
                Exit Function
            End If
            SET3D.CHANGEDXF2(True, 1, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
            JS0 = JS0 + 1
            JBV0 = JBV0 + JVS(JS0)
        Else
            ' The paving section is a two-point outline: width 1.0 and thickness 0.1 give the
            ' points (1.0, 0, 0) and (1.0, 0.1, 0), and JBV0 grows by 2.
            JS0 = JS0 + 1
            ReDim Preserve SSC(3, JBV0 + 2)
            ReDim Preserve JVS(JS0)
            SSC(1, JBV0 + 1) = -HDK
            SSC(1, JBV0 + 2) = -HDK
            SSC(2, JBV0 + 1) = 0
            SSC(2, JBV0 + 2) = -HDL
            SSC(3, JBV0 + 1) = 0
            SSC(3, JBV0 + 2) = 0
            JVS(JS0) = 2
            JBV0 = JBV0 + JVS(JS0)
            Call lgxHDM(JS0, 1, 0, 0, 1)
            SET3D.CHANGEDXF2(False, JS0, XIANSHU, JS0, JBV0, JVS, SSC, JiemianTX)
        End If

        Call BackupCl()
        ' ReDim without Preserve empties SEG and HNTBH, while HNTLQ keeps its values. Rows 1 to JM0 are refilled from the B0
        ' copies, and the extra row holds the rubber material.
        ReDim SEG(JM0 + 1, 5)
        ReDim HNTBH(JM0 + 1)
        ReDim Preserve HNTLQ(JM0 + 1)
        Dim CLBHA As Integer
        ' For "C30", Mid from position 2 yields "30", giving grade 30. The rubber entry has no "C"
        ' and gives 0.
        If InStr(ComboBoxCL.Text, "C") > 0 Then
            CLBHA = CInt(Mid(ComboBoxCL.Text, 2, 3))
        Else
            CLBHA = 0
        End If

		MaxM = 10000

        ' Rows 1 to JM0 are restored from the backups while HNTM tracks the row whose grade is
        ' nearest CLBHA.
        For I = 1 To JM0
            For J = 1 To 5
                SEG(I, J) = SEGB0(I, J)
            Next
            HNTBH(I) = HNTBHB0(I)
            If Math.Abs(HNTBH(I) - CLBHA) < MaxM Then MaxM = Math.Abs(HNTBH(I) - CLBHA) : HNTM = I
        Next
        ' Rubber is appended as a new last material with fixed properties, whereas a concrete
        ' grade is passed to addCL.
        If InStr(ComboBoxCL.Text, "C") = 0 Then
            JM0 = JM0 + 1
            HNTBH(JM0) = 0
            HNTLQ(JM0) = 0
            SEG(JM0, 1) = 2000
            SEG(JM0, 2) = 2000
            SEG(JM0, 3) = 0
            SEG(JM0, 4) = 0.00001
            SEG(JM0, 5) = 10
        Else
            CLBH = CInt(Mid(ComboBoxCL.Text, 2, 3))
            Call addCL(CLBH, 7)
        End If

        Call BackupEle()
        ' Both counts grow by JED so that JED new elements fit between the kept elements and the
        ' tail.
        JE0 = JE0 + JED
        JE1 = JE1 + JED
        ReDim JEOR(JE0, 6)
        ReDim SXZ(JE1, 8)
        '保留古桥单元
        For I = 1 To JED + FJED
            For J = 0 To 6
                JEOR(I, J) = JEORB2(I, J)
            Next
            For J = 1 To 8
                SXZ(I, J) = SXZB2(I, J)
            Next
        Next

        '生成新的单元
        For I = JED + FJED + 1 To JE0 - JSCB
            ' The k-th new element joins nodes k and k+1, uses the new section at both ends and
            ' the last material row.
            JEOR(I, 1) = I - JED - FJED
            JEOR(I, 2) = JEOR(I, 1) + 1
            JEOR(I, 3) = JS0
            JEOR(I, 4) = JS0
            JEOR(I, 5) = JM0
            JEOR(I, 6) = 1
            For J = 1 To 2
                SXZ(I, J) = SXZB2(I - JED - FJED, J)
                SXZ(I, 4 + J) = SXZB2(I - JED - FJED, 4 + J)
                ' J=1 fills columns 3 and 4 from the position in column 1, and J=2 fills columns 7
                ' and 8 from column 5. For paving 0.1 thick, column 3 becomes TXT+0.1 and column 4
                ' stays TXT.
                TXT_Renamed = LiMianZuoBiao_Z(LXJH, SXZB2(I - JED - FJED, 4 * J - 3)) '通过线路里面号找新的面法高，直线，平曲线，竖曲线
                If OptionZ.Checked Then
                    SXZ(I, 4 * J - 1) = TXT_Renamed + HDL
                    SXZ(I, 4 * J) = TXT_Renamed + HDK
                Else
                    SXZ(I, 4 * J - 1) = TXT_Renamed - HDL
                    SXZ(I, 4 * J) = TXT_Renamed
                End If
            Next
        Next

        '修改尾部单元
        For I = JE0 - JSCB + 1 To JE0
            For J = 0 To 6
                JEOR(I, J) = JEORB2(I - JED, J)
            Next
        Next
        For I = JE0 - JSCB + 1 To JE1
            For J = 1 To 8
                SXZ(I, J) = SXZB2(I - JED, J)
            Next
        Next

        '下面生成新的隔板单元节点对应关系
        FJED = FJED + JED
        ' FJED has already grown by JED, so these arrays hold the old diaphragm rows plus JED new
        ' ones.
        ReDim FQMXDYXXI(FJED, 2)
        ReDim FQMXDYXXD(FJED, 2)
        '保留古桥隔板单元
        For I = 1 To FJED - JED
            For J = 1 To 2
                FQMXDYXXI(I, J) = FQMXDYXXIB(I, J)
                FQMXDYXXD(I, J) = FQMXDYXXDB(I, J)
            Next
        Next

        '生成新的隔板单元
        DiaoYongKuaiMian = LeiJi(JS0, JVS)
        ' Reads the third coordinate of the first two points of section JS0. K is truncated to an
        ' integer, and HDK is reused to hold the second value.
        K = SSC(3, DiaoYongKuaiMian + 1)
        HDK = SSC(3, DiaoYongKuaiMian + 2)
        For I = FJED - JED + 1 To FJED
            FQMXDYXXI(I, 1) = K
            FQMXDYXXI(I, 2) = 0
            FQMXDYXXD(I, 1) = HDK
            FQMXDYXXD(I, 2) = HDK
        Next
        Me.Close()
        Enterexit = True
        Exit Function


' On failure Enterexit stays False and the form stays open for correction.
L0:
        MsgBox("输入数据有误 !", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")
        Call BackupEle()

		
	End Function
	
	Private Sub HotKey(ByRef KeyCode As Integer)
		' E applies the input, while Q or Escape close the form.
		If KeyCode = Asc("E") Then Enterexit()
        If KeyCode = Asc("Q") Or KeyCode = Keys.Escape Then Me.Close()

    End Sub

    Private Sub OptionD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionD.CheckedChanged
        If sender.Checked Then
            On Error Resume Next
            Label1.Text = "铺装层厚度"
            Label2.Text = "铺装层宽度"
            Label3.Text = "铺装层材料"

            Text1.Text = 0.1
            Text2.Text = JieMianKuanDu(1, 1, 2, 0, 0)
        End If
    End Sub

    Private Sub OptionZ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionZ.CheckedChanged
        If sender.Checked Then
            On Error Resume Next
            Label1.Text = "铰缝顶面桥面距"
            Label2.Text = "铰缝底面桥面距"
            Label3.Text = "铰缝材料"

            Text1.Text = 0
            ' The default is the difference between columns 3 and 4 of element 1.
            Text2.Text = SXZ(1, 3) - SXZ(1, 4)
        End If
    End Sub

End Class
