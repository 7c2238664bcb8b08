Imports System.Data.SqlClient

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists in DGVSuc, through bsSuc, the reportsData branches of the client cliId (the servicios
    ''' id), or of every client while cliId is 0. CboSystem's filter and LblCount are applied again
    ''' and no branch stays picked.
    ''' </summary>
    Public Sub GetSucursales()
        ' The steps after the Try run even when the query fails, so the CboSystem filter is
        ' reapplied and the branch selection is cleared in every case.
        Try
            dtSuc = New DataTable
            Using cn As New SqlConnection(mStrBDDatConn)
                Using da As New SqlDataAdapter("SELECT * FROM reportsData ORDER BY cliente, sucursal", cn)
                    ' With a client picked, the subquery turns its servicios id into its
                    ' cliente_cve; an id with no servicios row gives NULL and an empty list.
                    If cliId > 0 Then
                        da.SelectCommand.CommandText = "SELECT * FROM reportsData WHERE cliente = (SELECT cliente_cve FROM servicios WHERE id = @id) ORDER BY sucursal"
                        da.SelectCommand.Parameters.Add("@id", SqlDbType.Int).Value = cliId
                    End If
                    da.Fill(dtSuc)
                End Using
            End Using
            dtSuc = Trim_Datatable(dtSuc)
            ' bsSuc is rebound only after a successful Fill; after an error it keeps showing the
            ' previous table.
            bsSuc.DataSource = dtSuc
            ' Clearing DataSource first makes the grid drop its old columns and build new ones
            ' from bsSuc's table.
            DGVSuc.DataSource = Nothing
            dgvFormat(DGVSuc)
            DGVSuc.DataSource = bsSuc
            dgvFormat(DGVSuc)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' Called directly with EventArgs.Empty so the CboSystem filter applies to the fresh table,
        ' whether or not the load worked.
        CboSystem_SelectedIndexChanged(CboSystem, EventArgs.Empty)

        ' The old branch id may not be in the new list, so it and the three buttons that act on it
        ' are reset.
        sucId = 0
        LblSucId.Text = String.Empty
        BtnDel.Enabled = False
        BtnData.Enabled = False
        BtnData98.Enabled = False
    End Sub

    Private Sub DGVCli_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVCli.CellClick
        If e.RowIndex < 0 Then Exit Sub
        ' cliId is shared with the clients tab, which also sets it when a client row is clicked
        ' there.
        cliId = CInt(DGVCli.Rows(e.RowIndex).Cells("id").Value)
        LblCliId.Text = CStr(cliId)
        GetSucursales()
    End Sub

    Private Sub BtnAll_Click(sender As Object, e As EventArgs) Handles BtnAll.Click
        ' cliId 0 is the value GetSucursales reads as every client.
        cliId = 0
        LblCliId.Text = String.Empty
        DGVCli.ClearSelection()
        GetSucursales()
    End Sub

    Private Sub DGVSuc_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGVSuc.CellClick
        If e.RowIndex < 0 Then Exit Sub
        sucId = CInt(DGVSuc.Rows(e.RowIndex).Cells("id").Value)
        LblSucId.Text = CStr(sucId)
        BtnDel.Enabled = True
        BtnData.Enabled = True
        BtnData98.Enabled = True
    End Sub

    Private Sub DGVSuc_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DGVSuc.CellFormatting
        ' horaCreacion and ultimaActualizacion are kept in UTC; SqlClient gives them Unspecified.
        If TypeOf e.Value Is DateTime Then
            Dim dt As DateTime = DirectCast(e.Value, DateTime)
            ' Example: in a zone at UTC-6, a stored 18:00 shows as 12:00; a value already Local is
            ' left as it is.
            Select Case dt.Kind
                Case DateTimeKind.Utc : e.Value = dt.ToLocalTime()
                Case DateTimeKind.Unspecified : e.Value = DateTime.SpecifyKind(dt, DateTimeKind.Utc).ToLocalTime()
            End Select
        End If
    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        If sucId <= 0 Then Exit Sub
        Try
            Using cn As New SqlConnection(mStrBDDatConn)
                Using cmd As New SqlCommand("DELETE FROM reportsData WHERE id = @id", cn)
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = sucId
                    cn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The list is reloaded even after a failed delete; GetSucursales also clears sucId and
        ' disables BtnDel.
        GetSucursales()
        CountSucursalesSystemType()
    End Sub

    Private Sub BtnData_Click(sender As Object, e As EventArgs) Handles BtnData.Click
        ShowSucData("dato2")
    End Sub

    Private Sub BtnData98_Click(sender As Object, e As EventArgs) Handles BtnData98.Click
        ShowSucData("dato3")
    End Sub

    ''' <summary>
    ''' Opens in FrmTxb the column (dato2 or dato3) of the picked branch's newest reportsStats row,
    ''' decrypted, decoded from Base64 and decompressed.
    ''' </summary>
    Sub ShowSucData(strColumn As String)
        If sucId <= 0 Then Exit Sub
        Try
            Dim strData As String = String.Empty
            ' Rows are matched to the branch by cliente and sucursal; the newest fecha wins, and
            ' of two rows with the same fecha the higher id.
            Dim strQ As String = "SELECT TOP 1 s.dato2, s.dato3 FROM reportsStats AS s INNER JOIN reportsData AS d ON s.cliente = d.cliente AND s.sucursal = d.sucursal " &
                "WHERE d.id = @id ORDER BY s.fecha DESC, s.id DESC"
            ' This uses mStrBDStatCon, not mStrBDDatConn, yet joins reportsData, so both tables
            ' must be reachable through it.
            Using cnx As New SqlConnection(mStrBDStatCon)
                Using cmd As New SqlCommand(strQ, cnx)
                    cmd.Parameters.Add("@id", SqlDbType.Int).Value = sucId
                    cnx.Open()
                    Using reader = cmd.ExecuteReader()
                        ' No row and a NULL column both leave strData empty and reach the message
                        ' below.
                        If reader.Read() Then strData = ReadNullAsEmptyString(reader, strColumn)
                    End Using
                End Using
            End Using
            If String.IsNullOrEmpty(strData) Then
                MsgBox("La sucursal no tiene datos", MsgBoxStyle.Information)
                Exit Sub
            End If
            ' Any failure in decrypting, Base64 decoding or decompressing goes to the Catch and no
            ' window opens; mStrJsonRequest is set before FrmTxb is created.
            mStrJsonRequest = DecompressString(Convert.FromBase64String(AesEncryption.Decrypt(strData)))
            Dim txb As New FrmTxb(0)
            txb.Show()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        Dim FrmD As New FrmData
        FrmD.ShowDialog()
    End Sub

End Class
