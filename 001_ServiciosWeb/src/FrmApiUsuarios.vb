Imports System.Data.SqlClient
Public Class FrmApiUsuarios

    ''' <summary>
    ''' Lowered to False while FillCboClients rebinds the client combo and raised again when it
    ''' finishes.
    ''' </summary>
    Private bolcbo As Boolean
    ''' <summary>
    ''' Primary key (column "id") of the GruposClientes row chosen in the grid, or -1 when none is
    ''' chosen; DelClientMSSQL refuses to run while it is -1.
    ''' </summary>
    Private intId As Integer
    Private dgvIndex As Integer
    ''' <summary>
    ''' Gate for ChkApiUsers: while False, check changes made by code during loading or row
    ''' selection do not reach SaveStatus.
    ''' </summary>
    Private bolChk As Boolean = False
    ''' <summary>
    ''' Holds the last apiUsuariosMod value that FillDGV read for the current user.
    ''' </summary>
    Private apiUsuariosMod As String

    ''' <summary>
    ''' Setting CheckState here raises CheckedChanged, but bolChk is still False, so nothing is
    ''' written back. FillDGV ends in ClearData, which already sets bolChk to True before the last
    ''' line runs.
    ''' </summary>
    Private Sub FrmApiUsuarios_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bolChk = False
        TxbUserName.Text = Vars.mUsername
        TxbUserID.Text = Vars.mUserId
        ChkApiUsers.CheckState = Vars.mApiControl
        TxbGrupoId.Text = Vars.mGrupoId
        TxbGrupoDesc.Text = Vars.mGrupoDescripcion

        ' The combo is bound before the grid so that later row selection can find client ids among
        ' its items.
        FillCboClients()
        FillDGV()

        bolChk = True
    End Sub

    ''' <summary>
    ''' Reloads from the database in three steps: the user's apiUsuariosMod flag, then the client
    ''' rows for the current user and group, then it rebinds and formats the grid and resets the
    ''' editors. Saves and deletes end by calling it.
    ''' </summary>
    Public Sub FillDGV()
        Using sc As New SqlConnection(VarsSubsFunc.mStrBDSvcConn)
            Using cmd As New SqlCommand("SELECT apiUsuariosMod FROM Usuarios Where id = @id", sc)
                cmd.CommandType = CommandType.Text
                cmd.Parameters.AddWithValue("@id", Vars.mUserId)

                sc.Open()

                Using sdr As SqlDataReader = cmd.ExecuteReader()
                    If sdr.HasRows Then
                        ' If several rows match, the value from the last row read is kept; with no
                        ' rows the field keeps its previous value.
                        While sdr.Read
                            apiUsuariosMod = VarsSubsFunc.ReadString(sdr, 0)
                        End While
                    End If
                End Using

                sc.Close()
            End Using
        End Using

        ' A new table is made each time, so rows from the previous load are not merged into this
        ' fill.
        Vars.dtGruposCliente = New DataTable
        Using sc As New SqlConnection(VarsSubsFunc.mStrBDSvcConn)
            Dim da As New SqlDataAdapter("SELECT * FROM GruposClientes Where usuarioId = @usuarioId AND grupoId = @grupoId ORDER BY clienteId ASC", sc)
            da.SelectCommand.Parameters.AddWithValue("@usuarioId", CStr(Vars.mUserId))
            da.SelectCommand.Parameters.AddWithValue("@grupoId", CStr(Vars.mGrupoId))

            da.Fill(Vars.dtGruposCliente)
        End Using
        Vars.dtUsers = VarsSubsFunc.Trim_Datatable(Vars.dtGruposCliente)
        ' Unbinding and formatting the empty grid applies the grid-wide settings. The per-column
        ' widths and hiding only take effect on the second call, after binding has created the
        ' columns.
        DgvApiSucs.DataSource = Nothing

        dgvFormat(DgvApiSucs)

        DgvApiSucs.DataSource = Vars.dtGruposCliente
        dgvFormat(DgvApiSucs)

        ' Clearing the selection and then calling ClearData leaves no client chosen, so Delete
        ' starts disabled.
        DgvApiSucs.ClearSelection()

        ClearData()
    End Sub

    ''' <summary>
    ''' Resets the editing state: no row id (-1), no combo selection, empty boxes and Delete
    ''' disabled. It also sets bolChk back to True for any caller that had lowered it.
    ''' </summary>
    Public Sub ClearData()
        intId = -1
        dgvIndex = -1

        SelectComboIndex(CboApiClients, -1)
        TxbApiClients.Clear()
        TxbClienteDescripcion.Clear()
        BtnDel.Enabled = False
        bolChk = True
    End Sub

    ''' <summary>
    ''' Makes the grid read-only with single full-row selection and a fixed style. Columns are
    ''' matched by lower-cased name, so "ClienteId" gets width 80. The row id and the user and group
    ''' columns are hidden. Any exception is swallowed, which can leave the grid partly formatted.
    ''' </summary>
    Public Sub dgvFormat(ByVal dgv As DataGridView, Optional grupo2 As Boolean = False)
        Try
            dgv.ReadOnly = True
            dgv.AllowUserToAddRows = False
            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgv.MultiSelect = False
            dgv.AllowUserToResizeColumns = True
            dgv.AllowUserToResizeRows = False
            dgv.AdvancedCellBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.Single
            dgv.AdvancedCellBorderStyle.Right = DataGridViewAdvancedCellBorderStyle.Single
            dgv.AdvancedCellBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
            dgv.AdvancedCellBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
            dgv.RowTemplate.ReadOnly = False
            dgv.RowTemplate.Height = 20
            dgv.RowTemplate.Resizable = DataGridViewTriState.False
            dgv.RowsDefaultCellStyle.Font = New Font("Consolas", 8.0, FontStyle.Regular)
            dgv.RowHeadersDefaultCellStyle.Font = New Font("Consolas", 8.0, FontStyle.Regular)
            dgv.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgv.RowHeadersVisible = False
            dgv.RowHeadersWidth = 55
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            dgv.ColumnHeadersVisible = True

            Dim alternatingCellStyle As New DataGridViewCellStyle With {
                .BackColor = Color.GreenYellow
            }

            dgv.AlternatingRowsDefaultCellStyle = alternatingCellStyle

            For Each dgvC As DataGridViewColumn In dgv.Columns
                If dgvC.Name.ToLower = "clienteid" Then dgvC.Width = 80
                If dgvC.Name.ToLower = "descripcioncliente" Then dgvC.Width = 300
                If dgvC.Name.ToLower = "usuario" Then dgvC.Visible = False
                If dgvC.Name.ToLower = "id" Then dgvC.Visible = False
                If dgvC.Name.ToLower = "usuarioid" Then dgvC.Visible = False
                If dgvC.Name.ToLower = "grupoid" Then dgvC.Visible = False
                If dgvC.Name.ToLower = "descripciongrupo" Then dgvC.Visible = False
            Next

            dgv.ClearSelection()
            ' Under Mono, painting a grid left with no columns after a sideways scroll throws.
            If dgv.ColumnCount > 0 Then dgv.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Items show "cve_nom" and SelectedValue returns "nombreComercial". With an empty shared
    ''' table, the previous binding stays as it was.
    ''' </summary>
    Public Sub FillCboClients()
        bolcbo = False
        Try
            If Vars.dtClientsCbo.Rows.Count > 0 Then
                CboApiClients.DataSource = Nothing
                CboApiClients.DataSource = Vars.dtClientsCbo
                CboApiClients.DisplayMember = "cve_nom"
                CboApiClients.ValueMember = "nombreComercial"
            End If
        Catch ex As Exception
        End Try
        bolcbo = True
    End Sub

    Private Sub ChkApiUsers_CheckedChanged(sender As Object, e As EventArgs) Handles ChkApiUsers.CheckedChanged
        If bolChk = True Then SaveStatus()
    End Sub

    Private Sub CboApiClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboApiClients.SelectedIndexChanged
        ' Copies the chosen client's nombreComercial into the description box. Index 0 and the
        ' cleared state (-1) leave the box unchanged.
        If CboApiClients.SelectedIndex > 0 Then
            Try
                TxbClienteDescripcion.Text = CboApiClients.SelectedValue
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub BtnAddClient_Click(sender As Object, e As EventArgs) Handles BtnAddClient.Click
        SaveMSSQLClient()
    End Sub

    ''' <summary>
    ''' Stores the CheckState enum as an integer: Unchecked 0, Checked 1, Indeterminate 2. A
    ''' non-numeric user id box makes it return silently; " 42" passes IsNumeric and converts to 42
    ''' after Trim. Errors are shown in a message box.
    ''' </summary>
    Public Sub SaveStatus()
        Dim strUpdate As String = "UPDATE Usuarios SET apiUsuariosMod = @apiUsuariosMod WHERE id = @id;"
        Dim intUserId As Integer
        Try
            If IsNumeric(TxbUserID.Text) = True Then
                intUserId = TxbUserID.Text.Trim
            Else
                Exit Sub
            End If

            Using sc As New SqlConnection(VarsSubsFunc.mStrBDSvcConn)
                Using cmd As New SqlCommand
                    cmd.Connection = sc
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = strUpdate
                    With cmd
                        .Parameters.Add("@id", SqlDbType.Int).Value = intUserId
                        .Parameters.Add("@apiUsuariosMod", SqlDbType.Int).Value = ChkApiUsers.CheckState
                    End With
                    sc.Open()
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                End Using
            End Using

            FillDGV()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Links the chosen client to the current user and group. With no combo selection, the typed
    ''' text is matched to the first combo item that starts with it (FindString); if there is no
    ''' match, nothing is saved.
    ''' </summary>
    Public Sub SaveMSSQLClient()
        Dim strQuery As String
        Dim strClientId As String
        If CboApiClients.SelectedIndex = -1 Then
            Dim index As Integer = CboApiClients.FindString(TxbApiClients.Text.Trim)
            If index = -1 Then Exit Sub
            CboApiClients.SelectedIndex = index
        End If
        ' The client id is the combo text before the first "-", so "125 - Foo" gives "125". If
        ' that part is not numeric, the method does nothing and shows no message.
        If IsNumeric(CboApiClients.Text.Split("-")(0).Trim) = True Then
            strClientId = CboApiClients.Text.Split("-")(0).Trim
            ' Does the save in one round trip. It inserts a link when the user/group/client triple
            ' is absent; otherwise it only refreshes the description, because clienteId is set to
            ' the value it already matched. ExecuteScalar receives the 1/0 result but it is not
            ' read.
            strQuery = "
