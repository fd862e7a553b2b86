''' <summary>
''' Expands a comma-separated division string into the module array strNoLength, where each entry is
''' either one length or "count@length" meaning that length repeated count times. It works in two
''' passes over the same split entries: the first counts the lengths to size the array, and the
''' second fills it from index 1 upward.
''' </summary>
Module JiaJingLiang
    Public ZongTaDunCount As Integer
    Public Structure kuaInfo
        Dim youLiang As Boolean
        Dim liangType As Integer
        Dim pianyijuli As Double
        Dim duanCount As Integer
        Dim arrHunningtu(,) As String
        Dim gangliangbuzhi As String
    End Structure

    Public YuLanHXLCLXXD(,) As Integer
    Public arrKua(2) As kuaInfo
    Public arrOldKua() As kuaInfo
    Public strNoLength() As Double
    Public Sub BeamElementDivision(ByVal DivisionStr As String)
        Dim ii As Integer
        Dim jj As Integer
        Dim yy As Integer
        Dim JiFenSuZhi() As String
        Dim ss As Integer
        Dim qq() As String
        Dim rr() As String
        ss = 0
        yy = Len(DivisionStr)
        JiFenSuZhi = DivisionStr.Split(",")

        ' This first pass only counts entries so the array can be sized. A count of 0 or less adds
        ' no entries.
        For jj = 0 To JiFenSuZhi.Length - 1
            If JiFenSuZhi(jj).Contains("@") Then
                ReDim qq(2)
                qq = JiFenSuZhi(jj).Split("@")
                For ii = 0 To Convert.ToInt32(qq(0)) - 1
                    ss = ss + 1
                Next
            Else
                ss = ss + 1
            End If

        Next

        ReDim strNoLength(ss)

        ss = 1
        For jj = 0 To JiFenSuZhi.Length - 1
            If JiFenSuZhi(jj).Contains("@") Then
                ReDim rr(2)
                rr = JiFenSuZhi(jj).Split("@")
                For ii = 0 To Convert.ToInt32(rr(0)) - 1
                    ' Only the text after the first "@" becomes the length, converted again for
                    ' every repeat.
                    strNoLength(ss) = Convert.ToDouble(rr(1))
                    ss = ss + 1
                Next
            Else
                strNoLength(ss) = Convert.ToDouble(JiFenSuZhi(jj))
                ss = ss + 1
            End If

        Next


    End Sub

End Module
