<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSucAdicionales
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
        Me.LblUser = New System.Windows.Forms.Label()
        Me.DgvSuc = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxbCliente = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxbSucursales = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxbSU = New System.Windows.Forms.TextBox()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.BtnDel = New System.Windows.Forms.Button()
        CType(Me.DgvSuc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblUser
        '
        Me.LblUser.AutoSize = True
        Me.LblUser.Location = New System.Drawing.Point(12, 9)
        Me.LblUser.Name = "LblUser"
        '
        'DgvSuc
        '
        Me.DgvSuc.AllowUserToAddRows = False
        Me.DgvSuc.Location = New System.Drawing.Point(12, 30)
        Me.DgvSuc.Name = "DgvSuc"
        Me.DgvSuc.ReadOnly = True
        Me.DgvSuc.RowHeadersVisible = False
        Me.DgvSuc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvSuc.Size = New System.Drawing.Size(460, 220)
        Me.DgvSuc.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 263)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Cliente"
        '
        'TxbCliente
        '
        Me.TxbCliente.Location = New System.Drawing.Point(60, 260)
        Me.TxbCliente.Name = "TxbCliente"
        Me.TxbCliente.Size = New System.Drawing.Size(70, 20)
        Me.TxbCliente.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(140, 263)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Suc."
        '
        'TxbSucursales
        '
        Me.TxbSucursales.Location = New System.Drawing.Point(175, 260)
        Me.TxbSucursales.Name = "TxbSucursales"
        Me.TxbSucursales.Size = New System.Drawing.Size(50, 20)
        Me.TxbSucursales.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(235, 263)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "SU"
        '
        'TxbSU
        '
        Me.TxbSU.Location = New System.Drawing.Point(260, 260)
        Me.TxbSU.Name = "TxbSU"
        Me.TxbSU.Size = New System.Drawing.Size(50, 20)
        Me.TxbSU.TabIndex = 3
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(320, 258)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(70, 24)
        Me.BtnAdd.TabIndex = 4
        Me.BtnAdd.Text = "Agregar"
        '
        'BtnDel
        '
        Me.BtnDel.Location = New System.Drawing.Point(400, 258)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(70, 24)
        Me.BtnDel.TabIndex = 5
        Me.BtnDel.Text = "Borrar"
        '
        'FrmSucAdicionales
        '
        Me.ClientSize = New System.Drawing.Size(484, 296)
        Me.Controls.Add(Me.LblUser)
        Me.Controls.Add(Me.DgvSuc)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxbCliente)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxbSucursales)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxbSU)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.BtnDel)
        Me.Name = "FrmSucAdicionales"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sucursales Adicionales"
        CType(Me.DgvSuc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblUser As Label
    Friend WithEvents DgvSuc As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents TxbCliente As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxbSucursales As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TxbSU As TextBox
    Friend WithEvents BtnAdd As Button
    Friend WithEvents BtnDel As Button
End Class
