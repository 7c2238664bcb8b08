Imports System.Data.SqlClient

''' <summary>
''' The additional branches (UsuariosSucursales) of the user in Vars.mUserId, which
''' FrmMain.ReadSucsAdicionales sums into LblSucAd.
''' </summary>
Public Class FrmSucAdicionales

    ''' <summary>
    ''' The UsuariosSucursales id of the row last clicked in DgvSuc, or -1 when none is chosen;
    ''' FillDGV resets it to -1 after every reload, and BtnDel_Click then does nothing.
    ''' </summary>
    Private intId As Integer = -1

    Private Sub FrmSucAdicionales_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblUser.Text = Vars.mUserId & " - " & Vars.mUsername
        FillDGV()
    End Sub

    Public Sub FillDGV()
        Dim dt As New DataTable
        Try
            ' On a failed query the message is shown and whatever dt holds is still bound, so the
            ' grid can come up empty.
            Using cn As New SqlConnection(mStrBDSvcConn)
                Using da As New SqlDataAdapter("SELECT * FROM UsuariosSucursales WHERE usuarioId = @usuarioId ORDER BY id", cn)
                    da.SelectCommand.Parameters.Add("@usuarioId", SqlDbType.Int).Value = Vars.mUserId
                    da.Fill(dt)
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        DgvSuc.DataSource = dt
        ' The ids may have changed after an add or delete, so the choice and the delete button are
        ' reset.
        intId = -1
        BtnDel.Enabled = False
        ' Each open FrmMain re-reads this user's totals, so LblSucAd follows every add or delete
        ' made here.
        For Each frm As FrmMain In Application.OpenForms.OfType(Of FrmMain)()
            frm.ReadSucsAdicionales(Vars.mUserId)
        Next
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        ' The client may be empty, but both counts must be numeric; a value CInt cannot hold
        ' throws inside the Try and is only shown.
        If Not IsNumeric(TxbSucursales.Text) OrElse Not IsNumeric(TxbSU.Text) Then Exit Sub
        Try
            Using cn As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("INSERT INTO UsuariosSucursales (usuarioId, cliente, sucursales, SU) VALUES (@usuarioId, @cliente, @sucursales, @SU)", cn)
                    cmd.Parameters.Add("@usuarioId", SqlDbType.Int).Value = Vars.mUserId
                    cmd.Parameters.Add("@cliente", SqlDbType.VarChar).Value = TxbCliente.Text.Trim
                    cmd.Parameters.Add("@sucursales", SqlDbType.Int).Value = CInt(TxbSucursales.Text)
                    cmd.Parameters.Add("@SU", SqlDbType.Int).Value = CInt(TxbSU.Text)
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' The boxes are emptied only after a successful insert, so a failed one keeps the
            ' input for another try.
            TxbCliente.Clear()
            TxbSucursales.Clear()
            TxbSU.Clear()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        FillDGV()
    End Sub

    Private Sub DgvSuc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvSuc.CellClick
        If e.RowIndex < 0 Then Exit Sub
        ' The id comes from the id column of the loaded UsuariosSucursales row, so only a clicked
        ' data row enables deleting.
        intId = CInt(DgvSuc.Rows(e.RowIndex).Cells("id").Value)
        BtnDel.Enabled = True
    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        If intId = -1 Then Exit Sub
        Try
            Using cn As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("DELETE FROM UsuariosSucursales WHERE id = @id", cn)
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = intId
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        FillDGV()
    End Sub

End Class
