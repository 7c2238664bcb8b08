Imports System.Data.SqlClient
Imports System.Data.SQLite

''' <summary>
''' The users tab: the API users listed in DgvUsers (SQL Server's Usuarios, or the SQLite users
''' table while mMSSQL is False), picked into the users group, added, saved and deleted, and the
''' dialogs that act on the picked user.
''' </summary>
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LblSucAd's text for a user with no additional branches (the designer's text).
    ''' </summary>
    Private Const strSucAdNone As String = "G:0  S:0  SU:0"

#Region "Picking a user"

    Private Sub DgvUsers_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvUsers.CellClick

        ' The header row is -1: a click there (sorting, resizing) leaves the group as it is.
        If e.RowIndex < 0 OrElse e.RowIndex >= DgvUsers.Rows.Count Then
            Exit Sub
        End If

        ShowUser(e.RowIndex)

    End Sub

    ''' <summary>
    ''' Copies the grid's row into the users group, remembers it and enables what acts on one user.
    ''' </summary>
    Sub ShowUser(intRow As Integer)

        Dim dgvR As DataGridViewRow = DgvUsers.Rows(intRow)

        ' Off before the combos change, so CboUserClients_SelectedIndexChanged does not write a new
        ' user's name over the picked one.
        bolAddNewUser = False
        intDGVUsersSelectedIndex = intRow

        ClearUsersGroupData()
        TxbSta(GrpBoxUsers.Controls, True)

        ' The user name is set first: CboUserClients_SelectedIndexChanged only fills an empty one.
        TxbUserID.Text = UserCell(dgvR, "id")
        If mMSSQL Then
            TxbUserName.Text = UserCell(dgvR, "usuario")
            TxbUserFullName.Text = UserCell(dgvR, "nombre")
            TxbUserEmail.Text = UserCell(dgvR, "email")
            SelectRole(UserCell(dgvR, "rol"), UserCell(dgvR, "rol_id"))

            FillCboClients()
            SelectUserClient(UserCell(dgvR, "cliente_cve"))

            ChkUserStatus.Checked = UserCellInt(dgvR, "estado") <> 0
            LblLast.Text = UserCellDate(dgvR, "ultimoAcceso")
            LblIpAddr.Text = UserCell(dgvR, "ultimoIpaddr")

            ChkOnlyToday.Checked = UserCellInt(dgvR, "soloDatosHoy") <> 0
            ChkMinutes.Checked = UserCellInt(dgvR, "usarRangoMinutos") <> 0
            TxbMinutes.Text = CStr(UserCellInt(dgvR, "rangoMinutos"))

            ChkApiUsers.Checked = UserCellInt(dgvR, "apiUsuariosMod") <> 0
            SelectGroup(UserCellInt(dgvR, "apiGrupoId"))
        Else
            TxbUserName.Text = UserCell(dgvR, "username")
            TxbUserEmail.Text = UserCell(dgvR, "email")
            SelectRole(UserCell(dgvR, "role"), UserCell(dgvR, "roleid"))
            ChkUserStatus.Checked = UserCellInt(dgvR, "status") <> 0
            LblLast.Text = UserCellDate(dgvR, "lastaccess")
            LblIpAddr.Text = UserCell(dgvR, "lastipaddr")
        End If

        ' Additional branches are kept in SQL Server by Usuarios id.
        LblSucAd.Text = strSucAdNone
        If mMSSQL AndAlso IsNumeric(TxbUserID.Text) Then
            ReadSucsAdicionales(CInt(TxbUserID.Text))
        End If

        UsersGroupEditable()
        UsersButtons(True)

    End Sub

    ''' <summary>
    ''' Picks the grid's row of the user id, or empties the group when the grid has no such row.
    ''' </summary>
    Sub PickUser(intUserId As Integer)

        For Each dgvR As DataGridViewRow In DgvUsers.Rows
            If UserCell(dgvR, "id") = CStr(intUserId) Then
                DgvUsers.ClearSelection()
                dgvR.Selected = True
                ShowUser(dgvR.Index)
                Exit Sub
            End If
        Next

        ClearUsersGroup()

    End Sub

    ''' <summary>
    ''' A cell of the users grid as trimmed text; empty for DBNull or a column the grid lacks.
    ''' </summary>
    Function UserCell(dgvR As DataGridViewRow, strColumn As String) As String
        If Not DgvUsers.Columns.Contains(strColumn) Then Return String.Empty
        Return DGVReadNullAsEmptyString(dgvR, strColumn).Trim
    End Function

    ''' <summary>
    ''' A numeric (or Boolean) cell as an integer; 0 when empty or not a number.
    ''' </summary>
    Function UserCellInt(dgvR As DataGridViewRow, strColumn As String) As Integer
        Dim strValue As String = UserCell(dgvR, strColumn)
        Dim intValue As Integer
        Dim bolValue As Boolean
        If Integer.TryParse(strValue, intValue) Then Return intValue
        If Boolean.TryParse(strValue, bolValue) Then Return If(bolValue, 1, 0)
        Return 0
    End Function

    ''' <summary>
    ''' A date cell as "yyyy/MM/dd HH:mm:ss"; any other value as its text.
    ''' </summary>
    Function UserCellDate(dgvR As DataGridViewRow, strColumn As String) As String
        If Not DgvUsers.Columns.Contains(strColumn) Then Return String.Empty
        Dim obj As Object = dgvR.Cells(strColumn).Value
        If TypeOf obj Is Date Then Return CDate(obj).ToString("yyyy/MM/dd HH:mm:ss")
        Return UserCell(dgvR, strColumn)
    End Function

    ''' <summary>
    ''' Shows the role in CboUserRoles (its handler sets TxbUserRolId) and then the stored role id.
    ''' </summary>
    Sub SelectRole(strRole As String, strRoleId As String)
        Dim intIdx As Integer = -1
        For i As Integer = 0 To CboUserRoles.Items.Count - 1
            If CStr(CboUserRoles.Items(i)).Equals(strRole, StringComparison.OrdinalIgnoreCase) Then
                intIdx = i
                Exit For
            End If
        Next
        SelectComboIndex(CboUserRoles, intIdx)
        TxbUserRolId.Text = strRoleId
    End Sub

    ''' <summary>
    ''' Shows the client key in CboUserClients (the blank first entry when it has none or it is not
    ''' among the clients) and its trade name in TxbUserClientName.
    ''' </summary>
    Sub SelectUserClient(strCve As String)
        Dim intIdx As Integer = If(CboUserClients.Items.Count > 0, 0, -1)
        For i As Integer = 0 To CboUserClients.Items.Count - 1
            Dim drv As DataRowView = TryCast(CboUserClients.Items(i), DataRowView)
            If drv IsNot Nothing AndAlso strCve <> String.Empty AndAlso drv("cliente_cve").ToString.Trim = strCve Then
                intIdx = i
                Exit For
            End If
        Next

        bolCbo = False
        SelectComboIndex(CboUserClients, intIdx)
        bolCbo = True

        If intIdx > 0 AndAlso Not IsDBNull(CboUserClients.SelectedValue) Then
            TxbUserClientName.Text = CStr(CboUserClients.SelectedValue)
        Else
            TxbUserClientName.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The client key the group shows: empty for the blank entry or no choice.
    ''' </summary>
    Function SelectedUserClientCve() As String
        If CboUserClients.SelectedIndex <= 0 Then Return String.Empty
        Dim drv As DataRowView = TryCast(CboUserClients.SelectedItem, DataRowView)
        If drv Is Nothing OrElse IsDBNull(drv("cliente_cve")) Then Return String.Empty
        Return drv("cliente_cve").ToString.Trim
    End Function

    ''' <summary>
    ''' Shows the user's API group in CboGpos; the blank first entry when it has none (-1) or it is
    ''' not among the groups.
    ''' </summary>
    Sub SelectGroup(intGroupId As Integer)
        Dim intIdx As Integer = If(CboGpos.Items.Count > 0, 0, -1)
        For i As Integer = 0 To CboGpos.Items.Count - 1
            Dim drv As DataRowView = TryCast(CboGpos.Items(i), DataRowView)
            If drv IsNot Nothing AndAlso Not IsDBNull(drv("id")) AndAlso CInt(drv("id")) = intGroupId Then
                intIdx = i
                Exit For
            End If
        Next
        SelectComboIndex(CboGpos, intIdx)
    End Sub

#End Region

#Region "Group state"

    ''' <summary>
    ''' Empties the users group's boxes, combos, check boxes and labels.
    ''' </summary>
    Sub ClearUsersGroupData()
        ' Clrdata leaves the combos with no choice; their handlers see an empty user name.
        Clrdata(GrpBoxUsers.Controls)
        SelectComboIndex(CboUserRoles, -1)
        SelectComboIndex(CboGpos, -1)
        TxbUserRolId.Clear()
        ChkUserStatus.Checked = False
        ChkOnlyToday.Checked = False
        ChkMinutes.Checked = False
        ChkApiUsers.Checked = False
        TxbUserClientName.Clear()
        LblLast.Text = String.Empty
        LblIpAddr.Text = String.Empty
        LblSucAd.Text = strSucAdNone
    End Sub

    ''' <summary>
    ''' After TxbSta enabled the group: the minutes follow their check boxes, as their handlers
    ''' do, and the SQLite users table has no name, client, data options or API groups to edit.
    ''' </summary>
    Sub UsersGroupEditable()
        ChkMinutes.Enabled = ChkOnlyToday.Checked
        TxbMinutes.Enabled = ChkMinutes.Checked
        If Not mMSSQL Then
            TxbUserFullName.Enabled = False
            CboUserClients.Enabled = False
            ChkOnlyToday.Enabled = False
            ChkMinutes.Enabled = False
            TxbMinutes.Enabled = False
            ChkApiUsers.Enabled = False
            CboGpos.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Save for a new or a picked user; the rest only for a picked one. Changing the password, the
    ''' API groups and the additional branches work on SQL Server's Usuarios only.
    ''' </summary>
    Sub UsersButtons(bolPicked As Boolean)
        BtnUsersAddNew.Enabled = bolReadData
        BtnUsersClear.Enabled = True
        BtnSaveUsr.Enabled = True
        BtnDelUser.Enabled = bolPicked
        BtnResetUserPass.Enabled = bolPicked
        BtnTokensUser.Enabled = bolPicked
        BtnUserCardex.Enabled = bolPicked
        BtnChangeUserPass.Enabled = bolPicked AndAlso mMSSQL
        BtnApiUsers.Enabled = bolPicked AndAlso mMSSQL
        BtnSucAdicionales.Enabled = bolPicked AndAlso mMSSQL
    End Sub

    ''' <summary>
    ''' The users group emptied and locked, with the buttons as FrmMain_Load leaves them.
    ''' </summary>
    Sub ClearUsersGroup()
        bolAddNewUser = False
        intDGVUsersSelectedIndex = -1
        ClearUsersGroupData()
        CleanCboClients()
        TxbSta(GrpBoxUsers.Controls, False)

        ' FrmMain_Load disables them all; reading the configuration (ReadJWTSQLiteCfg) then
        ' enables New and Clear.
        BtnUsersAddNew.Enabled = bolReadData
        BtnUsersClear.Enabled = bolReadData
        BtnUserCardex.Enabled = False
        BtnSaveUsr.Enabled = False
        BtnDelUser.Enabled = False
        BtnResetUserPass.Enabled = False
        BtnTokensUser.Enabled = False
        BtnChangeUserPass.Enabled = False
        BtnSucAdicionales.Enabled = False
        BtnApiUsers.Enabled = False

        DgvUsers.ClearSelection()
    End Sub

#End Region

#Region "New, clear, save, delete"

    Private Sub BtnUsersAddNew_Click(sender As Object, e As EventArgs) Handles BtnUsersAddNew.Click

        ' Stays off while the group is emptied and the combo filled, so neither fills the name.
        bolAddNewUser = False
        intDGVUsersSelectedIndex = -1
        DgvUsers.ClearSelection()

        ClearUsersGroupData()
        TxbSta(GrpBoxUsers.Controls, True)

        FillCboClients()
        SelectUserClient(String.Empty)

        ' As the library's PostUserApi: active, today's data only.
        ChkUserStatus.Checked = True
        ChkOnlyToday.Checked = True
        ChkMinutes.Checked = False
        TxbMinutes.Text = "1440"
        SelectGroup(-1)

        UsersGroupEditable()
        UsersButtons(False)

        ' From here a client chosen in the combo proposes the user name and the name.
        bolAddNewUser = True
        TxbUserName.Focus()

    End Sub

    Private Sub BtnUsersClear_Click(sender As Object, e As EventArgs) Handles BtnUsersClear.Click
        ClearUsersGroup()
    End Sub

    Private Sub BtnSaveUsr_Click(sender As Object, e As EventArgs) Handles BtnSaveUsr.Click

        If String.IsNullOrWhiteSpace(TxbUserName.Text) Then
            MsgBox("Falta el usuario.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not bolAddNewUser AndAlso Not IsNumeric(TxbUserID.Text) Then
            Exit Sub
        End If

        Dim intUserId As Integer
        Try
            If bolAddNewUser Then
                intUserId = If(mMSSQL, MSSQLInsertUser(), SQLiteInsertUser())
                If intUserId = 0 Then
                    MsgBox("Cuenta ya existente. Usuario: " & TxbUserName.Text.Trim & ".", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            Else
                intUserId = CInt(TxbUserID.Text)
                Dim intRows As Integer = If(mMSSQL, MSSQLUpdateUser(intUserId), SQLiteUpdateUser(intUserId))
                If intRows = 0 Then
                    MsgBox("Usuario no encontrado: " & TxbUserName.Text.Trim & ".", MsgBoxStyle.Exclamation)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        Getusers()
        ' The saved user stays picked, with the id a new one has just been given.
        PickUser(intUserId)

    End Sub

    ''' <summary>
    ''' The role id the group shows; 0 when it is not a number.
    ''' </summary>
    Function GroupRoleId() As Integer
        Dim intRoleId As Integer
        If Integer.TryParse(TxbUserRolId.Text.Trim, intRoleId) Then Return intRoleId
        Return 0
    End Function

    ''' <summary>
    ''' TxbMinutes as a number of minutes between 0 and 1440 (TxbMinutes_KeyPress's range).
    ''' </summary>
    Function GroupMinutes() As Integer
        Dim intMinutes As Integer
        If Not Integer.TryParse(TxbMinutes.Text.Trim, intMinutes) Then Return 0
        Return Math.Max(0, Math.Min(1440, intMinutes))
    End Function

    ''' <summary>
    ''' The API group chosen in CboGpos; -1 (none) for the blank entry or no choice.
    ''' </summary>
    Function GroupApiGroupId() As Integer
        If CboGpos.SelectedIndex <= 0 OrElse CboGpos.SelectedValue Is Nothing OrElse IsDBNull(CboGpos.SelectedValue) Then Return -1
        Return CInt(CboGpos.SelectedValue)
    End Function

    ''' <summary>
    ''' A new user's first password, hashed as the library's PostUserApi does for a body without
    ''' one: its client key.
    ''' </summary>
    Function NewUserPasswordHash() As String
        Return SimpleHash.ComputeHash(SelectedUserClientCve(), "SHA256", Nothing)
    End Function

    ''' <summary>
    ''' Adds the group's user to Usuarios; returns its id, or 0 when the name is taken.
    ''' </summary>
    Function MSSQLInsertUser() As Integer

        Dim strQ As String = "
IF NOT EXISTS (SELECT * FROM Usuarios WHERE lower(usuario) = lower(@usuario))
BEGIN
INSERT INTO Usuarios (usuario, password, nombre, email, rol, rol_id, cliente_cve, estado, ultimoIpaddr, soloDatosHoy, usarRangoMinutos, rangoMinutos, apiUsuariosMod, apiGrupoId)
VALUES (@usuario, @password, @nombre, @email, @rol, @rol_id, @cliente_cve, @estado, @ultimoIpaddr, @soloDatosHoy, @usarRangoMinutos, @rangoMinutos, @apiUsuariosMod, @apiGrupoId);
SELECT id FROM Usuarios WHERE usuario = @usuario;
END
ELSE
SELECT 0"

        Using cn As New SqlConnection(mStrBDSvcConn)
            Using cmd As New SqlCommand(strQ, cn)
                With cmd.Parameters
                    .Add("@usuario", SqlDbType.NVarChar).Value = TxbUserName.Text.Trim
                    .Add("@password", SqlDbType.NVarChar).Value = NewUserPasswordHash()
                    .Add("@ultimoIpaddr", SqlDbType.NVarChar).Value = String.Empty
                End With
                AddUserParameters(cmd)
                cn.Open()
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Writes what the group shows over the Usuarios row (its password stays); returns the rows
    ''' changed.
    ''' </summary>
    Function MSSQLUpdateUser(intUserId As Integer) As Integer

        Dim strQ As String = "UPDATE Usuarios SET usuario = @usuario, nombre = @nombre, email = @email, rol = @rol, rol_id = @rol_id, cliente_cve = @cliente_cve, estado = @estado,
 soloDatosHoy = @soloDatosHoy, usarRangoMinutos = @usarRangoMinutos, rangoMinutos = @rangoMinutos, apiUsuariosMod = @apiUsuariosMod, apiGrupoId = @apiGrupoId
 WHERE id = @id"

        Using cn As New SqlConnection(mStrBDSvcConn)
            Using cmd As New SqlCommand(strQ, cn)
                cmd.Parameters.Add("@id", SqlDbType.Int).Value = intUserId
                cmd.Parameters.Add("@usuario", SqlDbType.NVarChar).Value = TxbUserName.Text.Trim
                AddUserParameters(cmd)
                cn.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Using

    End Function

    ''' <summary>
    ''' The Usuarios columns that the users group edits.
    ''' </summary>
    Sub AddUserParameters(cmd As SqlCommand)
        With cmd.Parameters
            .Add("@nombre", SqlDbType.NVarChar).Value = TxbUserFullName.Text.Trim
            .Add("@email", SqlDbType.NVarChar).Value = TxbUserEmail.Text.Trim
            .Add("@rol", SqlDbType.NVarChar).Value = CboUserRoles.Text
            .Add("@rol_id", SqlDbType.Int).Value = GroupRoleId()
            .Add("@cliente_cve", SqlDbType.NVarChar).Value = SelectedUserClientCve()
            .Add("@estado", SqlDbType.Int).Value = If(ChkUserStatus.Checked, 1, 0)
            .Add("@soloDatosHoy", SqlDbType.Int).Value = If(ChkOnlyToday.Checked, 1, 0)
            .Add("@usarRangoMinutos", SqlDbType.Int).Value = If(ChkMinutes.Checked, 1, 0)
            .Add("@rangoMinutos", SqlDbType.Int).Value = GroupMinutes()
            .Add("@apiUsuariosMod", SqlDbType.Int).Value = If(ChkApiUsers.Checked, 1, 0)
            .Add("@apiGrupoId", SqlDbType.Int).Value = GroupApiGroupId()
        End With
    End Sub

    ''' <summary>
    ''' Adds the group's user to the SQLite users table; returns its id, or 0 when the name is taken.
    ''' </summary>
    Function SQLiteInsertUser() As Integer

        Using cnn As New SQLiteConnection(Vars.strSQLiteConnString)
            cnn.Open()
            Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM users WHERE lower(username) = lower(@username);", cnn)
                cmd.Parameters.AddWithValue("@username", TxbUserName.Text.Trim)
                If CInt(cmd.ExecuteScalar()) > 0 Then Return 0
            End Using
            Using cmd As New SQLiteCommand("INSERT INTO users (username, password, email, role, roleid, status) VALUES (@username, @password, @email, @role, @roleid, @status); SELECT last_insert_rowid();", cnn)
                cmd.Parameters.AddWithValue("@username", TxbUserName.Text.Trim)
                cmd.Parameters.AddWithValue("@password", NewUserPasswordHash())
                AddSQLiteUserParameters(cmd)
                Return CInt(cmd.ExecuteScalar())
            End Using
        End Using

    End Function

    Function SQLiteUpdateUser(intUserId As Integer) As Integer

        Using cnn As New SQLiteConnection(Vars.strSQLiteConnString)
            Using cmd As New SQLiteCommand("UPDATE users SET username = @username, email = @email, role = @role, roleid = @roleid, status = @status WHERE id = @id;", cnn)
                cmd.Parameters.AddWithValue("@id", intUserId)
                cmd.Parameters.AddWithValue("@username", TxbUserName.Text.Trim)
                AddSQLiteUserParameters(cmd)
                cnn.Open()
                Return cmd.ExecuteNonQuery()
            End Using
        End Using

    End Function

    ''' <summary>
    ''' The SQLite users columns that the users group edits.
    ''' </summary>
    Sub AddSQLiteUserParameters(cmd As SQLiteCommand)
        cmd.Parameters.AddWithValue("@email", TxbUserEmail.Text.Trim)
        cmd.Parameters.AddWithValue("@role", CboUserRoles.Text)
        cmd.Parameters.AddWithValue("@roleid", GroupRoleId())
        cmd.Parameters.AddWithValue("@status", If(ChkUserStatus.Checked, 1, 0))
    End Sub

    Private Sub BtnDelUser_Click(sender As Object, e As EventArgs) Handles BtnDelUser.Click

        If Not IsNumeric(TxbUserID.Text) Then
            Exit Sub
        End If

        Try
            If mMSSQL Then
                Using cn As New SqlConnection(mStrBDSvcConn)
                    Using cmd As New SqlCommand("DELETE FROM Usuarios WHERE id = @id", cn)
                        cmd.Parameters.Add("@id", SqlDbType.Int).Value = CInt(TxbUserID.Text)
                        cn.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            Else
                Using cnn As New SQLiteConnection(Vars.strSQLiteConnString)
                    Using cmd As New SQLiteCommand("DELETE FROM users WHERE id = @id;", cnn)
                        cmd.Parameters.AddWithValue("@id", CInt(TxbUserID.Text))
                        cnn.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ClearUsersGroup()
        Getusers()

    End Sub

#End Region

#Region "Password, Kardex"

    ''' <summary>
    ''' The picked user's password becomes an empty one, so FrmChgPassWd(0) takes an empty old
    ''' password next.
    ''' </summary>
    Private Sub BtnResetUserPass_Click(sender As Object, e As EventArgs) Handles BtnResetUserPass.Click

        If Not IsNumeric(TxbUserID.Text) Then
            Exit Sub
        End If

        Dim strHash As String = SimpleHash.ComputeHash(String.Empty, "SHA256", Nothing)
        Dim intRows As Integer
        Try
            If mMSSQL Then
                Using cn As New SqlConnection(mStrBDSvcConn)
                    Using cmd As New SqlCommand("UPDATE Usuarios SET password = @password WHERE id = @id", cn)
                        cmd.Parameters.Add("@password", SqlDbType.NVarChar).Value = strHash
                        cmd.Parameters.Add("@id", SqlDbType.Int).Value = CInt(TxbUserID.Text)
                        cn.Open()
                        intRows = cmd.ExecuteNonQuery()
                    End Using
                End Using
            Else
                Using cnn As New SQLiteConnection(Vars.strSQLiteConnString)
                    Using cmd As New SQLiteCommand("UPDATE users SET password = @password WHERE id = @id;", cnn)
                        cmd.Parameters.AddWithValue("@password", strHash)
                        cmd.Parameters.AddWithValue("@id", CInt(TxbUserID.Text))
                        cnn.Open()
                        intRows = cmd.ExecuteNonQuery()
                    End Using
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        If intRows > 0 Then
            MsgBox("Contraseña borrada. Usuario: " & TxbUserName.Text.Trim & ".")
        Else
            MsgBox("Usuario no encontrado: " & TxbUserName.Text.Trim & ".", MsgBoxStyle.Exclamation)
        End If

    End Sub

    Private Sub BtnChangeUserPass_Click(sender As Object, e As EventArgs) Handles BtnChangeUserPass.Click

        If String.IsNullOrWhiteSpace(TxbUserName.Text) Then
            Exit Sub
        End If

        ' FrmChgPassWd(0) shows and changes the user named here.
        VarsSubsFunc.mStrUsername = TxbUserName.Text.Trim
        Dim chgpasswd As New FrmChgPassWd(0)
        chgpasswd.ShowDialog()

    End Sub

    ''' <summary>
    ''' "Cardex": the Kardex entries of the picked user (FrmValidaciones type 2 reads Vars.mUsername).
    ''' </summary>
    Private Sub BtnUserCardex_Click(sender As Object, e As EventArgs) Handles BtnUserCardex.Click

        If String.IsNullOrWhiteSpace(TxbUserName.Text) Then
            Exit Sub
        End If

        Vars.mUsername = TxbUserName.Text.Trim
        If IsNumeric(TxbUserID.Text) Then
            Vars.mUserId = CInt(TxbUserID.Text)
        End If

        Dim FrmV As New FrmValidaciones(2)
        FrmV.ShowDialog()

    End Sub

#End Region

End Class
