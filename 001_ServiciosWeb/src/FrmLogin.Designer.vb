<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogin
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxbUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxbPassword = New System.Windows.Forms.TextBox()
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Usuario"
        '
        'TxbUser
        '
        Me.TxbUser.Location = New System.Drawing.Point(100, 12)
        Me.TxbUser.Name = "TxbUser"
        Me.TxbUser.Size = New System.Drawing.Size(180, 20)
        Me.TxbUser.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Contraseña"
        '
        'TxbPassword
        '
        Me.TxbPassword.Location = New System.Drawing.Point(100, 42)
        Me.TxbPassword.Name = "TxbPassword"
        Me.TxbPassword.Size = New System.Drawing.Size(180, 20)
        Me.TxbPassword.TabIndex = 1
        Me.TxbPassword.UseSystemPasswordChar = True
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(100, 75)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(85, 25)
        Me.BtnOk.TabIndex = 2
        Me.BtnOk.Text = "Aceptar"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(195, 75)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(85, 25)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "Cancelar"
        '
        'FrmLogin
        '
        Me.AcceptButton = Me.BtnOk
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(296, 112)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxbUser)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxbPassword)
        Me.Controls.Add(Me.BtnOk)
        Me.Controls.Add(Me.BtnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Acceso"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents TxbUser As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxbPassword As TextBox
    Friend WithEvents BtnOk As Button
    Friend WithEvents BtnCancel As Button
End Class
