<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmApiUsuarios
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TxbApiClients = New System.Windows.Forms.TextBox()
        Me.TxbUserID = New System.Windows.Forms.TextBox()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.DgvApiSucs = New System.Windows.Forms.DataGridView()
        Me.BtnAddClient = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CboApiClients = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxbUserName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkApiUsers = New System.Windows.Forms.CheckBox()
        Me.TxbGrupoId = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxbGrupoDesc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxbClienteDescripcion = New System.Windows.Forms.TextBox()
        CType(Me.DgvApiSucs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxbApiClients
        '
        Me.TxbApiClients.Location = New System.Drawing.Point(151, 385)
        Me.TxbApiClients.Name = "TxbApiClients"
        Me.TxbApiClients.Size = New System.Drawing.Size(58, 20)
        Me.TxbApiClients.TabIndex = 75
        '
        'TxbUserID
        '
        Me.TxbUserID.Location = New System.Drawing.Point(342, 32)
        Me.TxbUserID.MaxLength = 12
        Me.TxbUserID.Name = "TxbUserID"
        Me.TxbUserID.ReadOnly = True
        Me.TxbUserID.Size = New System.Drawing.Size(37, 20)
        Me.TxbUserID.TabIndex = 67
        Me.TxbUserID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtnDel
        '
        Me.BtnDel.Location = New System.Drawing.Point(292, 385)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(55, 21)
        Me.BtnDel.TabIndex = 72
        Me.BtnDel.Text = "Borrar"
        Me.BtnDel.UseVisualStyleBackColor = True
        '
        'DgvApiSucs
        '
        Me.DgvApiSucs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvApiSucs.Location = New System.Drawing.Point(11, 80)
        Me.DgvApiSucs.Name = "DgvApiSucs"
        Me.DgvApiSucs.Size = New System.Drawing.Size(400, 300)
        Me.DgvApiSucs.TabIndex = 71
        '
        'BtnAddClient
        '
        Me.BtnAddClient.Location = New System.Drawing.Point(356, 385)
        Me.BtnAddClient.Name = "BtnAddClient"
        Me.BtnAddClient.Size = New System.Drawing.Size(55, 21)
        Me.BtnAddClient.TabIndex = 64
        Me.BtnAddClient.Text = "Añadir"
        Me.BtnAddClient.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(32, 388)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(49, 13)
        Me.Label25.TabIndex = 69
        Me.Label25.Text = "Cliente"
        '
        'CboApiClients
        '
        Me.CboApiClients.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboApiClients.DropDownWidth = 300
        Me.CboApiClients.FormattingEnabled = True
        Me.CboApiClients.Location = New System.Drawing.Point(87, 384)
        Me.CboApiClients.Name = "CboApiClients"
        Me.CboApiClients.Size = New System.Drawing.Size(58, 21)
        Me.CboApiClients.TabIndex = 61
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(300, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 68
        Me.Label11.Text = "UserID"
        '
        'TxbUserName
        '
        Me.TxbUserName.Location = New System.Drawing.Point(60, 32)
        Me.TxbUserName.MaxLength = 50
        Me.TxbUserName.Name = "TxbUserName"
        Me.TxbUserName.ReadOnly = True
        Me.TxbUserName.Size = New System.Drawing.Size(232, 20)
        Me.TxbUserName.TabIndex = 65
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Usuario"
        '
        'ChkApiUsers
        '
        Me.ChkApiUsers.Location = New System.Drawing.Point(60, 56)
        Me.ChkApiUsers.Name = "ChkApiUsers"
        Me.ChkApiUsers.Size = New System.Drawing.Size(232, 21)
        Me.ChkApiUsers.TabIndex = 76
        Me.ChkApiUsers.Text = "Habilita API control de usuarios"
        Me.ChkApiUsers.UseVisualStyleBackColor = True
        '
        'TxbGrupoId
        '
        Me.TxbGrupoId.Location = New System.Drawing.Point(60, 7)
        Me.TxbGrupoId.MaxLength = 50
        Me.TxbGrupoId.Name = "TxbGrupoId"
        Me.TxbGrupoId.ReadOnly = True
        Me.TxbGrupoId.Size = New System.Drawing.Size(39, 20)
        Me.TxbGrupoId.TabIndex = 77
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Grupo"
        '
        'TxbGrupoDesc
        '
        Me.TxbGrupoDesc.Location = New System.Drawing.Point(105, 7)
        Me.TxbGrupoDesc.MaxLength = 50
        Me.TxbGrupoDesc.Name = "TxbGrupoDesc"
        Me.TxbGrupoDesc.ReadOnly = True
        Me.TxbGrupoDesc.Size = New System.Drawing.Size(306, 20)
        Me.TxbGrupoDesc.TabIndex = 79
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 413)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Descripcion"
        '
        'TxbClienteDescripcion
        '
        Me.TxbClienteDescripcion.Location = New System.Drawing.Point(87, 410)
        Me.TxbClienteDescripcion.MaxLength = 50
        Me.TxbClienteDescripcion.Name = "TxbClienteDescripcion"
        Me.TxbClienteDescripcion.Size = New System.Drawing.Size(324, 20)
        Me.TxbClienteDescripcion.TabIndex = 80
        '
        'FrmApiUsuarios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 440)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxbClienteDescripcion)
        Me.Controls.Add(Me.TxbGrupoDesc)
        Me.Controls.Add(Me.TxbGrupoId)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ChkApiUsers)
        Me.Controls.Add(Me.TxbApiClients)
        Me.Controls.Add(Me.TxbUserID)
        Me.Controls.Add(Me.BtnDel)
        Me.Controls.Add(Me.DgvApiSucs)
        Me.Controls.Add(Me.BtnAddClient)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.CboApiClients)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxbUserName)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmApiUsuarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "API Control Usuarios"
        CType(Me.DgvApiSucs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TxbApiClients As TextBox
    Friend WithEvents TxbUserID As TextBox
    Friend WithEvents BtnDel As Button
    Friend WithEvents DgvApiSucs As DataGridView
    Friend WithEvents BtnAddClient As Button
    Friend WithEvents Label25 As Label
    Friend WithEvents CboApiClients As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TxbUserName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ChkApiUsers As CheckBox
    Friend WithEvents TxbGrupoId As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxbGrupoDesc As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TxbClienteDescripcion As TextBox
End Class
