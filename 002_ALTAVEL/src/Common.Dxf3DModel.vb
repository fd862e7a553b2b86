' Exports the model returned by SET3D.GetModel to the DXF file PRIDELIOModel.dxf in OUTPath. Beam
' and truss elements become lines, each solid becomes six 3D faces, and each shell becomes one 3D
' face. Each element family goes on its own layer. The required order is: the project calls, then
' GetModel, then BeginDXFOut and ALayer, then BeginAcad, the entities, and EndAcad. SHITIDYCD and
' SHITIDYCC are set to 100 during the export and restored on every exit path.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module Common
    ''' <summary>
    ''' Builds the model and writes it to PRIDELIOModel.dxf in OUTPath. Returns True when the file is
    ''' written, False when GetModel fails or writing throws.
    ''' </summary>
    Public Function SetDXF3dmodel() As Boolean
        Dim lineTypeSize As Single
        Dim i, j, k As Integer
        Dim OK As Boolean = False
        Dim oldxxbl, oldyybl As Single
        Dim ERR As Exception

        Try
            ' The old values are kept so that the failure, exception and success paths can all put
            ' them back.
            oldxxbl = SHITIDYCD
            oldyybl = SHITIDYCC
            SHITIDYCD = 100
            SHITIDYCC = 100
            XYZ_Ele = Nothing
            MainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Call SAVEBAK() '备份工程文件
            Call Change_To_Gda()
            Call SAVEG10BAK() '备份工程文件
            Call OPENBLTBAK() '数组的内容恢复
            ' GetModel fills XYZ_Ele. On failure the function exits with OK never assigned, so it
            ' returns False.
            If SET3D.GetModel(False, JMWGLX, XYZ_Ele) = False Then
                MainForm.Cursor = System.Windows.Forms.Cursors.Default
                SHITIDYCD = oldxxbl
                SHITIDYCC = oldyybl
                Exit Function
            End If
            Call BeginDXFOut(OUTPath & "PRIDELIOModel.dxf")
            stuff1 = "PRIDELIOModel.dxf"
            ' k is one running row index across all groups of a family. For example,
            ' BeamGroup(0)=3 and BeamGroup(1)=2 make k run 0..4 over BeamN3.
            k = -1
            ' A layer is declared only for a family whose group count is above -1, and all layers
            ' are declared before BeginAcad. With a count of -1 the matching loop below also runs
            ' zero times.
            If XYZ_Ele.BeamGN > -1 Then Call ALayer("梁单元组", 7, 0)
            If XYZ_Ele.TrussGN > -1 Then Call ALayer("索杆单元组", 6, 0)
            If XYZ_Ele.SolidGN > -1 Then Call ALayer("实体单元组", 5, 0)
            If XYZ_Ele.ShellGN > -1 Then Call ALayer("板壳单元组", 4, 0)
            BeginAcad()
            For j = 0 To XYZ_Ele.BeamGN
                For i = 1 To XYZ_Ele.BeamGroup(j)
                    k = k + 1
                    ' Columns 0 and 1 of BeamN3 are the node numbers of the two line ends, and
                    ' they index the shared X, Y and Z arrays.
                    Call AddLine(XYZ_Ele.X(XYZ_Ele.BeamN3(k, 0)), XYZ_Ele.Y(XYZ_Ele.BeamN3(k, 0)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k, 0)), XYZ_Ele.X(XYZ_Ele.BeamN3(k, 1)), XYZ_Ele.Y(XYZ_Ele.BeamN3(k, 1)), XYZ_Ele.Z(XYZ_Ele.BeamN3(k, 1)), "梁单元组")
                Next i
            Next j
            ' k is reset because each family has its own connectivity array that starts at row 0.
            k = -1
            For j = 0 To XYZ_Ele.TrussGN
                If lineTypeSize > 0.1 Then lineTypeSize = 0.1
                For i = 1 To XYZ_Ele.TrussGroup(j)
                    k = k + 1
                    Call AddLine(XYZ_Ele.X(XYZ_Ele.TrussN1(k)), XYZ_Ele.Y(XYZ_Ele.TrussN1(k)), XYZ_Ele.Z(XYZ_Ele.TrussN1(k)), XYZ_Ele.X(XYZ_Ele.TrussN2(k)), XYZ_Ele.Y(XYZ_Ele.TrussN2(k)), XYZ_Ele.Z(XYZ_Ele.TrussN2(k)), "索杆单元组")
                Next i
            Next j

            k = -1
            For j = 0 To XYZ_Ele.SolidGN
                For i = 1 To XYZ_Ele.SolidGroup(j)
                    k = k + 1
                    ' SolidN8 corners 0-3 and 4-7 form two opposite faces. The four calls after
                    ' these two join them as 0-4-7-3, 1-5-6-2, 0-4-5-1 and 3-7-6-2, so a face
                    ' shared by neighbouring solids is written once for each solid.
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 3)), "实体单元组")
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 7)), "实体单元组")
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 3)), "实体单元组")
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 2)), "实体单元组")
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 0)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 4)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 5)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 1)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 1)), "实体单元组")
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 3)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 7)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 6)), XYZ_Ele.X(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.Y(XYZ_Ele.SolidN8(k, 2)), XYZ_Ele.Z(XYZ_Ele.SolidN8(k, 2)), "实体单元组")
                Next i
            Next j

            k = -1
            For j = 0 To XYZ_Ele.ShellGN
                For i = 1 To XYZ_Ele.ShellGroup(j)
                    k = k + 1
                    ' ShellN4 is read from columns 1 to 4, unlike the other connectivity arrays,
                    ' which start at column 0.
                    Call Add3DFace(XYZ_Ele.X(XYZ_Ele.ShellN4(k, 1)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k, 1)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k, 1)), XYZ_Ele.X(XYZ_Ele.ShellN4(k, 2)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k, 2)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k, 2)), XYZ_Ele.X(XYZ_Ele.ShellN4(k, 3)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k, 3)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k, 3)), XYZ_Ele.X(XYZ_Ele.ShellN4(k, 4)), XYZ_Ele.Y(XYZ_Ele.ShellN4(k, 4)), XYZ_Ele.Z(XYZ_Ele.ShellN4(k, 4)), "板壳单元组")
                Next i
            Next j

            ' EndAcad closes the entity output before success is recorded.
            Call EndAcad()
            OK = True
        Catch ERR
            ' EndAcad is also called here so that output started before the exception is closed.
            ' The state is restored, and Exit Function returns False.
            Call EndAcad()
            MainForm.Cursor = System.Windows.Forms.Cursors.Default
            SHITIDYCD = oldxxbl
            SHITIDYCC = oldyybl
            MsgBox("三维DXF模型文件输出失败！", MsgBoxStyle.Exclamation, "桥梁荷载试验分析系统——BLT")
            Exit Function
        End Try
        MainForm.Cursor = System.Windows.Forms.Cursors.Default
        SHITIDYCD = oldxxbl
        SHITIDYCC = oldyybl
        MainForm.ToolStripStatusLabel.Text = "形成DXF空间模型完毕，请查看！"
        ' stuff1 holds the file name set right after BeginDXFOut, so the message shows the full
        ' path of the written file.
        MsgBox("图绘制完，请用AutoCAD打开" & OUTPath & stuff1 & " 文件查看！", MsgBoxStyle.OkOnly, "桥梁荷载试验分析系统——BLT")

        Return OK
    End Function
End Module
