' Loads the 3D preview display settings from a line-oriented settings file into the shared
' YuLinfor object, and provides small helpers that map between integer flags, Booleans and
' colours. OpenBack reads the file strictly in sequence. Each LineInput call consumes the next
' line, and its value is cut out either at a fixed column or from the last two characters, so the
' order of the reads is the file layout. Results are built in a local YuLaninfor and published
' only at the end, so a failed read leaves the previous YuLinfor in place. SetFaseandTrue turns
' the 0/1 flags in the file into Booleans, and GetFalseandTrue does the reverse.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic.Compatibility
Imports System.Web
Imports System.Web.HttpServerUtility
Partial Module Assistance
    '三位显示
    ''' <summary>
    ''' Returns True both after a full read and when the settings file does not exist; in the latter
    ''' case the preview gets a fresh YuLaninfor(2). It returns False only when an exception occurs.
    ''' </summary>
    Public Function OpenBack() As Boolean
        ' Every setting is written into this local object first; fields whose lines are never read
        ' keep whatever YuLaninfor(2) sets up.
        Dim NewYuLinfor As New YuLaninfor(2)
        OpenBack = False
        Dim TXTReadinfor, TReadinfor, StrArray(), LCreadinfor As String
        Dim sBLTINFORFile As Integer

        Try
            ' FreeFile gives an unused file number, and the same number is closed both on the
            ' normal path and in the Catch block.
            sBLTINFORFile = FreeFile()
            LCreadinfor = MyDoc_Path & "\Tmp\BLTINFOR.INI"
            If (System.IO.File.Exists(LCreadinfor) = True) Then
                FileOpen(sBLTINFORFile, LCreadinfor, OpenMode.Input)
                TReadinfor = LineInput(sBLTINFORFile)  '[预览设置-1]
                ' An empty first line skips all parsing, so the file is closed and the defaults
                ' from YuLaninfor(2) are published unchanged.
                If (TReadinfor <> vbNullString) Then
                    Dim nMessageLen As Integer = Len(TReadinfor)
                    ' Integer settings take the last two characters of the line. For example, a
                    ' line ending in " 2" gives CInt(" 2") = 2, so these values may have at most
                    ' two digits.
                    NewYuLinfor.YulanWay = CInt(Mid(TReadinfor, nMessageLen - 1, 2))

                    '****************************************************************************************************

                    ' 128 110 18 238                            '模型颜色
                    TReadinfor = LineInput(sBLTINFORFile)  '模型颜色                     128 110 18 238
                    nMessageLen = Len(TReadinfor)

                    ' Mid starts at the column where the values begin on this line. From column 7
                    ' the requested length nMessageLen - 5 always reaches past the end, and Mid
                    ' then returns just the remainder, so the text runs to the end of the line:
                    ' for a 30-character line that is characters 7 to 30.
                    TXTReadinfor = Mid(TReadinfor, 7, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    ' The four numbers are alpha, red, green and blue in that order, and Option
                    ' Strict Off lets the strings convert implicitly. The split is on single
                    ' spaces, so the values must be separated by exactly one space, and any
                    ' component outside 0 to 255 makes FromArgb throw, which lands in the Catch
                    ' block.
                    NewYuLinfor.ModelColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))
                    TReadinfor = LineInput(sBLTINFORFile)  '边界颜色                     81 170 141 187
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 7, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.BoundryColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile)  '阴影处理方式 1-4单面  5-6双面
                    nMessageLen = Len(TReadinfor)
                    NewYuLinfor.ShadeType = CInt(Mid(TReadinfor, nMessageLen - 1, 2))

                    TReadinfor = LineInput(sBLTINFORFile)  '0.1.节点标号  0.1.单元标号         1888568832 2007675476   '节点标号的颜色
                    nMessageLen = Len(TReadinfor)
                    ' Label lines differ in width, so each line has its own start column: 9 here,
                    ' and 12, 11, 10, 8 or 6 further down. Changing a label's width in the file
                    ' requires changing the matching column.
                    TXTReadinfor = Mid(TReadinfor, 9, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.NodeIDColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile)  '0.1.节点标号  0.1.单元标号         1888568832 2007675476  '单元标号颜色
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 9, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.CellIDColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile)  '        1132462080  0.5           梁单元的宽度设置
                    nMessageLen = Len(TReadinfor)
                    ' The whole remainder of the line from column 7 must parse as a Double,
                    ' converted by CDbl under the current culture settings.
                    NewYuLinfor.BeamWidth = CDbl(Mid(TReadinfor, 7, nMessageLen - 5))
                    TReadinfor = LineInput(sBLTINFORFile)  '    1132462080  0.5            角钢单元的宽度设置
                    nMessageLen = Len(TReadinfor)
                    NewYuLinfor.TrussWidth = CDbl(Mid(TReadinfor, 7, nMessageLen - 5))


                    TReadinfor = LineInput(sBLTINFORFile)  '梁单元颜色
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 7, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.BeamColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile)  '桁架颜色
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 7, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.TrussColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    '    2 0                                 '节点标号的显示  单元标号
                    TReadinfor = LineInput(sBLTINFORFile)  '  '节点标号的显示  单元标号
                    nMessageLen = Len(TReadinfor)
                    NewYuLinfor.ShowWay = CInt(Mid(TReadinfor, nMessageLen - 1, 2))

                    '255 128 128 64                            '节点集合颜色
                    TReadinfor = LineInput(sBLTINFORFile)
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 9, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SectJDcolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    '128 98 145 155                           桁架单元集合颜色
                    TReadinfor = LineInput(sBLTINFORFile)
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 12, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SectTrusscolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    '128 178 17 122                          梁单元集合颜色
                    TReadinfor = LineInput(sBLTINFORFile)
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 11, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SectBeamcolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    '128 89 92 6                             实体单元集合颜色
                    TReadinfor = LineInput(sBLTINFORFile)
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 11, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SectSTcolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile) '壳单元集合颜色
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 11, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SectShellcolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile) '球单元集合颜色
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 11, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SecQCcolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))


                    TReadinfor = LineInput(sBLTINFORFile) '铰接单元集合颜色
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 10, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.SecJZLcolor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))
                    '0                                         '选择的边界条件颜色的集合 
                    TReadinfor = LineInput(sBLTINFORFile)  '固定约束 
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 8, nMessageLen - 5)
                    ' The flag text is trimmed and converted with CInt, then any nonzero value
                    ' becomes True and 0 becomes False.
                    NewYuLinfor.IsAddGB = SetFaseandTrue(CInt(Trim(TXTReadinfor)))

                    TReadinfor = LineInput(sBLTINFORFile)  '不显示连接点 
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 8, nMessageLen - 5)
                    NewYuLinfor.IsAddLunk = SetFaseandTrue(CInt(Trim(TXTReadinfor)))


                    TReadinfor = LineInput(sBLTINFORFile)  '0 255 255 255               杆件颜色  
                    nMessageLen = Len(TReadinfor)
                    ' With start column 6 and length nMessageLen - 5, Mid takes exactly the
                    ' characters from column 6 to the end of the line.
                    TXTReadinfor = Mid(TReadinfor, 6, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.GangBColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))

                    TReadinfor = LineInput(sBLTINFORFile)  '0 255 255 255               网格颜色  
                    nMessageLen = Len(TReadinfor)
                    TXTReadinfor = Mid(TReadinfor, 6, nMessageLen - 5)
                    StrArray = Split(Trim(TXTReadinfor), " ")
                    NewYuLinfor.LunKColor = System.Drawing.Color.FromArgb(StrArray(0), StrArray(1), StrArray(2), StrArray(3))
                End If
                FileClose(sBLTINFORFile)
            End If

            ' This is reached only if every read above succeeded, or if the file is missing or
            ' starts with an empty line, so the shared settings are replaced in one step.
            YuLinfor = NewYuLinfor
            OpenBack = True

        Catch ex As Exception

            ' Any failure ends up here, such as LineInput running past the end of a short file, a
            ' non-numeric field or a colour component out of range; the previously loaded YuLinfor
            ' stays as it was.
            FileClose(sBLTINFORFile)
            OpenBack = False
            mainprog.PROSTOP()
            MsgBox("读取三维预览信息失败！", MsgBoxStyle.Exclamation, "3D显示模块")

        End Try
    End Function
    ''' <summary>
    ''' Turns a Boolean into the 0/1 integer form used for flags such as those parsed with
    ''' SetFaseandTrue: False gives 0 and True gives 1.
    ''' </summary>
    Public Function GetFalseandTrue(ByVal LGShow As Boolean) As Integer
        If LGShow = False Then
            Return 0
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' This is the reverse of GetFalseandTrue but lenient: only 0 gives False, so values such as 2
    ''' or -1 also come back as True.
    ''' </summary>
    Public Function SetFaseandTrue(ByVal LGShow As Integer) As Boolean
        If LGShow = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Maps a colour code to a fixed colour: 1 red, 2 green, 3 blue, 4 gray and 5 brown. Code 6 and
    ''' any other value, including 0 or negatives, give black.
    ''' </summary>
    Public Function SetColor(ByVal MyColor As Integer) As System.Drawing.Color
        Dim ResultColor As System.Drawing.Color = System.Drawing.Color.Black
        If MyColor = 1 Then ResultColor = System.Drawing.Color.Red
        If MyColor = 2 Then ResultColor = System.Drawing.Color.Green
        If MyColor = 3 Then ResultColor = System.Drawing.Color.Blue
        If MyColor = 4 Then ResultColor = System.Drawing.Color.Gray
        If MyColor = 5 Then ResultColor = System.Drawing.Color.Brown
        If MyColor = 6 Then ResultColor = System.Drawing.Color.Black
        Return ResultColor
    End Function

End Module
