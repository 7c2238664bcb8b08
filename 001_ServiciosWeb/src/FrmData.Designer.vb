<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmData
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
        Me.DGVStats = New System.Windows.Forms.DataGridView()
        Me.TxbF1 = New System.Windows.Forms.TextBox()
        Me.TxbF2 = New System.Windows.Forms.TextBox()
        Me.TxbF3 = New System.Windows.Forms.TextBox()
        Me.TxbF4 = New System.Windows.Forms.TextBox()
        Me.DtpF5 = New System.Windows.Forms.DateTimePicker()
        Me.TxbF6 = New System.Windows.Forms.TextBox()
        Me.btnDtpClear = New System.Windows.Forms.Button()
        Me.BtnData = New System.Windows.Forms.Button()
        Me.BtnData98 = New System.Windows.Forms.Button()
        Me.LblCnt = New System.Windows.Forms.Label()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.ChkUTC = New System.Windows.Forms.CheckBox()
        CType(Me.DGVStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVStats
        '
        Me.DGVStats.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVStats.Location = New System.Drawing.Point(12, 12)
        Me.DGVStats.Name = "DGVStats"
        Me.DGVStats.Size = New System.Drawing.Size(784, 342)
        Me.DGVStats.TabIndex = 2
        '
        'TxbF1
        '
        Me.TxbF1.Location = New System.Drawing.Point(12, 360)
        Me.TxbF1.Name = "TxbF1"
        Me.TxbF1.Size = New System.Drawing.Size(49, 20)
        Me.TxbF1.TabIndex = 3
        '
        'TxbF2
        '
        Me.TxbF2.Location = New System.Drawing.Point(62, 360)
        Me.TxbF2.Name = "TxbF2"
        Me.TxbF2.Size = New System.Drawing.Size(29, 20)
        Me.TxbF2.TabIndex = 4
        '
        'TxbF3
        '
        Me.TxbF3.Location = New System.Drawing.Point(92, 360)
        Me.TxbF3.Name = "TxbF3"
        Me.TxbF3.Size = New System.Drawing.Size(174, 20)
        Me.TxbF3.TabIndex = 5
        '
        'TxbF4
        '
        Me.TxbF4.Location = New System.Drawing.Point(267, 360)
        Me.TxbF4.Name = "TxbF4"
        Me.TxbF4.Size = New System.Drawing.Size(151, 20)
        Me.TxbF4.TabIndex = 6
        '
        'DtpF5
        '
        Me.DtpF5.CustomFormat = "yyyy/MM/dd"
        Me.DtpF5.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpF5.Location = New System.Drawing.Point(419, 360)
        Me.DtpF5.Name = "DtpF5"
        Me.DtpF5.Size = New System.Drawing.Size(85, 20)
        Me.DtpF5.TabIndex = 7
        '
        'TxbF6
        '
        Me.TxbF6.Location = New System.Drawing.Point(580, 360)
        Me.TxbF6.Name = "TxbF6"
        Me.TxbF6.Size = New System.Drawing.Size(70, 20)
        Me.TxbF6.TabIndex = 8
        '
        'btnDtpClear
        '
        Me.btnDtpClear.Location = New System.Drawing.Point(507, 360)
        Me.btnDtpClear.Name = "btnDtpClear"
        Me.btnDtpClear.Size = New System.Drawing.Size(45, 20)
        Me.btnDtpClear.TabIndex = 9
        Me.btnDtpClear.Text = "clear"
        Me.btnDtpClear.UseVisualStyleBackColor = True
        '
        'BtnData
        '
        Me.BtnData.Location = New System.Drawing.Point(655, 360)
        Me.BtnData.Name = "BtnData"
        Me.BtnData.Size = New System.Drawing.Size(40, 20)
        Me.BtnData.TabIndex = 10
        Me.BtnData.Text = "Data"
        Me.BtnData.UseVisualStyleBackColor = True
        '
        'BtnData98
        '
        Me.BtnData98.Location = New System.Drawing.Point(699, 360)
        Me.BtnData98.Name = "BtnData98"
        Me.BtnData98.Size = New System.Drawing.Size(51, 20)
        Me.BtnData98.TabIndex = 11
        Me.BtnData98.Text = "Data98"
        Me.BtnData98.UseVisualStyleBackColor = True
        '
        'LblCnt
        '
        Me.LblCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCnt.Location = New System.Drawing.Point(757, 357)
        Me.LblCnt.Name = "LblCnt"
        Me.LblCnt.Size = New System.Drawing.Size(39, 14)
        Me.LblCnt.TabIndex = 12
        Me.LblCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnDel
        '
        Me.BtnDel.Location = New System.Drawing.Point(558, 360)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(16, 20)
        Me.BtnDel.TabIndex = 13
        Me.BtnDel.Text = "d"
        Me.BtnDel.UseVisualStyleBackColor = True
        '
        'ChkUTC
        '
        Me.ChkUTC.AutoSize = True
        Me.ChkUTC.Checked = True
        Me.ChkUTC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkUTC.Location = New System.Drawing.Point(781, 373)
        Me.ChkUTC.Name = "ChkUTC"
        Me.ChkUTC.Size = New System.Drawing.Size(15, 14)
        Me.ChkUTC.TabIndex = 14
        Me.ChkUTC.UseVisualStyleBackColor = True
        '
        'FrmData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(808, 390)
        Me.Controls.Add(Me.ChkUTC)
        Me.Controls.Add(Me.BtnDel)
        Me.Controls.Add(Me.LblCnt)
        Me.Controls.Add(Me.BtnData98)
        Me.Controls.Add(Me.BtnData)
        Me.Controls.Add(Me.btnDtpClear)
        Me.Controls.Add(Me.TxbF6)
        Me.Controls.Add(Me.DtpF5)
        Me.Controls.Add(Me.TxbF4)
        Me.Controls.Add(Me.TxbF3)
        Me.Controls.Add(Me.TxbF2)
        Me.Controls.Add(Me.TxbF1)
        Me.Controls.Add(Me.DGVStats)
        Me.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Datos"
        CType(Me.DGVStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGVStats As DataGridView
    Friend WithEvents TxbF1 As TextBox
    Friend WithEvents TxbF2 As TextBox
    Friend WithEvents TxbF3 As TextBox
    Friend WithEvents TxbF4 As TextBox
    Friend WithEvents DtpF5 As DateTimePicker
    Friend WithEvents TxbF6 As TextBox
    Friend WithEvents btnDtpClear As Button
    Friend WithEvents BtnData As Button
    Friend WithEvents BtnData98 As Button
    Friend WithEvents LblCnt As Label
    Friend WithEvents BtnDel As Button
    Friend WithEvents ChkUTC As CheckBox
End Class
