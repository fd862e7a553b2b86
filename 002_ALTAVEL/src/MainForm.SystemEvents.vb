' Keeps the main form's font matched to the system icon-title font whenever Windows reports a
' change to window-related user preferences.
Imports System.Drawing.Printing
Imports System.Math
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Web.Mail
Imports System.Web.Mail.SmtpMail
Imports System.Security.Permissions

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "事件处理"
    '系统事件应写在此处

    '处理系统字体
    Private Sub SystemEvents_UserPreferenceChangesEventHandler(ByVal sender As Object, ByVal e As Microsoft.Win32.UserPreferenceChangedEventArgs)
        ' Only Window-category changes reset the font; every other preference category leaves it
        ' as it is.
        If e.Category = UserPreferenceCategory.Window Then
            Me.Font = SystemFonts.IconTitleFont
        End If
    End Sub

#End Region


End Class
