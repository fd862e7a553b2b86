Option Explicit On
Imports System.Math


Partial Public Class SAMainForm
    Inherits Form

    ''' <summary>
    ''' Runs the checks strictly in screen order and stops at the first bad field, so once an
    ''' earlier span fails, no box of a later span is read. Values are assigned into ZhuLanDiaoGan
    ''' before their range checks. A rejected value therefore stays in the model, along with every
    ''' value saved before it, and only saveerr3 tells a caller whether the set is complete.
    ''' takuachangdu and arrMidLan must already exist before this runs, because neither is created
    ''' here. arrMidLan.Length is read outside any Try, so a Nothing array raises an exception that
    ''' leaves this method uncaught.
    ''' </summary>
    Public Sub saveZLDG()
        ' Cleared first so that every early Return below leaves it False. Only the final
        ' assignment, after all spans pass, sets it True.
        saveerr3 = False

        ' Working variables for the left span's diaoganbuzhi check. Each pass of the parsing loop
        ' overwrites the count, spacing and single value with the most recently converted piece.
        Dim strtmpLeftLanDiaoganbuzhi As String
        Dim leftlandiaoganbuzhi_gezhu As Integer
        Dim strleftlandiaoganbuzhi_gezhu As Integer
        Dim tmpLeftLanDiaoganbuzhi_danjugezhu As Double
        Dim leftlandiaoganbuzhijgz As Double

        ' The right span has its own set of the same working variables, used the same way by its
        ' own parsing loop.
        Dim strtmpRightLanDiaoganbuzhi As String
        Dim rightlandiaoganbuzhi_gezhu As Integer
        Dim strrightlandiaoganbuzhi_gezhu As Integer
        Dim tmpRightLanDiaoganbuzhi_danjugezhu As Double
        Dim rightlandiaoganbuzhijgz As Double

        ' Middle spans one to five each get a text copy plus scratch spacing and single values;
        ' the digit in each name matches the Case branch that uses it.
        Dim tmpMid1LanDiaoganbuzhi As String
        Dim tmpMid1LanDiaoganbuzhi_danjugezhu As Double
        Dim middl1landiaoganbuzhijgz As Double

        Dim tmpMid2LanDiaoganbuzhi As String
        Dim tmpMid2LanDiaoganbuzhi_danjugezhu As Double
        Dim middl2landiaoganbuzhijgz As Double

        Dim tmpMid3LanDiaoganbuzhi As String
        Dim tmpMid3LanDiaoganbuzhi_danjugezhu As Double
        Dim middl3landiaoganbuzhijgz As Double

        Dim tmpMid4LanDiaoganbuzhi As String
        Dim tmpMid4LanDiaoganbuzhi_danjugezhu As Double
        Dim middl4landiaoganbuzhijgz As Double

        Dim tmpMid5LanDiaoganbuzhi As String
        Dim tmpMid5LanDiaoganbuzhi_danjugezhu As Double
        Dim middl5landiaoganbuzhijgz As Double

        '左跨验证
        Try
            ZhuLanDiaoGan.leftLan.b = Convert.ToDouble(ZLDGtblb.Text)
            If ZhuLanDiaoGan.leftLan.b <= 0 Then
                MsgBox("左跨b值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("左跨b输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ' Same pattern as b. The value is stored before the check, so a zero or negative d1 is
            ' already in leftLan.d1 when the message appears.
            ZhuLanDiaoGan.leftLan.d1 = Convert.ToDouble(ZLDGtbld1.Text)
            If ZhuLanDiaoGan.leftLan.d1 <= 0 Then
                MsgBox("左跨d1值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("左跨d1输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ZhuLanDiaoGan.leftLan.d2 = Convert.ToDouble(ZLDGtbld2.Text)
            If ZhuLanDiaoGan.leftLan.d2 <= 0 Then
                MsgBox("左跨d2值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("左跨d2输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ' h1 is only converted, with no sign check, so zero or a negative value is accepted
            ' here, unlike h2 just below.
            ZhuLanDiaoGan.leftLan.h1 = Convert.ToDouble(ZLDGtblh1.Text)
        Catch ex As Exception
            MsgBox("左跨h1输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ' h2 gets the positive check that h1 does not.
            ZhuLanDiaoGan.leftLan.h2 = Convert.ToDouble(ZLDGtblh2.Text)
            If ZhuLanDiaoGan.leftLan.h2 <= 0 Then
                MsgBox("左跨h2值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("左跨h2输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try


        ' When ZLDGrbtnlyou is checked, exsitDiaogan becomes True, the diaoganbuzhi text is
        ' validated, and danyuanhuafen is fixed at 1. Otherwise the diaoganbuzhi box is not read
        ' at all, and danyuanhuafen comes from its own box.
        If ZLDGrbtnlyou.Checked = True Then
            ZhuLanDiaoGan.leftLan.exsitDiaogan = True
            '检验左跨吊杆布置

            Try
                ' The accepted text is a comma list. Each piece is either a single number such as
                ' 12.5 or a pair written n@x, where n must convert to an Int32 and x to a Double.
                strtmpLeftLanDiaoganbuzhi = ZLDGtbldiaoganbuzhi.Text
                leftlandiaoganbuzhi_gezhu = 0
                strleftlandiaoganbuzhi_gezhu = 0
                Dim len_strtmpLeftLanDiaoganbuzhi As Integer = Len(strtmpLeftLanDiaoganbuzhi)
                Dim strArrtmpLeftLanDiaoganbuzhi As String() = strtmpLeftLanDiaoganbuzhi.Split(",")

                For leftlandiaoganbuzhi_gezhu = 0 To strArrtmpLeftLanDiaoganbuzhi.Length - 1

                    ' A piece containing @ is handled as an n@x pair; any other piece must convert
                    ' as a single Double.
                    If strArrtmpLeftLanDiaoganbuzhi(leftlandiaoganbuzhi_gezhu).Contains("@") Then
                        Dim strArrtmpLeftLanDiaoganbuzhi_gezhu As String() = strArrtmpLeftLanDiaoganbuzhi(leftlandiaoganbuzhi_gezhu).Split("@")
                        ' Splitting on @ must give exactly two parts. For example, 3@5@6 gives
                        ' three parts and is rejected here with its own message. By contrast, @5
                        ' gives two parts and fails one step later, when the empty n reaches
                        ' Convert.ToInt32.
                        If strArrtmpLeftLanDiaoganbuzhi_gezhu.Length <> 2 Then
                            MsgBox("左跨吊杆布置格式错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End If

                        ' The inner loop runs n times and converts x on each pass. For 3@5 it runs
                        ' three times. For 0@5, or a negative n, it runs zero times and x is not
                        ' converted in this loop. An n such as 2.5 makes Convert.ToInt32 throw,
                        ' because integer parsing accepts no decimal point.
                        For leftlandanju_gezhu As Integer = 0 To Convert.ToInt32(strArrtmpLeftLanDiaoganbuzhi_gezhu(0)) - 1
                            tmpLeftLanDiaoganbuzhi_danjugezhu = Convert.ToDouble(strArrtmpLeftLanDiaoganbuzhi_gezhu(1))
                        Next
                    Else
                        ' A lone piece must convert whole. Leading or trailing spaces around the
                        ' number are accepted by the parser, but an empty piece is not.
                        leftlandiaoganbuzhijgz = Convert.ToDouble(strArrtmpLeftLanDiaoganbuzhi(leftlandiaoganbuzhi_gezhu))
                    End If

                Next
                ' strSum is given the raw box text, and its result must lie within a band around
                ' takuachangdu(1), from 95% up to 100.1%. For a length of 100, the accepted range
                ' is 95 to 100.1: 94.9 gets the too-short message and 100.2 the too-long one. If
                ' takuachangdu has fewer than two entries, the index error is caught below and
                ' reported as an input error.
                If strSum(ZLDGtbldiaoganbuzhi.Text) < takuachangdu(1) * 0.95 Then
                    MsgBox("左跨吊杆布置总长度小于左跨长度!", MsgBoxStyle.OkOnly, TileName)
                    Return
                End If

                ' The upper bound is far tighter than the lower one. A total may fall short of the
                ' reference length by up to 5% but may exceed it by only 0.1%.
                If strSum(ZLDGtbldiaoganbuzhi.Text) > takuachangdu(1) * 1.001 Then
                    MsgBox("左跨吊杆布置总长度大于左跨长度!", MsgBoxStyle.OkOnly, TileName)
                    Return
                End If

                ' The text is stored only after both length checks pass, so on any rejection
                ' leftLan.diaoganbuzhi keeps its earlier value.
                ZhuLanDiaoGan.leftLan.diaoganbuzhi = ZLDGtbldiaoganbuzhi.Text
            Catch ex As Exception
                ' One message covers every exception raised in this Try: a piece that will not
                ' convert, an exception from strSum, or an index outside takuachangdu.
                MsgBox("左跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                Return
            End Try
            ' With the switch on, danyuanhuafen is forced to 1 whatever the ZLDGtbldanyuanhuafen
            ' box holds.
            ZhuLanDiaoGan.leftLan.danyuanhuafen = 1
        Else
            ZhuLanDiaoGan.leftLan.exsitDiaogan = False
            Try
                ' danyuanhuafen must be a positive whole number. Convert.ToInt32 throws on text
                ' such as 2.5 or 3.0, so those show the format message rather than the
                ' positive-integer message.
                ZhuLanDiaoGan.leftLan.danyuanhuafen = Convert.ToInt32(ZLDGtbldanyuanhuafen.Text)
                If ZhuLanDiaoGan.leftLan.danyuanhuafen <= 0 Then
                    MsgBox("左跨单元划分只能是正整数!", MsgBoxStyle.OkOnly, TileName)
                    Return
                End If

            Catch ex As Exception
                MsgBox("左跨单元划分数格式错误!", MsgBoxStyle.OkOnly, TileName)
                Return
            End Try
        End If
        ' zhulancailiao and diaogancailiao are copied from the combo box text as is, with no
        ' check.
        ZhuLanDiaoGan.leftLan.zhulancailiao = ZLDGcblzhulancailiao.Text

        Try
            ' Both radii follow the b pattern: stored first, then rejected with a message if zero
            ' or negative.
            ZhuLanDiaoGan.leftLan.zhulanbanjing = Convert.ToDouble(ZLDGtblzhulanbanjing.Text)
            If ZhuLanDiaoGan.leftLan.zhulanbanjing <= 0 Then
                MsgBox("左跨主缆半径值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("左跨主缆半径输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        ZhuLanDiaoGan.leftLan.diaogancailiao = ZLDGcbldiaogancailiao.Text

        Try
            ZhuLanDiaoGan.leftLan.diaoganbanjing = Convert.ToDouble(ZLDGtbldiaoganbanjing.Text)
            If ZhuLanDiaoGan.leftLan.diaoganbanjing <= 0 Then
                MsgBox("左跨吊杆半径值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("左跨吊杆半径输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        '右跨验证
        Try
            ' The right span repeats the left span's checks field for field, reading the ZLDGtbr
            ' boxes and writing into rightLan. Any failure on the left side returns before this
            ' point, so rightLan is untouched in that case.
            ZhuLanDiaoGan.rightLan.b = Convert.ToDouble(ZLDGtbrb.Text)
            If ZhuLanDiaoGan.rightLan.b <= 0 Then
                MsgBox("右跨b值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("右跨b输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ZhuLanDiaoGan.rightLan.d1 = Convert.ToDouble(ZLDGtbrd1.Text)
            If ZhuLanDiaoGan.rightLan.d1 <= 0 Then
                MsgBox("右跨d1值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("右跨d1输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ZhuLanDiaoGan.rightLan.d2 = Convert.ToDouble(ZLDGtbrd2.Text)
            If ZhuLanDiaoGan.rightLan.d2 <= 0 Then
                MsgBox("右跨d2值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("右跨d2输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ' As on the left, h1 is converted but not range-checked.
            ZhuLanDiaoGan.rightLan.h1 = Convert.ToDouble(ZLDGtbrh1.Text)
        Catch ex As Exception
            MsgBox("右跨h1输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        Try
            ZhuLanDiaoGan.rightLan.h2 = Convert.ToDouble(ZLDGtbrh2.Text)
            If ZhuLanDiaoGan.rightLan.h2 <= 0 Then
                MsgBox("右跨h2值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("右跨h2输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        ' When ZLDGrbtnryou is checked, the right span's diaoganbuzhi is validated with the same
        ' comma and @ rules and danyuanhuafen is set to 1. Otherwise ZLDGtbrdanyuanhuafen supplies
        ' the count.
        If ZLDGrbtnryou.Checked = True Then
            ZhuLanDiaoGan.rightLan.exsitDiaogan = True
            '检验右跨吊杆布置
            Try
                strtmpRightLanDiaoganbuzhi = ZLDGtbrdiaoganbuzhi.Text
                rightlandiaoganbuzhi_gezhu = 0
                strrightlandiaoganbuzhi_gezhu = 0
                Dim len_strtmpRightkanDiaoganbuzhi As Integer = Len(strtmpRightLanDiaoganbuzhi)
                ' Same splitting as the left span. Empty pieces are kept and fail conversion,
                ' landing in the Catch.
                Dim strArrtmpRightLanDiaoganbuzhi As String() = strtmpRightLanDiaoganbuzhi.Split(",")

                For rightlandiaoganbuzhi_gezhu = 0 To strArrtmpRightLanDiaoganbuzhi.Length - 1

                    If strArrtmpRightLanDiaoganbuzhi(rightlandiaoganbuzhi_gezhu).Contains("@") Then
                        Dim strArrtmpRightLanDiaoganbuzhi_gezhu As String() = strArrtmpRightLanDiaoganbuzhi(rightlandiaoganbuzhi_gezhu).Split("@")
                        ' More or fewer than one @ in a piece gets the right span's format
                        ' message.
                        If strArrtmpRightLanDiaoganbuzhi_gezhu.Length <> 2 Then
                            MsgBox("右跨吊杆布置格式错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End If

                        ' As on the left, the inner loop converts x n times and does not run when
                        ' n is zero or negative.
                        For rightlandanju_gezhu As Integer = 0 To Convert.ToInt32(strArrtmpRightLanDiaoganbuzhi_gezhu(0)) - 1
                            tmpRightLanDiaoganbuzhi_danjugezhu = Convert.ToDouble(strArrtmpRightLanDiaoganbuzhi_gezhu(1))
                        Next
                    Else
                        rightlandiaoganbuzhijgz = Convert.ToDouble(strArrtmpRightLanDiaoganbuzhi(rightlandiaoganbuzhi_gezhu))
                    End If

                Next
                ' The right span's reference length is read from the end of takuachangdu, at
                ' Length - 3, not from a fixed index. With nine entries it reads index 6; with
                ' five entries, index 2. An array of fewer than three entries gives a negative
                ' index, which is caught and reported as an input error.
                If strSum(ZLDGtbrdiaoganbuzhi.Text) < takuachangdu(takuachangdu.Length - 3) * 0.95 Then
                    MsgBox("右跨吊杆布置总长度小于右跨长度!", MsgBoxStyle.OkOnly, TileName)
                    Return
                End If

                ' Same 100.1% ceiling as the left span. For a reference length of 80, any total
                ' above 80.08 is rejected.
                If strSum(ZLDGtbrdiaoganbuzhi.Text) > takuachangdu(takuachangdu.Length - 3) * 1.001 Then
                    MsgBox("右跨吊杆布置总长度大于右跨长度!", MsgBoxStyle.OkOnly, TileName)
                    Return
                End If
                ' Stored only after both bounds pass.
                ZhuLanDiaoGan.rightLan.diaoganbuzhi = ZLDGtbrdiaoganbuzhi.Text

            Catch ex As Exception
                MsgBox("右跨吊杆布置输入有误!", MsgBoxStyle.OkOnly, TileName)
                Return
            End Try
            ' Fixed at 1 when exsitDiaogan is True, mirroring the left span.
            ZhuLanDiaoGan.rightLan.danyuanhuafen = 1
        Else
            ZhuLanDiaoGan.rightLan.exsitDiaogan = False
            Try
                ' Same positive whole-number rule as the left span's danyuanhuafen.
                ZhuLanDiaoGan.rightLan.danyuanhuafen = Convert.ToInt32(ZLDGtbrdanyuanhuafen.Text)
                If ZhuLanDiaoGan.rightLan.danyuanhuafen <= 0 Then
                    MsgBox("右跨单元划分只能是正整数!", MsgBoxStyle.OkOnly, TileName)
                    Return
                End If
            Catch ex As Exception
                MsgBox("右跨单元划分数格式错误!", MsgBoxStyle.OkOnly, TileName)
                Return
            End Try

        End If
        ' Material copying and radius checks for the right span match the left span's.
        ZhuLanDiaoGan.rightLan.zhulancailiao = ZLDGcbrzhulancailiao.Text

        Try
            ZhuLanDiaoGan.rightLan.zhulanbanjing = Convert.ToDouble(ZLDGtbrzhulanbanjing.Text)
            If ZhuLanDiaoGan.rightLan.zhulanbanjing <= 0 Then
                MsgBox("右跨主缆半径值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("右跨主缆半径输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try

        ZhuLanDiaoGan.rightLan.diaogancailiao = ZLDGcbrdiaogancailiao.Text

        Try
            ZhuLanDiaoGan.rightLan.diaoganbanjing = Convert.ToDouble(ZLDGtbrdiaoganbanjing.Text)
            If ZhuLanDiaoGan.rightLan.diaoganbanjing <= 0 Then
                MsgBox("右跨吊杆半径值不能<=0", MsgBoxStyle.OkOnly, TileName)
                Return
            End If
        Catch ex As Exception
            MsgBox("右跨吊杆半径输入有误!", MsgBoxStyle.OkOnly, TileName)
            Return
        End Try


        ' Middle spans are read from arrMidLan index 1 upward, and index 0 is never touched here.
        ' With fewer than two elements, this whole section is skipped and the method goes straight
        ' to setting saveerr3 True.
        If ZhuLanDiaoGan.arrMidLan.Length >= 2 Then
            ' Each index selects a Case with its own set of boxes. Only indices 1 to 5 have a
            ' Case, so in an array longer than six elements the extra entries match nothing, keep
            ' their previous values, and do not stop saveerr3 from ending True.
            For tmpMidLanDahui As Integer = 1 To ZhuLanDiaoGan.arrMidLan.Length - 1
                Select Case tmpMidLanDahui
                    Case 1
                        '第一主跨验证

                        Try
                            ' For the first middle span, b1 and b2 are both stored before the
                            ' check. The VB Or operator evaluates both sides, so both boxes are
                            ' converted again inside the condition. A conversion failure in either
                            ' one throws into the Catch.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b1 = Convert.ToDouble(ZLDGtbm1b1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b2 = Convert.ToDouble(ZLDGtbm1b2.Text)

                            If Convert.ToDouble(ZLDGtbm1b1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm1b2.Text) <= 0 Then
                                MsgBox("第一主跨b1或b2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                        Catch ex As Exception
                            MsgBox("第一主跨b1或b2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' d1 and d2 are stored together and checked together. If d2 fails to
                            ' convert, d1 has already been written.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d1 = Convert.ToDouble(ZLDGtbm1d1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d2 = Convert.ToDouble(ZLDGtbm1d2.Text)

                            If Convert.ToDouble(ZLDGtbm1d1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm1d2.Text) <= 0 Then
                                MsgBox("第一主跨d1或d2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                        Catch ex As Exception
                            MsgBox("第一主跨d1或d2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' h1, h2 and h3 are all converted, but only h2 and h3 must be
                            ' positive; h1 may be zero or negative.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h1 = Convert.ToDouble(ZLDGtbm1h1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h2 = Convert.ToDouble(ZLDGtbm1h2.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h3 = Convert.ToDouble(ZLDGtbm1h3.Text)

                            If Convert.ToDouble(ZLDGtbm1h2.Text) <= 0 Or Convert.ToDouble(ZLDGtbm1h3.Text) <= 0 Then
                                MsgBox("第一主跨h1、h2或h3值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                        Catch ex As Exception
                            MsgBox("第一主跨h1或h2或h3输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' The first middle span's diaoganbuzhi check uses the same comma and @
                            ' parsing as the side spans.
                            tmpMid1LanDiaoganbuzhi = ZLDGtbm1diaoganbuzhi.Text
                            Dim mid1landiaoganbuzhi_gezhu As Integer = 0
                            Dim strmid1landiaoganbuzhi_gezhu As Integer = 0
                            Dim len_tmpMid1LanDiaoganbuzhi As Integer = Len(tmpMid1LanDiaoganbuzhi)
                            Dim tmpMid1LanDiaoganbuzhi_arr As String() = tmpMid1LanDiaoganbuzhi.Split(",")

                            For mid1landiaoganbuzhi_gezhu = 0 To tmpMid1LanDiaoganbuzhi_arr.Length - 1
                                If tmpMid1LanDiaoganbuzhi_arr(mid1landiaoganbuzhi_gezhu).Contains("@") Then
                                    Dim tmpMid1LanDiaoganbuzhi_gezhu_arr As String() = tmpMid1LanDiaoganbuzhi_arr(mid1landiaoganbuzhi_gezhu).Split("@")
                                    If tmpMid1LanDiaoganbuzhi_gezhu_arr.Length <> 2 Then
                                        MsgBox("第一主跨吊杆布置格式错误!", MsgBoxStyle.OkOnly, TileName)
                                        Return
                                    End If

                                    ' n is converted once, when the loop bounds are set; x is
                                    ' converted on each of the n passes.
                                    For mid1landanju_gezhu As Integer = 0 To Convert.ToInt32(tmpMid1LanDiaoganbuzhi_gezhu_arr(0)) - 1
                                        tmpMid1LanDiaoganbuzhi_danjugezhu = Convert.ToDouble(tmpMid1LanDiaoganbuzhi_gezhu_arr(1))
                                    Next
                                Else
                                    middl1landiaoganbuzhijgz = Convert.ToDouble(tmpMid1LanDiaoganbuzhi_arr(mid1landiaoganbuzhi_gezhu))
                                End If
                            Next

                            ' Middle span k is compared with takuachangdu(k + 1), which here is
                            ' index 2. With a reference length of 240, strSum must come out
                            ' between 228 and 240.24.
                            If strSum(ZLDGtbm1diaoganbuzhi.Text) < takuachangdu(2) * 0.95 Then
                                MsgBox("第一主跨吊杆布置总长度小于第一主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                            If strSum(ZLDGtbm1diaoganbuzhi.Text) > takuachangdu(2) * 1.001 Then
                                MsgBox("第一主跨吊杆布置总长度大于第一主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                            ' The text is written into arrMidLan(1) only after both bounds pass.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbuzhi = ZLDGtbm1diaoganbuzhi.Text

                        Catch ex As Exception
                            MsgBox("第一主跨跨吊杆布置输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        ' ZLDGcbm1kou works as a switch: only SelectedIndex 0 sets exsitkou True.
                        ' Any other choice, including -1 when nothing is selected, takes the Else
                        ' branch.
                        If ZLDGcbm1kou.SelectedIndex = 0 Then
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = True
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm1koucailiao.Text
                            Try
                                ' With exsitkou True, koubanjing and s1 are both stored and both
                                ' must be positive. A failure in either one reports the pair with
                                ' a single message.
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = Convert.ToDouble(ZLDGtbm1koubanjing.Text)
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = Convert.ToDouble(ZLDGtbm1s1.Text)

                                If Convert.ToDouble(ZLDGtbm1koubanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm1s1.Text) <= 0 Then
                                    MsgBox("第一主跨有扣时扣半径或s1值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                    Return
                                End If

                            Catch ex As Exception
                                MsgBox("第一主跨有扣时中央扣半径或s1格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End Try
                        Else
                            ' With exsitkou False, koucailiao is still copied from its combo box,
                            ' but koubanjing and s1 are overwritten with 0, so numbers from an
                            ' earlier save are cleared.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = False
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm1koucailiao.Text
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = 0
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = 0
                        End If

                        ' Materials are stored without checks. The two radii are converted and
                        ' checked together, so if diaoganbanjing fails to convert, zhulanbanjing
                        ' has already been stored.
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulancailiao = ZLDGcbm1zhulancailiao.Text
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaogancailiao = ZLDGcbm1diaogancailiao.Text
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulanbanjing = Convert.ToDouble(ZLDGtbm1zhulanbanjing.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbanjing = Convert.ToDouble(ZLDGtbm1diaoganbanjing.Text)

                            If Convert.ToDouble(ZLDGtbm1zhulanbanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm1diaoganbanjing.Text) <= 0 Then
                                MsgBox("第一主跨主缆半径或吊杆半径值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                        Catch ex As Exception
                            MsgBox("第一主跨主缆半径或吊杆半径输入错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try



                    ' The second middle span follows the same steps as the first. It reads the
                    ' ZLDGtbm2 and ZLDGcbm2 controls and writes into arrMidLan(2).
                    Case 2
                        '第二主跨验证

                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b1 = Convert.ToDouble(ZLDGtbm2b1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b2 = Convert.ToDouble(ZLDGtbm2b2.Text)

                            If Convert.ToDouble(ZLDGtbm2b1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm2b2.Text) <= 0 Then
                                MsgBox("第二主跨b1或b2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第二主跨b1或b2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' d1 and d2 for this span are stored before the joint positive check,
                            ' as in the first span.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d1 = Convert.ToDouble(ZLDGtbm2d1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d2 = Convert.ToDouble(ZLDGtbm2d2.Text)

                            If Convert.ToDouble(ZLDGtbm2d1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm2d2.Text) <= 0 Then
                                MsgBox("第二主跨d1或d2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                        Catch ex As Exception
                            MsgBox("第二主跨d1或d2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' Only h2 and h3 are range-checked here; h1 is accepted as converted.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h1 = Convert.ToDouble(ZLDGtbm2h1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h2 = Convert.ToDouble(ZLDGtbm2h2.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h3 = Convert.ToDouble(ZLDGtbm2h3.Text)

                            If Convert.ToDouble(ZLDGtbm2h2.Text) <= 0 Or Convert.ToDouble(ZLDGtbm2h3.Text) <= 0 Then
                                MsgBox("第二主跨h1、h2或h3值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第二主跨h1或h2或h3输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            tmpMid2LanDiaoganbuzhi = ZLDGtbm2diaoganbuzhi.Text
                            Dim mid2landiaoganbuzhi_gezhu As Integer = 0
                            Dim strmid2landiaoganbuzhi_gezhu As Integer = 0
                            Dim len_tmpMid2LanDiaoganbuzhi As Integer = Len(tmpMid2LanDiaoganbuzhi)
                            ' Same splitting rule for this span: empty pieces from stray commas
                            ' fail conversion and land in the Catch.
                            Dim tmpMid2LanDiaoganbuzhi_arr As String() = tmpMid2LanDiaoganbuzhi.Split(",")

                            For mid2landiaoganbuzhi_gezhu = 0 To tmpMid2LanDiaoganbuzhi_arr.Length - 1
                                If tmpMid2LanDiaoganbuzhi_arr(mid2landiaoganbuzhi_gezhu).Contains("@") Then
                                    Dim tmpMid2LanDiaoganbuzhi_gezhu_arr As String() = tmpMid2LanDiaoganbuzhi_arr(mid2landiaoganbuzhi_gezhu).Split("@")
                                    If tmpMid2LanDiaoganbuzhi_gezhu_arr.Length <> 2 Then
                                        MsgBox("第二主跨跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                        Return
                                    End If

                                    For mid2landanju_gezhu As Integer = 0 To Convert.ToInt32(tmpMid2LanDiaoganbuzhi_gezhu_arr(0)) - 1
                                        tmpMid2LanDiaoganbuzhi_danjugezhu = Convert.ToDouble(tmpMid2LanDiaoganbuzhi_gezhu_arr(1))
                                    Next
                                Else
                                    middl2landiaoganbuzhijgz = Convert.ToDouble(tmpMid2LanDiaoganbuzhi_arr(mid2landiaoganbuzhi_gezhu))
                                End If
                            Next

                            ' The second middle span uses takuachangdu(3). For a reference length
                            ' of 300, totals from 285 to 300.3 are accepted.
                            If strSum(ZLDGtbm2diaoganbuzhi.Text) < takuachangdu(3) * 0.95 Then
                                MsgBox("第二主跨吊杆布置总长度小于第二主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                            If strSum(ZLDGtbm2diaoganbuzhi.Text) > takuachangdu(3) * 1.001 Then
                                MsgBox("第二主跨吊杆布置总长度大于第二主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                            ' Stored only after both bounds pass.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbuzhi = ZLDGtbm2diaoganbuzhi.Text
                        Catch ex As Exception
                            MsgBox("第二主跨跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try


                        ' Only SelectedIndex 0 of ZLDGcbm2kou turns exsitkou on for this span.
                        If ZLDGcbm2kou.SelectedIndex = 0 Then
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = True
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm2koucailiao.Text
                            Try
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = Convert.ToDouble(ZLDGtbm2koubanjing.Text)
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = Convert.ToDouble(ZLDGtbm2s1.Text)

                                If Convert.ToDouble(ZLDGtbm2koubanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm2s1.Text) <= 0 Then
                                    MsgBox("第二主跨有扣时扣半径或s1值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                    Return
                                End If
                            Catch ex As Exception
                                MsgBox("第二主跨有扣时中央扣半径或s1格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End Try
                        Else
                            ' With exsitkou off, koubanjing and s1 are zeroed while koucailiao is
                            ' still copied.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = False
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm2koucailiao.Text
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = 0
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = 0
                        End If

                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulancailiao = ZLDGcbm2zhulancailiao.Text
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaogancailiao = ZLDGcbm2diaogancailiao.Text
                        ' The radii for this span are stored first and then checked together.
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulanbanjing = Convert.ToDouble(ZLDGtbm2zhulanbanjing.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbanjing = Convert.ToDouble(ZLDGtbm2diaoganbanjing.Text)

                            If Convert.ToDouble(ZLDGtbm2zhulanbanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm2diaoganbanjing.Text) <= 0 Then
                                MsgBox("第二主跨主缆半径或吊杆半径值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第二主跨主缆半径或吊杆半径输入错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try


                    ' The third middle span reads the ZLDGtbm3 and ZLDGcbm3 controls and writes
                    ' into arrMidLan(3). This branch runs only when arrMidLan has at least four
                    ' elements.
                    Case 3
                        '第三主跨验证


                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b1 = Convert.ToDouble(ZLDGtbm3b1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b2 = Convert.ToDouble(ZLDGtbm3b2.Text)

                            If Convert.ToDouble(ZLDGtbm3b1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm3b2.Text) <= 0 Then
                                MsgBox("第三主跨b1或b2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第三主跨b1或b2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d1 = Convert.ToDouble(ZLDGtbm3d1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d2 = Convert.ToDouble(ZLDGtbm3d2.Text)

                            If Convert.ToDouble(ZLDGtbm3d1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm3d2.Text) <= 0 Then
                                MsgBox("第三主跨d1或d2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第三主跨d1或d2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' As in the other middle spans, h1 is converted but not range-checked.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h1 = Convert.ToDouble(ZLDGtbm3h1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h2 = Convert.ToDouble(ZLDGtbm3h2.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h3 = Convert.ToDouble(ZLDGtbm3h3.Text)

                            If Convert.ToDouble(ZLDGtbm3h2.Text) <= 0 Or Convert.ToDouble(ZLDGtbm3h3.Text) <= 0 Then
                                MsgBox("第三主跨h1、h2或h3值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第三主跨h1或h2或h3输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            tmpMid3LanDiaoganbuzhi = ZLDGtbm3diaoganbuzhi.Text
                            Dim mid3landiaoganbuzhi_gezhu As Integer = 0
                            Dim strmid3landiaoganbuzhi_gezhu As Integer = 0
                            Dim len_tmpMid3LanDiaoganbuzhi As Integer = Len(tmpMid3LanDiaoganbuzhi)
                            ' Same comma split. A value such as 2@ splits on @ into two parts and
                            ' then fails when the empty x is converted, provided n is at least 1.
                            Dim tmpMid3LanDiaoganbuzhi_arr As String() = tmpMid3LanDiaoganbuzhi.Split(",")

                            For mid3landiaoganbuzhi_gezhu = 0 To tmpMid3LanDiaoganbuzhi_arr.Length - 1
                                If tmpMid3LanDiaoganbuzhi_arr(mid3landiaoganbuzhi_gezhu).Contains("@") Then
                                    Dim tmpMid3LanDiaoganbuzhi_gezhu_arr As String() = tmpMid3LanDiaoganbuzhi_arr(mid3landiaoganbuzhi_gezhu).Split("@")
                                    If tmpMid3LanDiaoganbuzhi_gezhu_arr.Length <> 2 Then
                                        MsgBox("第三主跨跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                        Return
                                    End If

                                    For mid3landanju_gezhu As Integer = 0 To Convert.ToInt32(tmpMid3LanDiaoganbuzhi_gezhu_arr(0)) - 1
                                        tmpMid3LanDiaoganbuzhi_danjugezhu = Convert.ToDouble(tmpMid3LanDiaoganbuzhi_gezhu_arr(1))
                                    Next
                                Else
                                    middl3landiaoganbuzhijgz = Convert.ToDouble(tmpMid3LanDiaoganbuzhi_arr(mid3landiaoganbuzhi_gezhu))
                                End If
                            Next
                            ' The third middle span uses takuachangdu(4). A reference length of
                            ' 150 accepts totals from 142.5 to 150.15.
                            If strSum(ZLDGtbm3diaoganbuzhi.Text) < takuachangdu(4) * 0.95 Then
                                MsgBox("第三主跨吊杆布置总长度小于第三主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                            If strSum(ZLDGtbm3diaoganbuzhi.Text) > takuachangdu(4) * 1.001 Then
                                MsgBox("第三主跨吊杆布置总长度大于第三主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                            ' Written only after both bounds pass.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbuzhi = ZLDGtbm3diaoganbuzhi.Text
                        Catch ex As Exception
                            MsgBox("第三主跨跨吊杆布置输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        ' The check below covers both koubanjing and s1, even though only one
                        ' message text is shown for the pair.
                        If ZLDGcbm3kou.SelectedIndex = 0 Then
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = True
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm3koucailiao.Text
                            Try
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = Convert.ToDouble(ZLDGtbm3koubanjing.Text)
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = Convert.ToDouble(ZLDGtbm3s1.Text)

                                If Convert.ToDouble(ZLDGtbm3koubanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm3s1.Text) <= 0 Then
                                    MsgBox("第三主跨有扣时中央扣半径值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                    Return
                                End If
                            Catch ex As Exception
                                MsgBox("第三主跨有扣时中央扣半径格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End Try
                        Else
                            ' Same zeroing of koubanjing and s1 when SelectedIndex is not 0.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = False
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm3koucailiao.Text
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = 0
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = 0
                        End If
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulancailiao = ZLDGcbm3zhulancailiao.Text
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaogancailiao = ZLDGcbm3diaogancailiao.Text
                        ' The radii are stored first, then checked together.
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulanbanjing = Convert.ToDouble(ZLDGtbm3zhulanbanjing.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbanjing = Convert.ToDouble(ZLDGtbm3diaoganbanjing.Text)

                            If Convert.ToDouble(ZLDGtbm3zhulanbanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm3diaoganbanjing.Text) <= 0 Then
                                MsgBox("第三主跨主缆半径或吊杆半径值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第三主跨主缆半径或吊杆半径输入错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                    ' The fourth middle span reads the ZLDGtbm4 and ZLDGcbm4 controls and writes
                    ' into arrMidLan(4). It is reached only when arrMidLan has at least five
                    ' elements.
                    Case 4
                        '第四主跨验证
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b1 = Convert.ToDouble(ZLDGtbm4b1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b2 = Convert.ToDouble(ZLDGtbm4b2.Text)

                            If Convert.ToDouble(ZLDGtbm4b1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm4b2.Text) <= 0 Then
                                MsgBox("第四主跨b1或b2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第四主跨b1或b2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d1 = Convert.ToDouble(ZLDGtbm4d1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d2 = Convert.ToDouble(ZLDGtbm4d2.Text)

                            If Convert.ToDouble(ZLDGtbm4d1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm4d2.Text) <= 0 Then
                                MsgBox("第四主跨d1或d2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第四主跨d1或d2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' h1 is converted only; h2 and h3 must be positive.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h1 = Convert.ToDouble(ZLDGtbm4h1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h2 = Convert.ToDouble(ZLDGtbm4h2.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h3 = Convert.ToDouble(ZLDGtbm4h3.Text)

                            If Convert.ToDouble(ZLDGtbm4h2.Text) <= 0 Or Convert.ToDouble(ZLDGtbm4h3.Text) <= 0 Then
                                MsgBox("第四主跨h1、h2或h3值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第四主跨h1或h2或h3输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            tmpMid4LanDiaoganbuzhi = ZLDGtbm4diaoganbuzhi.Text
                            Dim mid4landiaoganbuzhi_gezhu As Integer = 0
                            Dim strmid4landiaoganbuzhi_gezhu As Integer = 0
                            Dim len_tmpMid4LanDiaoganbuzhi As Integer = Len(tmpMid4LanDiaoganbuzhi)
                            ' Same comma and @ parsing; conversion failures land in this span's
                            ' Catch.
                            Dim tmpMid4LanDiaoganbuzhi_arr As String() = tmpMid4LanDiaoganbuzhi.Split(",")

                            For mid4landiaoganbuzhi_gezhu = 0 To tmpMid4LanDiaoganbuzhi_arr.Length - 1
                                If tmpMid4LanDiaoganbuzhi_arr(mid4landiaoganbuzhi_gezhu).Contains("@") Then
                                    Dim tmpMid4LanDiaoganbuzhi_gezhu_arr As String() = tmpMid4LanDiaoganbuzhi_arr(mid4landiaoganbuzhi_gezhu).Split("@")
                                    If tmpMid4LanDiaoganbuzhi_gezhu_arr.Length <> 2 Then
                                        MsgBox("第四主跨跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                        Return
                                    End If

                                    For mid4landanju_gezhu As Integer = 0 To Convert.ToInt32(tmpMid4LanDiaoganbuzhi_gezhu_arr(0)) - 1
                                        tmpMid4LanDiaoganbuzhi_danjugezhu = Convert.ToDouble(tmpMid4LanDiaoganbuzhi_gezhu_arr(1))
                                    Next
                                Else
                                    middl4landiaoganbuzhijgz = Convert.ToDouble(tmpMid4LanDiaoganbuzhi_arr(mid4landiaoganbuzhi_gezhu))
                                End If
                            Next
                            ' The fourth middle span uses takuachangdu(5). With a reference length
                            ' of 200, strSum must return between 190 and 200.2.
                            If strSum(ZLDGtbm4diaoganbuzhi.Text) < takuachangdu(5) * 0.95 Then
                                MsgBox("第四主跨吊杆布置总长度小于第四主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                            If strSum(ZLDGtbm4diaoganbuzhi.Text) > takuachangdu(5) * 1.001 Then
                                MsgBox("第四主跨吊杆布置总长度大于第四主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                            ' Stored only after both bounds pass.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbuzhi = ZLDGtbm4diaoganbuzhi.Text
                        Catch ex As Exception
                            MsgBox("第四主跨跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        ' Only SelectedIndex 0 of ZLDGcbm4kou sets exsitkou True.
                        If ZLDGcbm4kou.SelectedIndex = 0 Then
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = True
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm4koucailiao.Text
                            Try
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = Convert.ToDouble(ZLDGtbm4koubanjing.Text)
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = Convert.ToDouble(ZLDGtbm4s1.Text)

                                If Convert.ToDouble(ZLDGtbm4koubanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm4s1.Text) <= 0 Then
                                    MsgBox("第四主跨有扣时中央扣半径或s1值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                    Return
                                End If
                            Catch ex As Exception
                                MsgBox("第四主跨有扣时中央扣半径或s1格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End Try
                        Else
                            ' With exsitkou off, koubanjing and s1 are set to 0.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = False
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm4koucailiao.Text
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = 0
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = 0
                        End If
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulancailiao = ZLDGcbm4zhulancailiao.Text
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaogancailiao = ZLDGcbm4diaogancailiao.Text
                        ' A conversion failure on diaoganbanjing leaves zhulanbanjing already
                        ' stored, as in the other spans.
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulanbanjing = Convert.ToDouble(ZLDGtbm4zhulanbanjing.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbanjing = Convert.ToDouble(ZLDGtbm4diaoganbanjing.Text)

                            If Convert.ToDouble(ZLDGtbm4zhulanbanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm4diaoganbanjing.Text) <= 0 Then
                                MsgBox("第四主跨主缆半径或吊杆半径值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第四主跨主缆半径或吊杆半径输入错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try


                    ' The fifth middle span is the last index with a Case. It reads the ZLDGtbm5
                    ' and ZLDGcbm5 controls and writes into arrMidLan(5), and it runs only when
                    ' arrMidLan has at least six elements.
                    Case 5
                        '第五主跨验证
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b1 = Convert.ToDouble(ZLDGtbm5b1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).b2 = Convert.ToDouble(ZLDGtbm5b2.Text)

                            If Convert.ToDouble(ZLDGtbm5b1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm5b2.Text) <= 0 Then
                                MsgBox("第五主跨b1或b2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第五主跨b1或b2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d1 = Convert.ToDouble(ZLDGtbm5d1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).d2 = Convert.ToDouble(ZLDGtbm5d2.Text)

                            If Convert.ToDouble(ZLDGtbm5d1.Text) <= 0 Or Convert.ToDouble(ZLDGtbm5d2.Text) <= 0 Then
                                MsgBox("第五主跨d1或d2值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第五主跨d1或d2输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            ' h1 is converted but not range-checked; h2 and h3 must be positive.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h1 = Convert.ToDouble(ZLDGtbm5h1.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h2 = Convert.ToDouble(ZLDGtbm5h2.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).h3 = Convert.ToDouble(ZLDGtbm5h3.Text)

                            If Convert.ToDouble(ZLDGtbm5h2.Text) <= 0 Or Convert.ToDouble(ZLDGtbm5h3.Text) <= 0 Then
                                MsgBox("第五主跨h1、h2或h3值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第五主跨h1或h2或h3输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        Try
                            tmpMid5LanDiaoganbuzhi = ZLDGtbm5diaoganbuzhi.Text
                            Dim mid5landiaoganbuzhi_gezhu As Integer = 0
                            Dim strmid5landiaoganbuzhi_gezhu As Integer = 0
                            Dim len_tmpMid5LanDiaoganbuzhi As Integer = Len(tmpMid5LanDiaoganbuzhi)
                            ' Same splitting; pieces with more than one @ are rejected just below.
                            Dim tmpMid5LanDiaoganbuzhi_arr As String() = tmpMid5LanDiaoganbuzhi.Split(",")

                            For mid5landiaoganbuzhi_gezhu = 0 To tmpMid5LanDiaoganbuzhi_arr.Length - 1
                                If tmpMid5LanDiaoganbuzhi_arr(mid5landiaoganbuzhi_gezhu).Contains("@") Then
                                    Dim tmpMid5LanDiaoganbuzhi_gezhu_arr As String() = tmpMid5LanDiaoganbuzhi_arr(mid5landiaoganbuzhi_gezhu).Split("@")
                                    If tmpMid5LanDiaoganbuzhi_gezhu_arr.Length <> 2 Then
                                        MsgBox("第五主跨跨吊杆布置格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                        Return
                                    End If

                                    For mid5landanju_gezhu As Integer = 0 To Convert.ToInt32(tmpMid5LanDiaoganbuzhi_gezhu_arr(0)) - 1
                                        tmpMid5LanDiaoganbuzhi_danjugezhu = Convert.ToDouble(tmpMid5LanDiaoganbuzhi_gezhu_arr(1))
                                    Next
                                Else
                                    middl5landiaoganbuzhijgz = Convert.ToDouble(tmpMid5LanDiaoganbuzhi_arr(mid5landiaoganbuzhi_gezhu))
                                End If
                            Next
                            ' The fifth middle span uses takuachangdu(6), the highest fixed index
                            ' read in this method. For a reference length of 120, the accepted
                            ' range is 114 to 120.12.
                            If strSum(ZLDGtbm5diaoganbuzhi.Text) < takuachangdu(6) * 0.95 Then
                                MsgBox("第五主跨吊杆布置总长度小于第五主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If

                            If strSum(ZLDGtbm5diaoganbuzhi.Text) > takuachangdu(6) * 1.001 Then
                                MsgBox("第五主跨吊杆布置总长度大于第五主跨长度!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                            ' Written only after both bounds pass.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbuzhi = ZLDGtbm5diaoganbuzhi.Text

                        Catch ex As Exception
                            MsgBox("第五主跨跨吊杆布置输入有误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try

                        ' Only SelectedIndex 0 of ZLDGcbm5kou turns exsitkou on; -1 or any other
                        ' index turns it off.
                        If ZLDGcbm5kou.SelectedIndex = 0 Then
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = True
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm5koucailiao.Text
                            Try
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = Convert.ToDouble(ZLDGtbm5koubanjing.Text)
                                ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = Convert.ToDouble(ZLDGtbm5s1.Text)

                                If Convert.ToDouble(ZLDGtbm5koubanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm5s1.Text) <= 0 Then
                                    MsgBox("第五主跨有扣时扣半径或s1值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                    Return
                                End If

                            Catch ex As Exception
                                MsgBox("第五主跨有扣时中央扣半径或s1格式输入有误!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End Try
                        Else
                            ' With exsitkou off, koubanjing and s1 are zeroed and koucailiao is
                            ' copied unchanged.
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).exsitkou = False
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koucailiao = ZLDGcbm5koucailiao.Text
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).koubanjing = 0
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).s1 = 0
                        End If
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulancailiao = ZLDGcbm5zhulancailiao.Text
                        ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaogancailiao = ZLDGcbm5diaogancailiao.Text
                        ' The last radius pair is stored first, then checked together.
                        Try
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).zhulanbanjing = Convert.ToDouble(ZLDGtbm5zhulanbanjing.Text)
                            ZhuLanDiaoGan.arrMidLan(tmpMidLanDahui).diaoganbanjing = Convert.ToDouble(ZLDGtbm5diaoganbanjing.Text)

                            If Convert.ToDouble(ZLDGtbm5zhulanbanjing.Text) <= 0 Or Convert.ToDouble(ZLDGtbm5diaoganbanjing.Text) <= 0 Then
                                MsgBox("第五主跨主缆半径或吊杆半径值不能<=0!", MsgBoxStyle.OkOnly, TileName)
                                Return
                            End If
                        Catch ex As Exception
                            MsgBox("第五主跨主缆半径或吊杆半径输入错误!", MsgBoxStyle.OkOnly, TileName)
                            Return
                        End Try
                End Select
            Next
        End If

        ' Reached only when every check above passed, or was skipped because a middle span has no
        ' Case. This is the single place where saveerr3 becomes True.
        saveerr3 = True
    End Sub

End Class
