<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmValidaciones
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
        Me.DgvKardex = New System.Windows.Forms.DataGridView()
        Me.LblCount = New System.Windows.Forms.Label()
        CType(Me.DgvKardex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DgvKardex
        '
        Me.DgvKardex.AllowUserToAddRows = False
        Me.DgvKardex.Location = New System.Drawing.Point(12, 12)
        Me.DgvKardex.Name = "DgvKardex"
        Me.DgvKardex.ReadOnly = True
        Me.DgvKardex.RowHeadersVisible = False
        Me.DgvKardex.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvKardex.Size = New System.Drawing.Size(960, 440)
        Me.DgvKardex.TabIndex = 0
        '
        'LblCount
        '
        Me.LblCount.AutoSize = True
        Me.LblCount.Location = New System.Drawing.Point(12, 460)
        Me.LblCount.Name = "LblCount"
        '
        'FrmValidaciones
        '
        Me.ClientSize = New System.Drawing.Size(984, 484)
        Me.Controls.Add(Me.DgvKardex)
        Me.Controls.Add(Me.LblCount)
        Me.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FrmValidaciones"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cardex"
        CType(Me.DgvKardex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DgvKardex As DataGridView
    Friend WithEvents LblCount As Label
End Class
