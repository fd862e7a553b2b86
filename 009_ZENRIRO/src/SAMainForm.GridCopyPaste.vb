' Provides form-side helpers for colour codes, loading a project data file, and copying and
' pasting between three data grids. Copy and paste both pick their grid from the shared ww value:
' 1, 2 or 3 chooses ZTdgv1, TDdgv1 or JJLdgv1. Open_filename reads the shared filename, stores its
' folder in an INI file under My Documents, then passes the opened file number to READDATAFILE.
Imports PRIDELIO
Imports GeometryPWB


Partial Public Class SAMainForm
    Inherits System.Windows.Forms.Form

    ''''''''''''''''''''''''''''''''''''''''''ÑÕÉ«×ª»¯º¯Êý
    Public Function SetColor(ByVal MyColor As Integer) As System.Drawing.Color
        On Error Resume Next
        ' Starts at black, so any code other than 1 to 5 (including 0 or negatives) returns black.
        SetColor = System.Drawing.Color.Black
        If MyColor = 1 Then SetColor = Color.Red
        If MyColor = 2 Then SetColor = Color.Green
        If MyColor = 3 Then SetColor = Color.Blue
        If MyColor = 4 Then SetColor = Color.Gray
        If MyColor = 5 Then SetColor = Color.Brown
    End Function

    Private Sub Open_filename()
        On Error Resume Next
        Dim filenum As Integer
        Dim L As Integer, f As Integer
        filenum = FreeFile()
        If Len(filename) > 3 Then
            SAVEFILENAME = filename
            ' The scan keeps the position of the last backslash, so for "C:\data\x.dat" f becomes
            ' 8 and OUTPath is "C:\data\". With no backslash, f stays 0 and OUTPath is empty, so
            ' no INI is written.
            For L = 1 To Len(filename)
                If Mid(filename, L, 1) = "\" Then f = L
            Next
            OUTPath = Mid(filename, 1, f)
            If Len(OUTPath) > 3 Then
                FileOpen(filenum, _
                    My.Computer.FileSystem.SpecialDirectories.MyDocuments & _
                    "\SBNAPATH.INI", OpenMode.Output)
                PrintLine(filenum, OUTPath)
                FileClose(filenum)
            End If
            ' Clears any error left by the INI write, so the check below reflects only the
            ' data-file open.
            Err.Clear()
            FileOpen(filenum, filename, OpenMode.Input)
            If Err.Number <> 0 Then MsgBox("数据文件打不开：" & filename, MsgBoxStyle.OkOnly, TileName) : Exit Sub
            If Not READDATAFILE(filenum) Then MsgBox("数据文件错：" & filename, MsgBoxStyle.OkOnly, TileName) 'ÒªÇó¶ÁÈë¹¤³ÌÊý¾ÝÎÄ¼þ
            FileClose(filenum)
        End If
    End Sub

    Private Sub CmsCopyClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsCopy.Click
        Dim SourceData As Object = ""
        On Error Resume Next
        Select Case ww
            Case 1
                SourceData = ZTdgv1
            Case 2
                SourceData = TDdgv1
            Case 3
                SourceData = JJLdgv1
        End Select
        ' Late binding lets one call serve whichever grid was chosen.
        Clipboard.SetDataObject(SourceData.GetClipboardContent())
    End Sub

    Private Sub CmsPasteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmsPaste.Click
        CmsPasteDo()
    End Sub
    Private Sub CmsPasteDo()
        Dim CLPBoardData As String = Clipboard.GetText()
        ' Rows are split on carriage return plus line feed or on a lone carriage return; cells are split on tab below.
        If CLPBoardData.EndsWith(ControlChars.CrLf) Then CLPBoardData = CLPBoardData.Substring(0, CLPBoardData.Length - 2)
        Dim RowData() As String = CLPBoardData.Split(New String() {ControlChars.CrLf, ControlChars.Cr}, StringSplitOptions.None)
        Dim SourceData As Object = ""
        Dim i As Integer, j As Integer
        On Error Resume Next
        Select Case ww
            Case 1
                SourceData = ZTdgv1
            Case 2
                SourceData = TDdgv1
            Case 3
                SourceData = JJLdgv1
        End Select
        ' Pasting anchors at the first entry of SelectedCells, or at cell (0,0) when nothing is
        ' selected.
        Dim sRow As Integer = 0, sCol As Integer = 0
        If SourceData.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            sRow = SourceData.SelectedCells(0).RowIndex
            sCol = SourceData.SelectedCells(0).ColumnIndex
        End If

        Dim jRow As Integer = SourceData.RowCount
        Dim jCol As Integer = SourceData.ColumnCount

        For i = 0 To RowData.Length - 1
            Dim SingleColData() As String = RowData(i).Split(ControlChars.Tab)
            For j = 0 To SingleColData.Length - 1
                ' Cells past the last row or column are dropped. For example, with the anchor at
                ' row 2, column 1, pasting "a\tb\r\nc" puts a at (1,2), b at (2,2) and c at (1,3).
                If (j + sCol < jCol And i + sRow < jRow) Then
                    SourceData.Item(j + sCol, i + sRow).Value = SingleColData(j)
                End If
            Next
        Next
    End Sub
End Class
