' This dialog collects a working folder and a project name, then writes the output folder and the
' ".BLT" file path into mainprog. IDone tells the caller, after the form closes, whether to go on.
' On load, the folder box is prefilled with the folder part of a path read from a settings file
' under mainprog.Mypic_Path. FolderBrowser supplies the folder picker used by the browse button.
Partial Public Class Newprogram
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' True only when Create passes its checks and the target file is new or the user agrees to
    ''' overwrite it. Cancel and a declined overwrite set it False.
    ''' </summary>
    Public IDone As Boolean
    Dim workfile As String


    Private Sub ViewFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewFile.Click
        Dim path As String = Workfilename.Text
        Dim selected As String = FolderBrowser.ShowDialog
        ' An empty result leaves the existing folder text unchanged.
        If selected <> "" Then Workfilename.Text = selected
    End Sub

    Private Sub Create_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Create.Click
        If Me.Workfilename.Text = "" Then
            MsgBox("工作目录为空！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If
        If Me.Prgramname.Text = "" Then
            MsgBox("项目名称为空！", , "桥梁荷载试验分析系统——BLT")
            Exit Sub
        End If

        ' The trailing backslash lets the filename be simple concatenation, for example folder
        ' D:\Work and name Bridge give D:\Work\Bridge.BLT.
        mainprog.OUTPath = Me.Workfilename.Text + "\"
        mainprog.filename = mainprog.OUTPath + Me.Prgramname.Text + ".BLT"

        If System.IO.File.Exists(mainprog.filename) Then
            If MsgBox("文件已存在，是否覆盖文件？", MsgBoxStyle.YesNo, "桥梁荷载试验分析系统——BLT") = MsgBoxResult.No Then
                ' Declining leaves the dialog open so the user can change the name or folder.
                IDone = False
                Exit Sub
            End If
        End If
        IDone = True
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        IDone = False
        Me.Close()
    End Sub


    Private Sub Newprogram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim appName As String
        appName = mainprog.Mypic_Path & "\ElmeBex.bmp"
        Dim strVal As String   '返回值
        strVal = READWRITE.GetPrivateFileString("Compatibility", "FilePath", appName)
        Dim l1 As Integer = 1
        Dim l2, i1 As Integer
        ' Afterwards i1 is the position of the last backslash or slash in strVal.
        For l2 = l1 To Len(strVal)
            If Mid(strVal, l2, 1) = "\" Or Mid(strVal, l2, 1) = "/" Then
                i1 = l2
            End If
        Next

        If Len(strVal) > 1 Then
            ' Keeps everything before the last separator, for example "C:\Data\a.BLT" becomes
            ' "C:\Data".
            workfile = Mid(strVal, 1, i1 - 1)
            Workfilename.Text = workfile
        End If
    End Sub
End Class
Public Class FolderBrowser
    Inherits System.Windows.Forms.Design.FolderNameEditor
    ''' <summary>
    ''' Shows the picker modally, starting at My Computer with a text box for typing a path, and
    ''' returns its DirectoryPath.
    ''' </summary>
    Public Shared Function ShowDialog() As String
        Dim folderBrowser As New _
        System.Windows.Forms.Design.FolderNameEditor.FolderBrowser()

        folderBrowser.Description = "选择文件夹"
        folderBrowser.StartLocation = FolderBrowserFolder.MyComputer
        folderBrowser.Style = FolderBrowserStyles.ShowTextBox
        folderBrowser.ShowDialog()
        Return folderBrowser.DirectoryPath
    End Function
End Class
