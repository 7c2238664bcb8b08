Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxbMinutes As TextBox
    Friend WithEvents ChkOnlyToday As CheckBox
    Friend WithEvents ChkMinutes As CheckBox
    Friend WithEvents Label46 As Label
    Friend WithEvents BtnApiUsers As Button
    Friend WithEvents ChkApiUsers As CheckBox
    Friend WithEvents CboGpos As ComboBox
    Friend WithEvents TbGrupos As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TxbGroupId As TextBox
    Friend WithEvents BtnGroupAdd As Button
    Friend WithEvents TxbGroupDescripcion As TextBox
    Friend WithEvents DgvGrupos As DataGridView
    Friend WithEvents BtnGroupDel As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents CboSystem As ComboBox
End Class
