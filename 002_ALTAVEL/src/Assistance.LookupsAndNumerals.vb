' Holds helpers of several kinds: two routines that find which row of the shared SXZ table holds a
' station value or a measuring point, pick the nearer of that row's two ends and pass Nmax or Qmax
' with col1 to MainForm.SectionIni1, a thumbnail writer, and converters from integers to Roman and
' Chinese numerals. The two row-finding routines work only through module-level state (row, row1,
' row2, the SXZ table and its row counts), so they must run after that state is filled. Each sets
' row and may overwrite row1 before calling MainForm.SectionIni1.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Partial Module Assistance
    Sub ZHinDY(ByVal zh As Single)
        ' A row matches when zh lies between the midpoint of columns 1 and 2 and the midpoint of
        ' columns 5 and 6. If no row in 1..JED matches, row keeps whatever value it held before
        ' the call.
        For i = 1 To JED
            If zh >= (SXZ(i, 1) + SXZ(i, 2)) / 2 And zh <= (SXZ(i, 5) + SXZ(i, 6)) / 2 Then
                row = i
                Exit For
            End If
        Next
        Dim tmprow As Integer = row
        Pomg = Math.Abs(SXZ(row, 3) - SXZ(row, 4))
        ' The end flag is 1 when the DianXianJu result for columns 1–4 is smaller than the one for
        ' columns 5–8, and 2 otherwise, including on a tie.
        If DianXianJu(zh, 0, SXZ(tmprow, 1), SXZ(tmprow, 3), SXZ(tmprow, 2), SXZ(tmprow, 4)) < DianXianJu(zh, 0, SXZ(tmprow, 5), SXZ(tmprow, 7), SXZ(tmprow, 6), SXZ(tmprow, 8)) Then
            tmprow = 1
        Else
            tmprow = 2
        End If
        ' When the row satisfies ElementWeb0 and end 2 was chosen, row2 is copied into row1 before
        ' the section call.
        If ElementWeb0(row) AndAlso tmprow = 2 Then row1 = row2
        If tmprow = 1 Then
            MainForm.SectionIni1(Nmax, col1)
        Else
            MainForm.SectionIni1(Qmax, col1)
        End If
    End Sub
    ''' <summary>
    ''' Returns through ij the end flag (1 or 2) of the last measuring point that matches HZGK,
    ''' CDLXTU and the station cddm. If no point matches, j stays 0, the Else branch passes Qmax,
    ''' and ij comes back 0.
    ''' </summary>
    Sub CDinDY(ByVal cddm As Single, ByRef ij As Integer)
        Dim x As Single
        Dim y As Single
        Dim zz As Single
        Dim xx As Single
        Dim alen As Single
        Dim blen As Single
        Dim hb As Single
        Dim i As Integer
        Dim j As Integer

        For i = 1 To CDZS
            If CedianXXG(i) = HZGK And CedianXXI(i) = CDLXTU And CedianXXD(i, 0) = cddm Then

                x = CedianXXD(i, 0)
                y = CedianXXD(i, 2) + LiMianZuoBiao_Z(LXJH, x)
                ' Rounds y to three decimals by formatting and reparsing, e.g. 1.23456 becomes
                ' 1.235, so the region test sees a stable value.
                y = CDbl(Format(y, "0.000"))
                zz = CedianXXD(i, 1)
                j = 0
                Dim hxjuold As Single = 100000
                Dim hxjolden As Single = 100000
                Dim hxju As Single
                Dim k As Integer
                ' The first row whose QUYU test contains the point wins outright. Otherwise, among
                ' the last JSCB rows (k > JE0 - JSCB), the one with the smallest DianXianJu result
                ' is kept as a fallback. That fallback is taken only if the result is below the
                ' starting value of 100000.
                For k = 1 To JE0
                    If QUYU(x, y, SXZ(k, 1), SXZ(k, 3), SXZ(k, 5), SXZ(k, 7), SXZ(k, 6), SXZ(k, 8), SXZ(k, 2), SXZ(k, 4)) Then
                        j = k
                        Exit For
                    Else
                        If k < JED And hxjolden > SXZ(k, 3) - SXZ(k, 4) Then
                            hxjolden = SXZ(k, 3) - SXZ(k, 4)
                        End If
                        If k > (JE0 - JSCB) Then
                            hxju = DianXianJu(x, y, SXZ(k, 1), SXZ(k, 3), SXZ(k, 5), SXZ(k, 7))
                            If hxju < hxjuold Then
                                hxjuold = hxju
                                j = k
                            End If
                        End If
                    End If
                Next
                row = j
                alen = DianXianJu(x, y, SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
                blen = DianXianJu(SXZ(row, 5), SXZ(row, 7), SXZ(row, 1), SXZ(row, 3), SXZ(row, 2), SXZ(row, 4))
                ' Interpolates along the row by the ratio alen/blen. For example, alen = 1 and
                ' blen = 4 give 0.25, so with column 1 = 0 and column 5 = 2, xx = 0.5.
                xx = SXZ(row, 1) + (alen / blen) * (SXZ(row, 5) - SXZ(row, 1))
                hb = SXZ(row, 3) + (alen / blen) * (SXZ(row, 7) - SXZ(row, 3))
                ' j is reused here: it stops being a row index and becomes the end flag. If
                ' several points match, the last one decides the flag and row.
                If DianXianJu(x, y, SXZ(j, 1), SXZ(j, 3), SXZ(j, 2), SXZ(j, 4)) < DianXianJu(x, y, SXZ(j, 5), SXZ(j, 7), SXZ(j, 6), SXZ(j, 8)) Then
                    j = 1
                Else
                    j = 2
                End If
                If ElementWeb0(row) AndAlso j = 2 Then row1 = row2
            End If
        Next
        If j = 1 Then
            MainForm.SectionIni1(Nmax, col1)
        Else
            MainForm.SectionIni1(Qmax, col1)
        End If
        ij = j
    End Sub
    Enum BeamElemt
        BeamEle
        GangBe
    End Enum

    ''' <summary>
    ''' Scales the image read from fromFileStream to fit the template size, writes it to
    ''' fileSaveUrl, and returns the extension actually used ("png", "gif" or "jpg"). The stream is
    ''' read but not closed here; the three images and graphics objects are disposed in Finally.
    ''' </summary>
    Function MakeSmallImg(ByVal fromFileStream As Stream, ByVal fileSaveUrl As String, _
                      ByVal templateWidth As Single, ByVal templateHeight As Single, ByVal jpgQuality As Integer) As String
        Dim fileExt As String


        '从文件中得到原始图片   
        Dim initImage As System.Drawing.Image = System.Drawing.Image.FromStream(fromFileStream, True)
        Dim newImage As System.Drawing.Image = Nothing
        Dim imgG As Graphics = Nothing
        Try

        '计算等比例缩放的大小   
        Dim newSize As Size
        Dim ss As String
        Dim newW As Single = CType(initImage.Width, Single)
        Dim newH As Single = CType(initImage.Height, Single)

        ' Only the longer side is checked, and images are never enlarged. For example, 1600×1200
        ' with templateWidth 800 gives 800×600, while 500×400 is kept at 500×400.
        If initImage.Width >= initImage.Height Then
            If initImage.Width > templateWidth Then
                newW = templateWidth
                newH = initImage.Height * (newW / initImage.Width)
            Else
            End If
        Else
            If initImage.Height > templateHeight Then
                newH = templateHeight
                newW = initImage.Width * (newH / initImage.Height)
            End If
        End If

        '初始化新创建的缩小图的大小   
        newSize = New Size(CType(newW, Integer), CType(newH, Integer))
        '创建新缩略图   
        newImage = New System.Drawing.Bitmap(newSize.Width, newSize.Height)

        imgG = Graphics.FromImage(newImage)
        imgG.CompositingQuality = CompositingQuality.HighQuality '使图片质量更好   
        imgG.InterpolationMode = InterpolationMode.HighQualityBicubic
        imgG.SmoothingMode = SmoothingMode.HighQuality
        imgG.Clear(Color.Transparent)

        '将原始图转化到新的缩略图Graphics里面，即将大图转化为小图   
        imgG.DrawImage(initImage, New Rectangle(0, 0, newImage.Width, newImage.Height), New Rectangle(0, 0, initImage.Width, initImage.Height), GraphicsUnit.Pixel)


        Dim g As Graphics
        ' Draws the text "demo" in 10-point 宋体 black at (10,10) on every thumbnail.
        g = Graphics.FromImage(newImage)
        Dim f As Font = New Font("宋体", 10)
        Dim b As Brush = New SolidBrush(Color.Black)
        g.DrawString("demo", f, b, 10, 10)
        g.Dispose()
        f.Dispose()
        b.Dispose()

        '水印操作，这段暂时先不要管   
        Dim watermarkPath As String = ""
        ' When the file exists, the overlay image is drawn flush with the thumbnail's bottom-right
        ' corner.
        If System.IO.File.Exists(watermarkPath) Then
            Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(watermarkPath)
            Dim tg As Graphics = Graphics.FromImage(newImage)
            tg.DrawImage(img, New Rectangle(newImage.Width - img.Width, newImage.Height - img.Height, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel)
            img.Dispose()
            tg.Dispose()

            img.Dispose()
        End If

        '获取扩展名，这个之前没有，上传的时候只能是JPG的，这里的功能主要是经过这段程序，把.jpg.aspx与.jpg.jpg.aspx全处理成.jpg   
        Dim indexID As Integer = fileSaveUrl.LastIndexOf(".")
        Dim shortFileName As String = fileSaveUrl.Substring(0, indexID)
        fileExt = fileSaveUrl.Substring(indexID + 1).ToLower()
        Dim myformat As System.Drawing.Imaging.ImageFormat = ImageFormat.Jpeg

        Select Case fileExt
            Case "png"
                myformat = System.Drawing.Imaging.ImageFormat.Png
            Case "gif"
                myformat = System.Drawing.Imaging.ImageFormat.Gif
            ' Any extension other than png or gif is replaced after the last dot, so "a.jpg.aspx"
            ' is saved as "a.jpg.jpg" and "a.bmp" as "a.jpg".
            Case Else
                fileExt = "jpg"
                fileSaveUrl = shortFileName & ".jpg"
        End Select

        ' An existing file at the target path is deleted first, so the save replaces it.
        If System.IO.File.Exists(fileSaveUrl) Then
            System.IO.File.Delete(fileSaveUrl)
        End If

        '以下代码是为了调整图片质量，这对于大尺寸大小不一的图片特别有意义   
        If myformat Is System.Drawing.Imaging.ImageFormat.Jpeg Then
            '设置 原图片 对象的 EncoderParameters 对象
            Dim parameters As New System.Drawing.Imaging.EncoderParameters
            Dim quality(1) As Int64
            quality(0) = jpgQuality
            Dim parameter As New System.Drawing.Imaging.EncoderParameter(Encoder.Quality, quality)
            parameters.Param(0) = parameter

            Dim jpegICIinfo As System.Drawing.Imaging.ImageCodecInfo() = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
            Dim jpegICI As System.Drawing.Imaging.ImageCodecInfo = Nothing

            Dim x As Integer
            For x = 0 To jpegICIinfo.Length - 1
                ' The encoder is chosen by matching its FormatDescription to "JPEG".
                If jpegICIinfo(x).FormatDescription.Equals("JPEG") Then
                    jpegICI = jpegICIinfo(x)
                    Exit For
                End If
            Next
            newImage.Save(fileSaveUrl, jpegICI, parameters)
        Else
            newImage.Save(fileSaveUrl, myformat)
        End If

        MakeSmallImg = fileExt
        Finally
            If imgG IsNot Nothing Then imgG.Dispose()
            initImage.Dispose()
            If newImage IsNot Nothing Then newImage.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Converts greedily from the largest value down. For example, 1994 gives M (994 left), CM
    ''' (94), XC (4), IV, which is "MCMXCIV". Zero or a negative number returns an empty string. The
    ''' index never runs past 12, because the entry for 1 consumes whatever remains.
    ''' </summary>
    Function GetLoumaNumber(ByVal n As Integer) As String

        Dim arabicNum(12) As Integer
        Dim romeNum(12) As String
        Dim index As Integer
        Dim romNumStr As String

        index = 0
        romNumStr = ""

        arabicNum(0) = 1000
        arabicNum(1) = 900
        arabicNum(2) = 500
        arabicNum(3) = 400
        arabicNum(4) = 100
        arabicNum(5) = 90
        arabicNum(6) = 50
        arabicNum(7) = 40
        arabicNum(8) = 10
        arabicNum(9) = 9
        arabicNum(10) = 5
        arabicNum(11) = 4
        arabicNum(12) = 1

        romeNum(0) = "M"
        romeNum(1) = "CM"
        romeNum(2) = "D"
        romeNum(3) = "CD"
        romeNum(4) = "C"
        romeNum(5) = "XC"
        romeNum(6) = "L"
        romeNum(7) = "XL"
        romeNum(8) = "X"
        romeNum(9) = "IX"
        romeNum(10) = "V"
        romeNum(11) = "IV"
        romeNum(12) = "I"

        Do While n > 0
            Do While n >= arabicNum(index)
                n = n - arabicNum(index)
                romNumStr = romNumStr & romeNum(index)
            Loop
            index += 1
        Loop

        GetLoumaNumber = romNumStr
    End Function

    Function GetCnNumber(ByVal Number As String, ByVal Numlan As Integer) As String
        Dim isgood As Boolean
        Dim CnNumber() As String = {"零", "一", "二", "三", "四", "五", "六", "七", "八", "九"}
        ' The position counted from the right (tmp) selects the suffix by tmp Mod 4: 1 gives "", 2
        ' gives 十, 3 gives 百, and 4 (Mod 0) gives 千.
        Dim CnNumberCiWei() As String = {"千", "", "十", "百"}
        Dim CnNumberDanWei() As String = {"", "万", "亿"}
        Dim Numi, tm1, StrNumber As String
        Dim tmpi As Integer
        StrNumber = ""
        Dim LingFlag, realFlag, fristFlag As Boolean
        fristFlag = True
        LingFlag = False
        realFlag = False
        Dim sFlag As Boolean
        ' The whole string is parsed only to detect 10–19. In that range the leading 一 is dropped,
        ' so "15" becomes 十五. A string that fails to parse counts as 0 and keeps the 一.
        sFlag = Integer.TryParse(Number, tmpi)
        If sFlag = False Then
            tmpi = 0
        End If
        ' Reads the first Numlan characters, which must all be digits, because each one goes
        ' through Convert.ToInt16.
        For tmLen As Integer = 1 To Numlan

            tm1 = Number.Substring(tmLen - 1, 1)
            Dim tmp As Integer = Numlan + 1 - tmLen
            Dim Numik As Integer = System.Convert.ToInt16(tm1)
            If Numik = 0 Then
                ' Zeros before the first nonzero digit are skipped. Later zeros set a flag, so the
                ' next nonzero digit gets one 零 in front however many zeros came between.
                If Not fristFlag Then
                    LingFlag = True
                End If
                GoTo VY
            End If
            realFlag = True
            If fristFlag = True Then
                If tmpi > 9 AndAlso tmpi < 20 Then
                    StrNumber = StrNumber & CnNumberCiWei(tmp Mod 4)
                Else
                    StrNumber = StrNumber & CnNumber(Numik) & CnNumberCiWei(tmp Mod 4)
                End If
                fristFlag = False
                GoTo VY
            Else
                If LingFlag = False Then
                    StrNumber = StrNumber & CnNumber(Numik) & CnNumberCiWei(tmp Mod 4)
                    GoTo VY
                Else
                    StrNumber = StrNumber & CnNumber(0) & CnNumber(Numik) & CnNumberCiWei(tmp Mod 4)
                    LingFlag = False
                    GoTo VY
                End If
            End If
        VY:
            ' At each group boundary (tmp = 1, 5, 9, …), the group unit is appended only if a
            ' nonzero digit appeared since the last boundary. tmp 5 gives 万, and tmp 9 gives ""
            ' plus one 亿 from the loop. For example, "10005" with Numlan 5 gives 一 then 万, skips
            ' three zeros, then 零五, which is 一万零五.
            If realFlag Then
                If (tmp - 1) Mod 4 = 0 Then
                    StrNumber = StrNumber & CnNumberDanWei(((tmp - 1) \ 4) Mod 2)
                    For k1 As Integer = (tmp - 1) \ 8 To 1 Step -1
                        StrNumber = StrNumber & CnNumberDanWei(2)
                    Next
                    realFlag = False
                End If
            Else
            End If
        Next
        GetCnNumber = StrNumber
    End Function
End Module