IF NOT EXISTS (SELECT * FROM GruposClientes WHERE usuarioId = @usuarioId AND grupoId = @grupoId AND clienteId = @clienteId)
BEGIN
 INSERT INTO GruposClientes (usuarioId, usuario, grupoId, descripcionGrupo, clienteId, descripcionCliente)
 VALUES (@usuarioId, @usuario, @grupoId, @descripcionGrupo, @clienteId, @descripcionCliente);
 SELECT 1;
END
ELSE
BEGIN
 UPDATE GruposClientes Set clienteId = @clienteId, descripcionCliente = @descripcionCliente WHERE usuarioId = @usuarioId AND grupoId = @grupoId AND clienteId = @clienteId;
 SELECT 0;
END;"

            Try
                Using sc As New SqlConnection(VarsSubsFunc.mStrBDSvcConn)
                    Using cmd As New SqlCommand
                        cmd.Connection = sc
                        cmd.CommandType = CommandType.Text
                        cmd.CommandText = strQuery
                        With cmd
                            .Parameters.Add("@usuarioId", SqlDbType.Int).Value = Vars.mUserId
                            .Parameters.Add("@usuario", SqlDbType.Char).Value = Vars.mUsername
                            .Parameters.Add("@grupoId", SqlDbType.Int).Value = Vars.mGrupoId
                            .Parameters.Add("@descripcionGrupo", SqlDbType.Char).Value = Vars.mGrupoDescripcion
                            .Parameters.Add("@clienteId", SqlDbType.Char).Value = strClientId
                            ' The description comes from the text box, which the combo or a grid
                            ' row may have filled.
                            .Parameters.Add("@descripcionCliente", SqlDbType.Char).Value = Me.TxbClienteDescripcion.Text.Trim
                        End With
                        sc.Open()

                        cmd.ExecuteScalar()
                        cmd.Parameters.Clear()
                    End Using
                End Using
                FillDGV()
            Catch ex As Exception
                MsgBox("Error en guardado de informacion. " & vbNewLine & ex.Message)
            End Try
        End If
    End Sub

    Private Sub TxbApiClients_KeyDown(sender As Object, e As KeyEventArgs) Handles TxbApiClients.KeyDown
        If e.KeyCode = Keys.Enter Then
            SaveMSSQLClient()
        End If
    End Sub

    Private Sub BtnDel_Click(sender As Object, e As EventArgs) Handles BtnDel.Click
        DelClientMSSQL(intId)
    End Sub

    ''' <summary>
    ''' Deletes one row by its id column and then reloads; the reload resets intId to -1 through
    ''' ClearData. The -1 guard checks the field intId, while the query uses the id argument.
    ''' </summary>
    Public Sub DelClientMSSQL(id As Integer)
        If intId = -1 Then Exit Sub
        Try
            Dim strQuery As String
            strQuery = "DELETE from GruposClientes WHERE id = @id"
            Using sc As New SqlConnection(VarsSubsFunc.mStrBDSvcConn)
                Using cmd As New SqlCommand
                    cmd.Connection = sc
                    cmd.CommandType = CommandType.Text
                    cmd.CommandText = strQuery
                    cmd.Parameters.AddWithValue("@id", CStr(id))

                    sc.Open()
                    cmd.ExecuteNonQuery()
                    sc.Close()
                End Using
            End Using
            FillDGV()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the clicked row into the editors and keeps bolChk lowered while they change. A header
    ''' click (RowIndex -1) clears the editing state instead.
    ''' </summary>
    Private Sub DgvApiSucs_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvApiSucs.CellClick
        bolChk = False
        If e.RowIndex = -1 Then
            ClearData()
            Exit Sub
        End If
        If DgvApiSucs.CurrentCell.RowIndex < 0 Then
            ClearData()
            Exit Sub
        End If
        For Each dgvR As DataGridViewRow In DgvApiSucs.SelectedRows
            Try
                BtnDel.Enabled = True
                dgvIndex = Me.DgvApiSucs.CurrentCell.RowIndex
                ' The cell text is converted to Integer. Text that cannot be converted throws, and
                ' the empty Catch leaves the previous intId.
                intId = Vars.DGVReadNullAsEmptyString(dgvR, "id")
                ' Setting SelectedIndex on the next line raises
                ' CboApiClients_SelectedIndexChanged. When the found index is above 0, that
                ' handler replaces this description with the combo's nombreComercial.
                TxbClienteDescripcion.Text = Vars.DGVReadNullAsEmptyString(dgvR, "descripcionCliente")
                ' FindString returns the first item whose text starts with the clienteId, so "12"
                ' would match an earlier "123 - ..." item. No match gives -1, which clears the
                ' combo.
                CboApiClients.SelectedIndex = CboApiClients.FindString(Vars.DGVReadNullAsEmptyString(dgvR, "clienteId"))
            Catch ex As Exception
            End Try
        Next
        bolChk = True
    End Sub

    ''' <summary>
    ''' Loads the row the same way as CellClick, for rows entered by keyboard or by code. It does
    ''' nothing while no row is selected, as right after FillDGV clears the selection.
    ''' </summary>
    Private Sub DgvApiSucs_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DgvApiSucs.RowEnter
        If Me.DgvApiSucs.SelectedRows.Count = 0 Then Exit Sub
        bolChk = False
        If e.RowIndex < 0 Then
            ClearData()
            Exit Sub
        End If
        Try
            BtnDel.Enabled = True
            Dim dgvR As DataGridViewRow = Me.DgvApiSucs.Rows(e.RowIndex)
            dgvIndex = e.RowIndex
            intId = Vars.DGVReadNullAsEmptyString(dgvR, "id")
            TxbClienteDescripcion.Text = Vars.DGVReadNullAsEmptyString(dgvR, "descripcionCliente")
            CboApiClients.SelectedIndex = CboApiClients.FindString(Vars.DGVReadNullAsEmptyString(dgvR, "clienteId"))
        Catch ex As Exception
        End Try
        bolChk = True
    End Sub

End Class
