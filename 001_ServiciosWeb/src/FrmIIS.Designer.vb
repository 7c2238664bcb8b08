<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIIS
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
        Me.BtnReset = New System.Windows.Forms.Button()
        Me.TxbOutput = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'BtnReset
        '
        Me.BtnReset.Location = New System.Drawing.Point(12, 12)
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.Size = New System.Drawing.Size(120, 28)
        Me.BtnReset.TabIndex = 0
        Me.BtnReset.Text = "Reiniciar IIS"
        '
        'TxbOutput
        '
        Me.TxbOutput.Location = New System.Drawing.Point(12, 50)
        Me.TxbOutput.Multiline = True
        Me.TxbOutput.Name = "TxbOutput"
        Me.TxbOutput.ReadOnly = True
        Me.TxbOutput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxbOutput.Size = New System.Drawing.Size(460, 200)
        Me.TxbOutput.TabIndex = 1
        '
        'FrmIIS
        '
        Me.ClientSize = New System.Drawing.Size(484, 262)
        Me.Controls.Add(Me.BtnReset)
        Me.Controls.Add(Me.TxbOutput)
        Me.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FrmIIS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "IIS"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnReset As Button
    Friend WithEvents TxbOutput As TextBox
End Class
