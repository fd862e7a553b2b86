Partial Class SAMainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpgZT As System.Windows.Forms.TabPage
    Friend WithEvents tpgTD As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tpgJJL As System.Windows.Forms.TabPage
    Friend WithEvents tpgZLDG As System.Windows.Forms.TabPage
    Friend WithEvents ZTrbtnZiMao As System.Windows.Forms.RadioButton
    Friend WithEvents ZTrbtnFeiDuiChen As System.Windows.Forms.RadioButton
    Friend WithEvents ZTrbtnDuiChen As System.Windows.Forms.RadioButton
    Friend WithEvents ZTrbtnDiMao As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ZTcbTaCount As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ZTbtnSave As System.Windows.Forms.Button
    Friend WithEvents ZTtxtKuajingbuzhi As System.Windows.Forms.TextBox
    Friend WithEvents ZTbtnHelp As System.Windows.Forms.Button
    Friend WithEvents ZTbtnExam As System.Windows.Forms.Button

    Friend WithEvents ZTgb1 As System.Windows.Forms.GroupBox

    Friend WithEvents ZTgb2 As System.Windows.Forms.GroupBox

    Friend WithEvents ZTHelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ZTdgv1 As System.Windows.Forms.DataGridView
    Friend WithEvents TDSplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TDdgv1 As System.Windows.Forms.DataGridView
    Friend WithEvents TDrbtnA3 As System.Windows.Forms.RadioButton
    Friend WithEvents TDrbtnA2 As System.Windows.Forms.RadioButton
    Friend WithEvents TDrbtnA1 As System.Windows.Forms.RadioButton
    Friend WithEvents TDrbtnM3 As System.Windows.Forms.RadioButton
    Friend WithEvents TDrbtnM2 As System.Windows.Forms.RadioButton
    Friend WithEvents TDrbtnM1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TDtbZhongliang As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TDtbBiaogao As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TDcbTabianhao As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TDbtncp As System.Windows.Forms.Button
    Friend WithEvents TDbtnTaDunYuLan As System.Windows.Forms.Button
    Friend WithEvents TDbtnExam As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents JJLbtnSave As System.Windows.Forms.Button
    Friend WithEvents JJLbtnHelp As System.Windows.Forms.Button
    Friend WithEvents JJLbtnExam As System.Windows.Forms.Button
    Friend WithEvents JJLbtnqiaoXZ As System.Windows.Forms.Button
    Friend WithEvents JJLpic1 As System.Windows.Forms.PictureBox
    Friend WithEvents TDbtnSave As System.Windows.Forms.Button
    Friend WithEvents TDbtnQuanqiao As System.Windows.Forms.Button
End Class
