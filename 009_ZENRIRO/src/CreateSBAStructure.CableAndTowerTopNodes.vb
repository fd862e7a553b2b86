' Computes the girder-level end nodes of the cable segment in each span, and an extra node at each
' tower top, and writes them into the shared tables LanDanZuoBiaoInfo and
' TaDingXinZengJieDianInfo. For each span, UnitContrInfo.ParabolicEquation is given three points.
' The span is split into segment lengths held in JiaJingLiang.strNoLength, and ParabolicEquationY
' returns the height at each running position. ChaZhaoLanDuanJieDianInfo must run before
' ZengJiaTaDingXinJieDian, because the latter numbers its nodes after the last cable row and
' interpolates between cable rows. The two lookup functions scan READWRITE.JEOR row by row.
Option Strict Off
Option Explicit On

Partial Module CreateSBAStructure
    '计算斜拉索两根拉索端点处的主梁单元节点编号及坐标'
    Private Sub ChaZhaoLanDuanJieDianInfo()
        ' Fills LanDanZuoBiaoInfo row 1 from the left span, rows 2y and 2y+1 from each middle span
        ' y, and row 2*ZongTi.taCount from the right span. Each row holds a node number (column
        ' 1), an x (column 2) and a parabola height (column 3). Node numbers run on consecutively
        ' from one past TaDingJieDingInfo(ZongTi.taCount, 1). JiaJingLiang.strNoLength is rebuilt
        ' for every span, so each span must finish using it before the next span redefines it.
        Dim tu_bian As Double, c As Integer
        '求第一跨的塔锚拉索下沿节点信息'按照缆索如上悬挂的形式来做
        Dim XITA_Z As Double = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
        Dim XLTA_Z As Double
        ' The first point sits at the end of span 0, at the profile height plus h1.
        XLTA_Z = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XITA_Z) + ZhuLanDiaoGan.leftLan.h1
        '右边节点
        Dim XRTA_Z As Double
        Dim XRTA_ZTA As Double
        Dim XRTA_Y As Double
        ' The second point lies b short of the end of span 1, at the profile height plus h2.
        XRTA_Z = ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) + ZongTi.takuachangdu(1) - ZhuLanDiaoGan.leftLan.b
        XRTA_ZTA = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XRTA_Z) + ZhuLanDiaoGan.leftLan.h2
        ' The third point mirrors the second across x = arrMaoGuDian(0, 0) and, as the next lines
        ' set, has the same height as the second.
        XRTA_Y = ZongTi.arrMaoGuDian(0, 0) - (XRTA_Z - ZongTi.arrMaoGuDian(0, 0))
        Dim XRTA_YTA As Double
        XRTA_YTA = XRTA_ZTA
        '判断左右缆索节点的编号'将缆索结点划分为单元
        '节点编号从1开始计算
        tu_bian = 0
        Dim i As Integer
        If ZhuLanDiaoGan.leftLan.exsitDiaogan = True Then
            '理论坐标内法
            UnitContrInfo.ParabolicEquation(XITA_Z, XLTA_Z, XRTA_Z, XRTA_ZTA, XRTA_Y, XRTA_YTA)
            JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.leftLan.diaoganbuzhi)
        Else
            UnitContrInfo.ParabolicEquation(XITA_Z, XLTA_Z, XRTA_Z, XRTA_ZTA, XRTA_Y, XRTA_YTA)
            '返回节点坐标'将缆索结点划分为单元
            '节点编号从1开始计算
            ReDim JiaJingLiang.strNoLength(ZhuLanDiaoGan.leftLan.danyuanhuafen)
            ' Without hangers, span 1 is split into danyuanhuafen equal parts, and index 0 stays
            ' zero so the running sum starts at the span origin. For example, a span of 100 in 4
            ' parts gives {0, 25, 25, 25, 25}.
            For c = 1 To ZhuLanDiaoGan.leftLan.danyuanhuafen
                JiaJingLiang.strNoLength(c) = ZongTi.takuachangdu(1) / ZhuLanDiaoGan.leftLan.danyuanhuafen
            Next c
        End If
        '根据结点坐标划分单元数计算，给单元初始化循环次数
        Dim X_LN_Z(JiaJingLiang.strNoLength.Length - 1) As Double '单元结点的纵坐标
        Dim Y_LN_Y(JiaJingLiang.strNoLength.Length - 1) As Double '单元结点的横坐标
        ' Each X_LN_Z(k) is the sum of strNoLength(0..k) plus the span origin. With {0, 25, 25,
        ' 25, 25} and origin 200 the positions are 200, 225, 250, 275 and 300 - b, because the
        ' last one is pulled back by b.
        For k = 0 To JiaJingLiang.strNoLength.Length - 1
            For c = 0 To k
                X_LN_Z(k) = X_LN_Z(k) + JiaJingLiang.strNoLength(c)
            Next c
            If k = JiaJingLiang.strNoLength.Length - 1 Then
                X_LN_Z(k) = X_LN_Z(k) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0) - ZhuLanDiaoGan.leftLan.b
            Else
                X_LN_Z(k) = X_LN_Z(k) + ZongTi.arrMaoGuDian(0, 0) + ZongTi.takuachangdu(0)
            End If
            Y_LN_Y(k) = UnitContrInfo.ParabolicEquationY(X_LN_Z(k))
        Next k
        '这里是整体体系中的第一根索坐标，所以数组保存每根索的端点坐标
        LanDanZuoBiaoInfo(1, 1) = TaDingJieDingInfo(ZongTi.taCount, 1) + 1
        ' Only the last node of the left span is stored, and its height is recomputed from its x.
        LanDanZuoBiaoInfo(1, 2) = X_LN_Z(JiaJingLiang.strNoLength.Length - 1)
        LanDanZuoBiaoInfo(1, 3) = UnitContrInfo.ParabolicEquationY(LanDanZuoBiaoInfo(1, 2))
        '每个主塔至少有一跟斜拉索，求每个主塔的拉索信息
        If ZongTi.taCount > 1 Then
            ' Middle span y covers ZongTi.takuachangdu(y + 1) and starts at XITA_KAUA, the sum of
            ' spans 0..y.
            For y = 1 To ZongTi.taCount - 1
                '根据结点坐标划分单元数计算
                JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.arrMidLan(y).diaoganbuzhi)
                '初始化
                ReDim X_LN_Z(JiaJingLiang.strNoLength.Length - 1)
                ReDim Y_LN_Y(JiaJingLiang.strNoLength.Length - 1)
                Dim XITA_KAUA As Double = 0
                For i = 0 To y
                    XITA_KAUA = XITA_KAUA + ZongTi.takuachangdu(i)
                Next i
                ' The left point is b1 into the span at height h2, the right point is b2 before
                ' the span end at height h3, and the third point is the span midpoint at height
                ' h1.
                XITA_Z = XITA_KAUA + ZhuLanDiaoGan.arrMidLan(y).b1 + ZongTi.arrMaoGuDian(0, 0)
                '左边节点
                XLTA_Z = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XITA_Z) + ZhuLanDiaoGan.arrMidLan(y).h2
                '右边节点
                XRTA_Z = XITA_KAUA + ZongTi.takuachangdu(y + 1) - ZhuLanDiaoGan.arrMidLan(y).b2 + ZongTi.arrMaoGuDian(0, 0)
                XRTA_ZTA = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XRTA_Z) + ZhuLanDiaoGan.arrMidLan(y).h3
                '中间节点
                XRTA_Y = XITA_KAUA + ZongTi.takuachangdu(y + 1) / 2 + ZongTi.arrMaoGuDian(0, 0)
                XRTA_YTA = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XRTA_Y) + ZhuLanDiaoGan.arrMidLan(y).h1
                UnitContrInfo.ParabolicEquation(XITA_Z, XLTA_Z, XRTA_Z, XRTA_ZTA, XRTA_Y, XRTA_YTA)
                '返回节点坐标
                '将缆索结点划分为单元
                '节点编号从1开始计算
                For k = 0 To JiaJingLiang.strNoLength.Length - 1
                    For c = 0 To k
                        X_LN_Z(k) = X_LN_Z(k) + JiaJingLiang.strNoLength(c)
                    Next c
                    ' The first and last positions are shifted by b1 and by -b2 so that they match
                    ' the left and right points.
                    If k = JiaJingLiang.strNoLength.Length - 1 Then
                        X_LN_Z(k) = X_LN_Z(k) + XITA_KAUA + ZongTi.arrMaoGuDian(0, 0) - ZhuLanDiaoGan.arrMidLan(y).b2
                    ElseIf k = 0 Then
                        X_LN_Z(k) = X_LN_Z(k) + XITA_KAUA + ZongTi.arrMaoGuDian(0, 0) + ZhuLanDiaoGan.arrMidLan(y).b1
                    Else
                        X_LN_Z(k) = X_LN_Z(k) + XITA_KAUA + ZongTi.arrMaoGuDian(0, 0)
                    End If
                    Y_LN_Y(k) = UnitContrInfo.ParabolicEquationY(X_LN_Z(k))
                Next k
                '存储斜拉索
                LanDanZuoBiaoInfo(2 * y + 1 - 1, 1) = LanDanZuoBiaoInfo(2 * y + 1 - 2, 1) + 1
                ' Row 2y takes the start of the span and row 2y+1 takes its end, and each is
                ' numbered one past the row before it.
                LanDanZuoBiaoInfo(2 * y + 1 - 1, 2) = X_LN_Z(0)
                LanDanZuoBiaoInfo(2 * y + 1 - 1, 3) = UnitContrInfo.ParabolicEquationY(LanDanZuoBiaoInfo(2 * y + 1 - 1, 2))
                LanDanZuoBiaoInfo(2 * y - 1 + 2, 1) = LanDanZuoBiaoInfo(2 * y + 1 - 1, 1) + 1
                LanDanZuoBiaoInfo(2 * y - 1 + 2, 2) = X_LN_Z(JiaJingLiang.strNoLength.Length - 1)
                LanDanZuoBiaoInfo(2 * y - 1 + 2, 3) = UnitContrInfo.ParabolicEquationY(LanDanZuoBiaoInfo(2 * y - 1 + 2, 2))
            Next y
        End If
        '求右边第一根斜拉索的定点坐标信息
        Dim XKAUA As Double = 0
        ' XKAUA is the total of all spans. The right cable span is the one at index Length - 3,
        ' which ends where span Length - 2 begins, so the indexing needs at least three spans.
        For l1 = 0 To ZongTi.takuachangdu.Length - 1
            XKAUA = XKAUA + ZongTi.takuachangdu(l1)
        Next l1
        XITA_Z = ZongTi.arrMaoGuDian(0, 0) + XKAUA - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
        XLTA_Z = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XITA_Z) + ZhuLanDiaoGan.rightLan.h2
        '右边节点
        XRTA_Z = ZongTi.arrMaoGuDian(0, 0) + XKAUA - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2)
        XRTA_ZTA = Drawpicture.LiMianZuoBiao_Z(READWRITE.LXJH, XRTA_Z) + ZhuLanDiaoGan.rightLan.h1
        ' The third point lies span(Length - 3) - 2b beyond the span end, at the same height as
        ' the span end.
        XRTA_Y = XRTA_Z + ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) - 2 * ZhuLanDiaoGan.rightLan.b
        XRTA_YTA = XRTA_ZTA
        If ZhuLanDiaoGan.rightLan.exsitDiaogan = True Then
            UnitContrInfo.ParabolicEquation(XITA_Z, XLTA_Z, XRTA_Z, XRTA_ZTA, XRTA_Y, XRTA_YTA)
            JiaJingLiang.BeamElementDivision(ZhuLanDiaoGan.rightLan.diaoganbuzhi)
        Else
            UnitContrInfo.ParabolicEquation(XITA_Z, XLTA_Z, XRTA_Z, XRTA_ZTA, XRTA_Y, XRTA_YTA)
            '返回节点坐标'将缆索结点划分为单元
            '节点编号从1开始计算
            ReDim JiaJingLiang.strNoLength(ZhuLanDiaoGan.rightLan.danyuanhuafen)
            ' Without hangers the span is split into equal parts, in the same way as the left
            ' span.
            For c = 1 To ZhuLanDiaoGan.rightLan.danyuanhuafen
                JiaJingLiang.strNoLength(c) = ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) / ZhuLanDiaoGan.rightLan.danyuanhuafen
            Next c
        End If

        ReDim X_LN_Z(JiaJingLiang.strNoLength.Length - 1)
        ReDim Y_LN_Y(JiaJingLiang.strNoLength.Length - 1)
        For k = 0 To JiaJingLiang.strNoLength.Length - 1
            For c = 0 To k
                X_LN_Z(k) = X_LN_Z(k) + JiaJingLiang.strNoLength(c)
            Next c
            ' Only the first position is shifted by b; the other positions count from the span
            ' start.
            If k = 0 Then
                X_LN_Z(k) = X_LN_Z(k) + ZongTi.arrMaoGuDian(0, 0) + XKAUA - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3) + ZhuLanDiaoGan.rightLan.b
            Else
                X_LN_Z(k) = X_LN_Z(k) + ZongTi.arrMaoGuDian(0, 0) + XKAUA - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 2) - ZongTi.takuachangdu(ZongTi.takuachangdu.Length - 3)
            End If
            Y_LN_Y(k) = UnitContrInfo.ParabolicEquationY(X_LN_Z(k))
        Next k
        ' The right span stores only its first node, in the last cable row 2*taCount; for taCount
        ' = 1 this is row 2.
        LanDanZuoBiaoInfo(2 * ZongTi.taCount, 1) = LanDanZuoBiaoInfo(2 * ZongTi.taCount - 1, 1) + 1
        LanDanZuoBiaoInfo(2 * ZongTi.taCount, 2) = X_LN_Z(0)
        LanDanZuoBiaoInfo(2 * ZongTi.taCount, 3) = UnitContrInfo.ParabolicEquationY(LanDanZuoBiaoInfo(2 * ZongTi.taCount, 2))
    End Sub
    '对主塔新增的上下两个节点添加索单元，调整左右两边的主塔的索节点坐标和主梁
    Private Sub ZengJiaTaDingXinJieDian()
        ' Adds one node per tower after the last cable row. Each node sits at the tower top x,
        ' TaDingJieDingInfo(y, 2), with its height interpolated linearly along the chord between
        ' cable rows 2y-1 and 2y.
        Dim y As Integer
        For y = 1 To ZongTi.taCount
            If y = 1 Then
                TaDingXinZengJieDianInfo(y, 1) = LanDanZuoBiaoInfo(2 * ZongTi.taCount, 1) + 1
            Else
                TaDingXinZengJieDianInfo(y, 1) = TaDingXinZengJieDianInfo(y - 1, 1) + 1
            End If
            TaDingXinZengJieDianInfo(y, 2) = TaDingJieDingInfo(y, 2)
            ' The height is z = z2 - (x2 - xt)/(x2 - x1)*(z2 - z1). For example, x1 = 0, z1 = 10,
            ' x2 = 100, z2 = 30 and xt = 50 give 20. Rows 2y-1 and 2y must have different x
            ' values.
            TaDingXinZengJieDianInfo(y, 3) = LanDanZuoBiaoInfo(2 * y, 3) - (LanDanZuoBiaoInfo(2 * y, 2) - TaDingJieDingInfo(y, 2)) / (LanDanZuoBiaoInfo(2 * y, 2) - LanDanZuoBiaoInfo(2 * y - 1, 2)) * (LanDanZuoBiaoInfo(2 * y, 3) - LanDanZuoBiaoInfo(2 * y - 1, 3))
        Next y
    End Sub


    '根据结点号查索结点编号makegound338'
    Private Function ChaZhaoJieDianHao(ByVal JieDianHao As Integer) As Integer
        ' Returns the first row index i in 1..AJED+FJED for which JEOR(i, 1) equals JieDianHao, or
        ' 0 if no row matches.
        For i = 1 To UnitContrInfo.AJED + READWRITE.FJED
            If JieDianHao = READWRITE.JEOR(i, 1) Then
                ChaZhaoJieDianHao = i
                Exit Function
            End If
        Next i
    End Function

    '根据结点号查索结点间距注意间距数组的下标和索结点编号makegound382'
    Private Function ChaZhaoTaDingJieDianJianJu(ByVal JieDianHao As Integer) As Double
        ' Finds the row whose JEOR column 2 equals JieDianHao. If that row lies after the first
        ' READWRITE.JED rows, the function returns FQMXDYXXD(row - JED, 2); in every other case it
        ' returns 0.
        Dim jiedianbianhao As Integer
        For i = 1 To UnitContrInfo.AJED + READWRITE.FJED
            If JieDianHao = READWRITE.JEOR(i, 2) Then
                jiedianbianhao = i
                Exit For
            End If
        Next i
        ' For example, JED = 40 and a match at row 43 give k = 3.
        For k = 1 To READWRITE.FJED
            If jiedianbianhao = READWRITE.JED + k Then
                ChaZhaoTaDingJieDianJianJu = READWRITE.FQMXDYXXD(k, 2)
                Exit For
            End If
        Next k
    End Function

End Module
