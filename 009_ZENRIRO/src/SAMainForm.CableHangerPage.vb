' Drives one input page of the form: saving its fields, enabling or resetting fields according to
' combo-box and radio-button choices, copying one side's fields to the other, filling sample
' values, and previewing the model in ZLDGpic1. The preview saves the fields, writes them to a
' temporary Quanqiao.SBA file in the startup folder, loads that file through Open_filename, and
' then deletes it. All picture-box handlers share the form-level flag yulanflag, which selects
' view mode 3 when True and mode 0 when False. The Paint handler recomputes drawing extents only
' when PictureNew or PictureNewPM is set, and the preview and Resize handlers set those flags
' before invalidating.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Public Class SAMainForm
	Inherits System.Windows.Forms.Form
#Region "主缆吊杆布置相关函数及事件"
	'主缆吊杆布置中的保存信息事件
	Private Sub ZLDGbtnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGbtnSave.Click
		' surecopy runs only when typeDuiChen equals 1, and it runs before saveZLDG so that
		' anything it sets is in place when the fields are saved.
		If typeDuiChen = 1 Then
			Call surecopy()
		End If
		Call saveZLDG()
		' saveZLDG reports success through the shared flag saveerr3 rather than a return value; on
		' False a message appears and b_saveStrucInfo is left unchanged.
		If saveerr3 = False Then
			MsgBox("保存不成功", MsgBoxStyle.OkOnly, TileName)
			Exit Sub
		Else
			b_saveStrucInfo = True
		End If
	End Sub
	'主缆吊杆布置中的模型对象事件
	Private Sub ZLDGcbm1kou_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGcbm1kou.SelectedIndexChanged
		' Index 0 makes the material combo, the radius box and s1 editable; any other index
		' disables them and sets the two boxes to "1", so disabled fields still hold a number when
		' saved.
		If ZLDGcbm1kou.SelectedIndex = 0 Then
			ZLDGcbm1koucailiao.Enabled = True
			ZLDGtbm1koubanjing.Enabled = True
			ZLDGtbm1s1.Enabled = True
			' The material combo is reset to its first entry in both branches.
			ZLDGcbm1koucailiao.SelectedIndex = 0
			Exit Sub
		Else
			ZLDGcbm1koucailiao.Enabled = False
			ZLDGtbm1koubanjing.Enabled = False
			ZLDGtbm1s1.Enabled = False
			ZLDGcbm1koucailiao.SelectedIndex = 0
			ZLDGtbm1s1.Text = "1"
			ZLDGtbm1koubanjing.Text = "1"
		End If
	End Sub

	''' <summary>
	''' Same rule as the handler above, applied to the m2 controls; the m3, m4 and m5 handlers below
	''' differ only in the control number.
	''' </summary>
	Private Sub ZLDGcbm2kou_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGcbm2kou.SelectedIndexChanged
		If ZLDGcbm2kou.SelectedIndex = 0 Then
			ZLDGcbm2koucailiao.Enabled = True
			ZLDGtbm2koubanjing.Enabled = True
			ZLDGtbm2s1.Enabled = True
			ZLDGcbm2koucailiao.SelectedIndex = 0
			Exit Sub
		Else
			ZLDGcbm2koucailiao.Enabled = False
			ZLDGtbm2koubanjing.Enabled = False
			ZLDGtbm2s1.Enabled = False
			ZLDGcbm2koucailiao.SelectedIndex = 0
			ZLDGtbm2s1.Text = "1"
			ZLDGtbm2koubanjing.Text = "1"
		End If
	End Sub


	Private Sub ZLDGcbm3kou_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGcbm3kou.SelectedIndexChanged

		If ZLDGcbm3kou.SelectedIndex = 0 Then
			ZLDGcbm3koucailiao.Enabled = True
			ZLDGtbm3koubanjing.Enabled = True
			ZLDGtbm3s1.Enabled = True
			ZLDGcbm3koucailiao.SelectedIndex = 0
			Exit Sub
		Else
			ZLDGcbm3koucailiao.Enabled = False
			ZLDGtbm3koubanjing.Enabled = False
			ZLDGtbm3s1.Enabled = False
			ZLDGcbm3koucailiao.SelectedIndex = 0
			ZLDGtbm3s1.Text = "1"
			ZLDGtbm3koubanjing.Text = "1"

		End If
	End Sub

	Private Sub ZLDGcbm4kou_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGcbm4kou.SelectedIndexChanged
		If ZLDGcbm4kou.SelectedIndex = 0 Then
			ZLDGcbm4koucailiao.Enabled = True
			ZLDGtbm4koubanjing.Enabled = True
			ZLDGtbm4s1.Enabled = True
			ZLDGcbm4koucailiao.SelectedIndex = 0
			Exit Sub
		Else
			ZLDGcbm4koucailiao.Enabled = False
			ZLDGtbm4koubanjing.Enabled = False
			ZLDGtbm4s1.Enabled = False
			ZLDGcbm4koucailiao.SelectedIndex = 0
			ZLDGtbm4s1.Text = "1"
			ZLDGtbm4koubanjing.Text = "1"

		End If
	End Sub
	Private Sub ZLDGcbm5kou_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGcbm5kou.SelectedIndexChanged
		If ZLDGcbm5kou.SelectedIndex = 0 Then
			ZLDGcbm5koucailiao.Enabled = True
			ZLDGtbm5koubanjing.Enabled = True
			ZLDGtbm5s1.Enabled = True
			ZLDGcbm5koucailiao.SelectedIndex = 0
			Exit Sub
		Else
			ZLDGcbm5koucailiao.Enabled = False
			ZLDGtbm5koubanjing.Enabled = False
			ZLDGtbm5s1.Enabled = False
			ZLDGcbm5koucailiao.SelectedIndex = 0
			ZLDGtbm5s1.Text = "1"
			ZLDGtbm5koubanjing.Text = "1"
		End If
	End Sub

	''' <summary>
	''' CheckedChanged runs both when this button becomes checked and when it becomes unchecked; the
	''' Else branch clears the hanger layout to "0", sets the radius to "1", and leaves only the
	''' unit division box editable.
	''' </summary>
	Private Sub ZLDGrbtnlyou_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGrbtnlyou.CheckedChanged
		If ZLDGrbtnlyou.Checked = True Then
			ZLDGtbldanyuanhuafen.Enabled = False
			ZLDGtbldanyuanhuafen.Text = "0"
			ZLDGcbldiaogancailiao.Enabled = True
			ZLDGtbldiaoganbanjing.Enabled = True
			Exit Sub
		Else
			ZLDGtbldiaoganbuzhi.Text = "0"
			ZLDGtbldiaoganbanjing.Text = "1"
			ZLDGtbldanyuanhuafen.Enabled = True
			ZLDGcbldiaogancailiao.Enabled = False
			ZLDGtbldiaoganbanjing.Enabled = False
		End If
	End Sub


	''' <summary>
	''' Mirror of the left-side handler for the right-side controls.
	''' </summary>
	Private Sub ZLDGrbtnryou_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGrbtnryou.CheckedChanged
		If ZLDGrbtnryou.Checked = True Then
			ZLDGtbrdanyuanhuafen.Enabled = False
			ZLDGtbrdanyuanhuafen.Text = "0"
			ZLDGcbrdiaogancailiao.Enabled = True
			ZLDGtbrdiaoganbanjing.Enabled = True
			Exit Sub
		Else
			ZLDGtbrdiaoganbuzhi.Text = "0"
			ZLDGtbrdiaoganbanjing.Text = "1"
			ZLDGtbrdanyuanhuafen.Enabled = True
			ZLDGcbrdiaogancailiao.Enabled = False
			ZLDGtbrdiaoganbanjing.Enabled = False
		End If
	End Sub

	Private Sub ZLDGbtnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGbtnHelp.Click

		Dim file_name As String
		' The help file ZENRIRO.chm is expected next to the executable.
		file_name = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\ZENRIRO.chm"
		' Opens the help file at the keyword index entry for this page.
		Help.ShowHelp(ZLDGbtnHelp, file_name, HelpNavigator.KeywordIndex, "主缆吊杆布置信息")

	End Sub

	''' <summary>
	''' Copies every right-side field to the matching left-side field. Setting the radio button can
	''' fire the CheckedChanged handler, which resets some left-side boxes, so the material, radius
	''' and division values are copied after that step and overwrite the reset.
	''' </summary>
	Private Sub ZLDGbtnlcopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGbtnlcopy.Click
		ZLDGtblb.Text = ZLDGtbrb.Text
		ZLDGtbld1.Text = ZLDGtbrd1.Text
		ZLDGtbld2.Text = ZLDGtbrd2.Text
		ZLDGtblh1.Text = ZLDGtbrh1.Text
		ZLDGtblh2.Text = ZLDGtbrh2.Text
		ZLDGtbldiaoganbuzhi.Text = ZLDGtbrdiaoganbuzhi.Text
		If ZLDGrbtnryou.Checked = True Then
			ZLDGrbtnlyou.Checked = True
		Else
			ZLDGrbtnlwu.Checked = True
		End If
		ZLDGcblzhulancailiao.SelectedIndex = ZLDGcbrzhulancailiao.SelectedIndex
		ZLDGtblzhulanbanjing.Text = ZLDGtbrzhulanbanjing.Text
		ZLDGcbldiaogancailiao.SelectedIndex = ZLDGcbrdiaogancailiao.SelectedIndex
		ZLDGtbldiaoganbanjing.Text = ZLDGtbrdiaoganbanjing.Text
		ZLDGtbldanyuanhuafen.Text = ZLDGtbrdanyuanhuafen.Text
	End Sub

	''' <summary>
	''' Reverse of the copy above, from the left side to the right side, with the radio button set
	''' before the dependent fields for the same reason.
	''' </summary>
	Private Sub ZLDGbtnrcopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGbtnrcopy.Click
		ZLDGtbrb.Text = ZLDGtblb.Text
		ZLDGtbrd1.Text = ZLDGtbld1.Text
		ZLDGtbrd2.Text = ZLDGtbld2.Text
		ZLDGtbrh1.Text = ZLDGtblh1.Text
		ZLDGtbrh2.Text = ZLDGtblh2.Text
		ZLDGtbrdiaoganbuzhi.Text = ZLDGtbldiaoganbuzhi.Text
		If ZLDGrbtnlyou.Checked = True Then
			ZLDGrbtnryou.Checked = True
		Else
			ZLDGrbtnrwu.Checked = True
		End If
		ZLDGcbrzhulancailiao.SelectedIndex = ZLDGcblzhulancailiao.SelectedIndex
		ZLDGtbrzhulanbanjing.Text = ZLDGtblzhulanbanjing.Text
		ZLDGcbrdiaogancailiao.SelectedIndex = ZLDGcbldiaogancailiao.SelectedIndex
		ZLDGtbrdiaoganbanjing.Text = ZLDGtbldiaoganbanjing.Text
		ZLDGtbrdanyuanhuafen.Text = ZLDGtbldanyuanhuafen.Text
	End Sub


	Private Sub ZLDGqiaoyulanXZ_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGqiaoyulanXZ.Click
		Dim tempfilenum As Integer
		' Each step of the preview must succeed; a failed save, analysis or SBA build returns
		' early.
		Call saveZLDG()
		If saveerr3 = False Then
			Exit Sub
		End If
		' Section data is copied one way here and copied back near the end; if AnalyticalSection
		' or CreateTotalSBAinfo fails, the handler returns before CopyAstJiemianToSba runs.
		Call CopySbaJiemianToAst()
		If AnalyticalSection() = False Then
			Exit Sub
		End If

		If CreateTotalSBAinfo() = False Then
			Exit Sub
		End If

		' FreeFile supplies an unused file number. The data is written to the startup folder, and
		' the shared variable filename is pointed at that file so Open_filename loads it.
		tempfilenum = FreeFile()
		FileOpen(tempfilenum, Application.StartupPath & "\Quanqiao.SBA", OpenMode.Output, OpenAccess.Write)
		Call WRITEDATAFILE2010(tempfilenum)
		FileClose(tempfilenum)
		filename = Application.StartupPath & "\Quanqiao.SBA"
		Call Open_filename()


		' yulanflag False selects mode 0 in the picture handlers, and PictureNew makes the next
		' Paint rerun SRSIZE and AdjustSIZE for the loaded model.
		yulanflag = False
		PictureNew = True
		Me.ZLDGpic1.Invalidate()
		Call CopyAstJiemianToSba()
		' The temporary file exists only while this handler runs.
		System.IO.File.Delete(Application.StartupPath & "\Quanqiao.SBA")
	End Sub


	''' <summary>
	''' Sets the rescale flag for whichever mode is active, so the next Paint fits the extents to
	''' the new size.
	''' </summary>
	Private Sub ZLDGpic1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZLDGpic1.Resize
		If yulanflag = True Then
			PictureNewPM = True
			sender.Invalidate()
			Exit Sub
		Else
			PictureNew = True
			sender.Invalidate()
			Exit Sub
		End If
	End Sub


	Private Sub ZLDGpic1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZLDGpic1.MouseDown
		Dim m As Integer
		Dim hitsElement As Boolean
		Dim dist, pdist, tempx, tempy As Double

		' Pan and zoom handling is shared with other pages through pMouseDown; the first argument
		' picks the view mode.
		If yulanflag = True Then
			Call pMouseDown(3, sender, e)
		Else
			Call pMouseDown(0, sender, e)
		End If
		If e.Button = Windows.Forms.MouseButtons.Right Then
			tempx = e.X
			tempy = e.Y
			preEx = e.X
			preEy = e.Y
			' tempx and tempy are the values tested against element coordinates by QUYU and
			' DianXianJu after this call.
			Call ScreenToWorld(0, sender, tempx, tempy)
			sender.Cursor = Cursors.Cross
			' dist seeds the nearest-distance search, and DanYuanShow is cleared to 0 so no
			' element stays highlighted unless one is hit.
			dist = 100000
			DanYuanShow = 0
			' Elements 1 to JE0-JSCB count only when JEOR(m,6) lies strictly between 0 and 100;
			' the first element whose region contains the point is selected, and the handler
			' returns without running the distance search.
			For m = 1 To JE0 - JSCB
				If JEOR(m, 6) > 0 And JEOR(m, 6) < 100 Then
					hitsElement = QUYU(tempx, tempy, SXZ(m, 1), SXZ(m, 3), SXZ(m, 5), SXZ(m, 7), SXZ(m, 6), SXZ(m, 8), SXZ(m, 2), SXZ(m, 4)) And (DanYuanShow = m) = False
					If hitsElement Then
						DanYuanShow = m
						sender.Invalidate()
						Exit Sub
					End If
				End If
			Next m
			' The last JSCB elements are ranked by distance; each closer one replaces the
			' selection, so distances 5, 2 and 8 leave the second element selected.
			For m = JE0 - JSCB + 1 To JE0
				pdist = DianXianJu(tempx, tempy, SXZ(m, 1), SXZ(m, 3), SXZ(m, 5), SXZ(m, 7))
				If pdist < dist And (DanYuanShow = m) = False Then
					dist = pdist
					DanYuanShow = m
					' The label is left unchanged while its text contains "SBNA".
					If InStr(ZLDGlbyulan.Text, "SBNA") = 0 Then
						' Each shown coordinate is the mean of a column pair, for example
						' SXZ(m,1)=1 and SXZ(m,2)=3 give x1=2.000.
						ZLDGlbyulan.Text = CStr(m) & "单元坐标：x1=" & Format(0.5 * (SXZ(m, 1) + SXZ(m, 2)), "0.000") & ",y1=" & Format(0.5 * (SXZ(m, 3) + SXZ(m, 4)), "0.000") & ",x2=" & Format(0.5 * (SXZ(m, 5) + SXZ(m, 6)), "0.000") & ",y2=" & Format(0.5 * (SXZ(m, 7) + SXZ(m, 8)), "0.000")
					End If
					sender.Invalidate()
				End If
			Next m
		End If
	End Sub


	Private Sub ZLDGpic1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZLDGpic1.MouseMove
		If yulanflag = True Then
			Call pMouseMove(3, sender, e, ZLDGlbyulan)
		Else
			Call pMouseMove(0, sender, e, ZLDGlbyulan)
		End If
	End Sub


	Private Sub ZLDGpic1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ZLDGpic1.MouseUp
		If yulanflag = True Then
			Call pMouseUp(3, sender, e)
		Else
			Call pMouseUp(0, sender, e)
		End If
	End Sub

	''' <summary>
	''' Nothing is drawn until OUTPath is longer than two characters; mode 3 rescales through PMSXZB
	''' and PMSIZE using extent slot 3, and mode 0 uses SRSIZE with slot 0.
	''' </summary>
	Private Sub ZLDGpic1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ZLDGpic1.Paint

		If yulanflag = True Then
			If Len(OUTPath) > 2 Then
				If PictureNewPM = True Then
					Call PMSXZB()
					Call PMSIZE(XminA(3), YminA(3), XmaxA(3), YmaxA(3))
					Call AdjustSIZE(sender, XminA(3), YminA(3), XmaxA(3), YmaxA(3))
					PictureNewPM = False
				End If
				' While dragging with key_code 1, a rubber-band rectangle is drawn from the press
				' point to the current point. The four branches keep width and height positive, so
				' a press at (50,40) with the cursor at (20,10) draws at (20,10) with size 30 by
				' 30.
				If key_code = 1 And is_mouse_move Then
					If curEx - preEx > 0 Then
						If curEy - preEy > 0 Then
							e.Graphics.DrawRectangle(Pens.Cyan, preEx, preEy, curEx - preEx, curEy - preEy)
						Else
							e.Graphics.DrawRectangle(Pens.Cyan, preEx, curEy, curEx - preEx, preEy - curEy)
						End If
					Else
						If curEy - preEy < 0 Then
							e.Graphics.DrawRectangle(Pens.Cyan, curEx, curEy, preEx - curEx, preEy - curEy)
						Else
							e.Graphics.DrawRectangle(Pens.Cyan, curEx, preEy, preEx - curEx, curEy - preEy)
						End If
					End If
				End If
				Call DrawPM(sender, e)
			End If
		Else
			If Len(OUTPath) > 2 Then
				If PictureNew = True Then
					Call SRSIZE(XminA(0), YminA(0), XmaxA(0), YmaxA(0))
					Call AdjustSIZE(sender, XminA(0), YminA(0), XmaxA(0), YmaxA(0))
					PictureNew = False
				End If
				' Same rubber-band drawing as in mode 3.
				If key_code = 1 And is_mouse_move Then
					If curEx - preEx > 0 Then
						If curEy - preEy > 0 Then
							e.Graphics.DrawRectangle(Pens.Cyan, preEx, preEy, curEx - preEx, curEy - preEy)
						Else
							e.Graphics.DrawRectangle(Pens.Cyan, preEx, curEy, curEx - preEx, preEy - curEy)
						End If
					Else
						If curEy - preEy < 0 Then
							e.Graphics.DrawRectangle(Pens.Cyan, curEx, curEy, preEx - curEx, preEy - curEy)
						Else
							e.Graphics.DrawRectangle(Pens.Cyan, curEx, preEy, preEx - curEx, curEy - preEy)
						End If
					End If
				End If
				Call DRAW(sender, e, DanYuanShow, ZhiDianShow, GangJinShow, CaiLiaoShow, JieMianShow)
			End If
		End If
	End Sub

	''' <summary>
	''' Fills every field with sample values. Setting a kou combo to index 1 fires its handler if
	''' the index changes, which replaces the sample s1 value "10" with "1". Checking the radio
	''' buttons last fires their handlers if their state changes, which sets the division boxes to
	''' "0".
	''' </summary>
	Private Sub ZLDGbtnexam_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZLDGbtnexam.Click
		ZLDGtbld1.Text = "20"
		ZLDGtbld2.Text = "20"
		ZLDGtblh1.Text = "10"
		ZLDGtblh2.Text = "90"
		ZLDGtblb.Text = "2"
		ZLDGtbldiaoganbuzhi.Text = "10@19"
		ZLDGtblzhulanbanjing.Text = "1"
		ZLDGtbldiaoganbanjing.Text = "1"
		ZLDGtbldanyuanhuafen.Text = "10"

		ZLDGtbrd1.Text = "20"
		ZLDGtbrd2.Text = "20"
		ZLDGtbrh1.Text = "10"
		ZLDGtbrh2.Text = "90"
		ZLDGtbrb.Text = "2"
		ZLDGtbrdiaoganbuzhi.Text = "10@19"
		ZLDGtbrzhulanbanjing.Text = "1"
		ZLDGtbrdiaoganbanjing.Text = "1"
		ZLDGtbrdanyuanhuafen.Text = "10"


		ZLDGtbm1b1.Text = "2"
		ZLDGtbm1b2.Text = "2"
		ZLDGtbm1d1.Text = "20"
		ZLDGtbm1d2.Text = "20"
		ZLDGtbm1h1.Text = "10"
		ZLDGtbm1h2.Text = "90"
		ZLDGtbm1h3.Text = "90"
		ZLDGtbm1s1.Text = "10"
		ZLDGtbm1diaoganbuzhi.Text = "30@36"
		ZLDGtbm1zhulanbanjing.Text = "1"
		ZLDGtbm1diaoganbanjing.Text = "1"
		ZLDGtbm1koubanjing.Text = "1"
		ZLDGcbm1kou.SelectedIndex = 1


		ZLDGtbm2b1.Text = "2"
		ZLDGtbm2b2.Text = "2"
		ZLDGtbm2d1.Text = "20"
		ZLDGtbm2d2.Text = "20"
		ZLDGtbm2h1.Text = "10"
		ZLDGtbm2h2.Text = "90"
		ZLDGtbm2h3.Text = "90"
		ZLDGtbm2s1.Text = "10"
		ZLDGtbm2diaoganbuzhi.Text = "30@36"
		ZLDGtbm2zhulanbanjing.Text = "1"
		ZLDGtbm2diaoganbanjing.Text = "1"
		ZLDGtbm2koubanjing.Text = "1"
		ZLDGcbm2kou.SelectedIndex = 1

		ZLDGtbm3b1.Text = "2"
		ZLDGtbm3b2.Text = "2"
		ZLDGtbm3d1.Text = "20"
		ZLDGtbm3d2.Text = "20"
		ZLDGtbm3h1.Text = "10"
		ZLDGtbm3h2.Text = "90"
		ZLDGtbm3h3.Text = "90"
		ZLDGtbm3s1.Text = "10"
		ZLDGtbm3diaoganbuzhi.Text = "30@36"
		ZLDGtbm3zhulanbanjing.Text = "1"
		ZLDGtbm3diaoganbanjing.Text = "1"
		ZLDGtbm3koubanjing.Text = "1"
		ZLDGcbm3kou.SelectedIndex = 1

		ZLDGtbm4b1.Text = "2"
		ZLDGtbm4b2.Text = "2"
		ZLDGtbm4d1.Text = "20"
		ZLDGtbm4d2.Text = "20"
		ZLDGtbm4h1.Text = "10"
		ZLDGtbm4h2.Text = "90"
		ZLDGtbm4h3.Text = "90"
		ZLDGtbm4s1.Text = "10"
		ZLDGtbm4diaoganbuzhi.Text = "30@36"
		ZLDGtbm4zhulanbanjing.Text = "1"
		ZLDGtbm4diaoganbanjing.Text = "1"
		ZLDGtbm4koubanjing.Text = "1"
		ZLDGcbm4kou.SelectedIndex = 1

		ZLDGtbm5b1.Text = "2"
		ZLDGtbm5b2.Text = "2"
		ZLDGtbm5d1.Text = "20"
		ZLDGtbm5d2.Text = "20"
		ZLDGtbm5h1.Text = "10"
		ZLDGtbm5h2.Text = "90"
		ZLDGtbm5h3.Text = "90"
		ZLDGtbm5s1.Text = "10"
		ZLDGtbm5diaoganbuzhi.Text = "30@36"
		ZLDGtbm5zhulanbanjing.Text = "1"
		ZLDGtbm5diaoganbanjing.Text = "1"
		ZLDGtbm5koubanjing.Text = "1"
		ZLDGcbm5kou.SelectedIndex = 1
		ZLDGrbtnlyou.Checked = True
		ZLDGrbtnryou.Checked = True
	End Sub
#End Region
End Class
