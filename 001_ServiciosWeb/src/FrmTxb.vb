''' <summary>
''' Shows the JSON text held in Vars.mStrJsonRequest when the form loads, and clears the text
''' selection on load and on every change.
''' </summary>
Public Class FrmTxb
    Private ReadOnly intOption As Integer

    Public Sub New(Optional type As Integer = 0)
        InitializeComponent()
        intOption = type

    End Sub

    Private Sub FrmTxb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TxbJSON.Text = Vars.mStrJsonRequest
        TxbJSON.DeselectAll()
    End Sub

    Private Sub TxbJSON_TextChanged(sender As Object, e As EventArgs) Handles TxbJSON.TextChanged
        TxbJSON.DeselectAll()
    End Sub
End Class
