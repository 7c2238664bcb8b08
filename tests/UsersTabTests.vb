Imports System.Windows.Forms

''' <summary>
''' The users tab (API users in SQL Server's Usuarios, or in the SQLite users table while
''' Vars.mMSSQL is False), through FrmMain as the program starts it.
''' </summary>
Public Class UsersTabTests

    ' ---- picking a row ----

    <Fact>
    Public Sub Picking_a_row_copies_the_user_into_the_group_and_enables_what_acts_on_it()
        ' With its defaults Fresh also writes the JWT file and creates the tables, so Grupos,
        ' Usuarios and UsuariosSucursales exist and are empty; the first row of each therefore
        ' gets id 1, which the expected "1" and "1 - Norte" below rely on.
        TestEnv.Fresh()
        SeedClients()
        Sql("INSERT INTO Grupos (Descripcion) VALUES ('Norte')")
        ' Every optional column is filled so that each box, check and label of the group has a
        ' known value to compare; ana becomes Usuarios id 1, the usuarioId used in the next
        ' insert.
        Sql("INSERT INTO Usuarios (usuario, password, nombre, email, rol, rol_id, cliente_cve, estado, ultimoAcceso, ultimoIpaddr, soloDatosHoy, usarRangoMinutos, rangoMinutos, apiUsuariosMod, apiGrupoId)
             VALUES ('ana@uno.test', 'x', 'Ana', 'ana@mail.test', 'mods', 4, '000202', 1, '2026-01-02 03:04:05', '10.1.2.3', 1, 1, 90, 1, 1)")
        ' These two branch rows are expected to show as "G:2  S:7  SU:2": two rows, 3 + 4
        ' sucursales, and an SU of 2, the larger of 2 and 0.
        Sql("INSERT INTO UsuariosSucursales (usuarioId, cliente, sucursales, SU) VALUES (1, '000202', 3, 2), (1, '000101', 4, 0)")
        ' Load runs here and fills DgvUsers; nothing is picked yet, so the group is still empty.
        Dim frm = OpenMain()

        ' The pick is a simulated mouse click on ana's cell, so the form's own click handling
        ' copies the row into the group.
        PickRow(frm, "ana@uno.test")

        Assert.Equal("1", frm.TxbUserID.Text)
        Assert.Equal("ana@uno.test", frm.TxbUserName.Text)
        Assert.Equal("Ana", frm.TxbUserFullName.Text)
        Assert.Equal("ana@mail.test", frm.TxbUserEmail.Text)
        Assert.Equal("mods", frm.CboUserRoles.Text)
        Assert.Equal("4", frm.TxbUserRolId.Text)
        ' The client combo shows the key and the trade name joined by " - ", while
        ' TxbUserClientName holds only the trade name from servicios.
        Assert.Equal("000202 - Tienda Dos", frm.CboUserClients.Text)
        Assert.Equal("Tienda Dos", frm.TxbUserClientName.Text)
        Assert.True(frm.ChkUserStatus.Checked)
        ' Only the year is checked, so the test does not depend on how the last access date is
        ' formatted.
        Assert.Contains("2026", frm.LblLast.Text)
        Assert.Equal("10.1.2.3", frm.LblIpAddr.Text)
        Assert.True(frm.ChkOnlyToday.Checked)
        Assert.True(frm.ChkMinutes.Checked)
        Assert.Equal("90", frm.TxbMinutes.Text)
        ' With usarRangoMinutos 1 the minutes box is expected to be editable as well as filled.
        Assert.True(frm.TxbMinutes.Enabled)
        Assert.True(frm.ChkApiUsers.Checked)
        ' The group combo text joins the group id and its Descripcion, here apiGrupoId 1 and
        ' Norte.
        Assert.Equal("1 - Norte", frm.CboGpos.Text)
        Assert.Equal("G:2  S:7  SU:2", frm.LblSucAd.Text)
        Assert.True(frm.TxbUserEmail.Enabled)
        For Each b In {frm.BtnSaveUsr, frm.BtnDelUser, frm.BtnUsersClear, frm.BtnResetUserPass, frm.BtnChangeUserPass,
                       frm.BtnTokensUser, frm.BtnUserCardex, frm.BtnApiUsers, frm.BtnSucAdicionales}
            ' The button name is passed as the message, so a failure names the button that stayed
            ' disabled.
            Assert.True(b.Enabled, b.Name)
        Next
        ' Every test closes its form; the next Fresh clears the connection pools and stops the
        ' previous server.
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_click_on_the_header_row_does_nothing()
        TestEnv.Fresh()
        ' Only usuario and rol are given, so the row is enough to fill the grid and to be clicked
        ' at.
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('ana', 'users')")
        Dim frm = OpenMain()

        ' A click on a column header, as a person makes it (Mono raises no CellClick for it)...
        ClickCell(frm.DgvUsers, 1, -1)
        ' ...and the CellClick that .NET raises for it, with RowIndex -1.
        GetType(FrmMain).GetMethod("DgvUsers_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(frm, {frm.DgvUsers, New DataGridViewCellEventArgs(1, -1)})

        ' Neither the simulated header click nor the handler called with RowIndex -1 may fill the
        ' group or unlock it; it stays as Load left it.
        Assert.Equal("", frm.TxbUserName.Text)
        Assert.False(frm.TxbUserEmail.Enabled)
        Assert.False(frm.BtnSaveUsr.Enabled)
        Assert.False(frm.BtnDelUser.Enabled)
        frm.Close()
    End Sub

    ' ---- new, clear ----

    <Fact>
    Public Sub New_gives_an_empty_editable_group_with_the_clients_and_save()
        TestEnv.Fresh()
        SeedClients()
        Sql("INSERT INTO Usuarios (usuario, nombre, rol) VALUES ('ana', 'Ana', 'users')")
        Dim frm = OpenMain()
        ' A user is picked first, so New must wipe values that were really there, not just start
        ' from an empty group.
        PickRow(frm, "ana")

        ' New is expected to clear the group, unlock it, offer Save and keep disabled every button
        ' that needs a saved user.
        frm.BtnUsersAddNew.PerformClick()

        Assert.Equal("", frm.TxbUserID.Text)
        Assert.Equal("", frm.TxbUserName.Text)
        Assert.Equal("", frm.TxbUserFullName.Text)
        Assert.True(frm.TxbUserName.Enabled)
        ' Two seeded clients give three items, and index 1 is 000101 and index 2 is 000202, so the
        ' first item is not a client.
        Assert.Equal(3, frm.CboUserClients.Items.Count)
        Assert.True(frm.BtnSaveUsr.Enabled)
        Assert.False(frm.BtnDelUser.Enabled)
        Assert.False(frm.BtnResetUserPass.Enabled)
        Assert.False(frm.BtnTokensUser.Enabled)
        ' A new user: the chosen client proposes its user name and name.
        frm.CboUserClients.SelectedIndex = 1
        ' The proposed user name is built from the chosen client key, 000101, followed by a fixed
        ' domain.
        Assert.Equal("000101@empresa.example", frm.TxbUserName.Text)
        Assert.Equal("Tienda Uno", frm.TxbUserFullName.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub New_with_a_client_that_has_no_trade_name_leaves_the_name_empty()
        TestEnv.Fresh()
        ' A servicios table that, unlike the one the program creates, lets the trade name be NULL.
        Sql("DROP TABLE servicios")
        ' The recreated table starts empty, so the single insert below is the only client and
        ' lands at combo index 1.
        Sql("CREATE TABLE servicios (id INT IDENTITY(1,1) PRIMARY KEY, cliente_cve NVARCHAR(20) NOT NULL, nombre NVARCHAR(200), nombreComercial NVARCHAR(200), rfc NVARCHAR(20), reportesURL NVARCHAR(300))")
        ' nombreComercial is NULL here while rfc and reportesURL are empty strings.
        Sql("INSERT INTO servicios (cliente_cve, nombre, nombreComercial, rfc, reportesURL) VALUES ('000101', 'Tienda Uno SA', NULL, '', '')")
        Dim frm = OpenMain()

        frm.BtnUsersAddNew.PerformClick()
        frm.CboUserClients.SelectedIndex = 1

        ' With a NULL trade name the combo keeps the key and the separator with nothing after it.
        Assert.Equal("000101 - ", frm.CboUserClients.Text)
        ' No user name is proposed from such a client, and the full name is left empty too.
        Assert.Equal("", frm.TxbUserName.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub The_minutes_box_takes_a_key_after_pasted_text()
        TestEnv.Fresh()
        Sql("INSERT INTO Usuarios (usuario, rol, soloDatosHoy, usarRangoMinutos, rangoMinutos) VALUES ('ana', 'users', 1, 1, 90)")
        Dim frm = OpenMain()
        PickRow(frm, "ana")

        ' "abc" is not a number and "99999999999" is beyond the Int32 range; each is set as pasted
        ' text and then followed by a typed '1' through OnKeyPress.
        For Each pasted In {"abc", "99999999999"}
            frm.TxbMinutes.Text = pasted
            GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.TxbMinutes, {New KeyPressEventArgs("1"c)})
        Next

        ' Only the result after the second paste is checked: whatever was pasted, the box must end
        ' at 1440 rather than throw or keep the text.
        Assert.Equal("1440", frm.TxbMinutes.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Clear_empties_and_locks_the_group_with_the_buttons_as_after_load()
        TestEnv.Fresh()
        SeedClients()
        ' The user has a client, so TxbUserClientName is filled before Clear and its emptying can
        ' be seen.
        Sql("INSERT INTO Usuarios (usuario, nombre, rol, cliente_cve) VALUES ('ana', 'Ana', 'users', '000101')")
        Dim frm = OpenMain()
        PickRow(frm, "ana")

        frm.BtnUsersClear.PerformClick()

        Assert.Equal("", frm.TxbUserID.Text)
        Assert.Equal("", frm.TxbUserName.Text)
        Assert.Equal("", frm.TxbUserClientName.Text)
        ' Clear leaves no role selected rather than selecting the first one.
        Assert.Equal(-1, frm.CboUserRoles.SelectedIndex)
        Assert.False(frm.TxbUserEmail.Enabled)
        Assert.False(frm.ChkUserStatus.Enabled)
        ' Only New and Clear stay usable, as after Load; every button that acts on a picked user
        ' is locked.
        Assert.True(frm.BtnUsersAddNew.Enabled)
        Assert.True(frm.BtnUsersClear.Enabled)
        For Each b In {frm.BtnSaveUsr, frm.BtnDelUser, frm.BtnResetUserPass, frm.BtnChangeUserPass,
                       frm.BtnTokensUser, frm.BtnUserCardex, frm.BtnApiUsers, frm.BtnSucAdicionales}
            Assert.False(b.Enabled, b.Name)
        Next
        frm.Close()
    End Sub

    ' ---- save ----

    <Fact>
    Public Sub Saving_new_users_inserts_and_lists_them_with_the_client_key_as_password()
        TestEnv.Fresh()
        SeedClients()
        Dim frm = OpenMain()

        ' Client index 1 is 000101 and index 2 is 000202, so each new user gets a different
        ' client.
        NewUser(frm, "ana", "Ana", "mods", 1)
        NewUser(frm, "beto", "Beto", "users", 2)

        ' The grid is reloaded after each save and LblCountR follows its row count.
        Assert.Equal(2, frm.DgvUsers.Rows.Count)
        Assert.Equal("2", frm.LblCountR.Text)
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM Usuarios")))
        ' A new users-role user is expected with rol_id 2 and with estado and soloDatosHoy set to
        ' 1 although the group never set them.
        Assert.Equal("Beto|users|2|000202|1|1", Sql("SELECT nombre || '|' || rol || '|' || rol_id || '|' || cliente_cve || '|' || estado || '|' || soloDatosHoy FROM Usuarios WHERE usuario = 'beto'"))
        ' The password of a new user is the key of its client, so beto can log in with 000202.
        Assert.True(CheckUserPass("beto", "000202"))
        ' The saved user stays picked.
        Assert.Equal(CStr(Sql("SELECT id FROM Usuarios WHERE usuario = 'beto'")), frm.TxbUserID.Text)
        Assert.True(frm.BtnDelUser.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Saving_a_picked_user_updates_its_row_with_what_the_group_shows()
        TestEnv.Fresh()
        SeedClients()
        Sql("INSERT INTO Grupos (Descripcion) VALUES ('Norte')")
        ' The stored password "keep" lets the test see that saving the group never touches the
        ' password column.
        Sql("INSERT INTO Usuarios (usuario, password, nombre, rol, rol_id, cliente_cve) VALUES ('ana', 'keep', 'Ana', 'users', 2, '000101')")
        Dim frm = OpenMain()
        PickRow(frm, "ana")

        frm.TxbUserFullName.Text = "Ana Maria"
        frm.TxbUserEmail.Text = "ana@mail.test"
        ' admins is expected to be stored with rol_id 9; the rol_id goes with the chosen role, not
        ' with what the id box showed.
        frm.CboUserRoles.SelectedItem = "admins"
        frm.CboUserClients.SelectedIndex = 2
        frm.ChkUserStatus.Checked = False
        frm.ChkOnlyToday.Checked = True
        frm.ChkMinutes.Checked = True
        frm.TxbMinutes.Text = "30"
        frm.ChkApiUsers.Checked = True
        ' Index 1 of the group combo is Norte, so apiGrupoId becomes 1.
        frm.CboGpos.SelectedIndex = 1
        frm.BtnSaveUsr.PerformClick()

        ' The fields follow the SELECT: name, email, role, rol_id, client, estado, soloDatosHoy,
        ' range flag, minutes, API flag, group id, password.
        Assert.Equal("Ana Maria|ana@mail.test|admins|9|000202|0|1|1|30|1|1|keep",
                     Sql("SELECT nombre || '|' || email || '|' || rol || '|' || rol_id || '|' || cliente_cve || '|' || estado || '|' || soloDatosHoy || '|' ||
                          usarRangoMinutos || '|' || rangoMinutos || '|' || apiUsuariosMod || '|' || apiGrupoId || '|' || password FROM Usuarios WHERE usuario = 'ana'"))
        ' A picked user is updated in place; no second row is inserted.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM Usuarios")))
        ' The group still shows the edited values after the save and the grid reload.
        Assert.Equal("Ana Maria", frm.TxbUserFullName.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Saving_a_new_user_with_a_taken_name_is_refused()
        TestEnv.Fresh()
        ' The stored name is "Ana" and the new one "ana", so the taken-name check must not depend
        ' on letter case.
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('Ana', 'users')")
        Dim frm = OpenMain()

        Dim shown As Integer = 0
        ' Every modal dialog is counted and closed; client 0 leaves the combo as New set it.
        WithDialogs(Of Form)(Sub() NewUser(frm, "ana", "Otra", "users", 0), Sub(f) shown += 1)

        ' Exactly one dialog, the refusal, is expected, and no row is added.
        Assert.Equal(1, shown)
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM Usuarios")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub In_SQLite_mode_new_picked_and_deleted_users_are_the_SQLite_users_table()
        TestEnv.Fresh()
        ' The SQLite database is created first so that its users table can be seeded before the
        ' form loads.
        Create_db(False)
        SqliteScalar("INSERT INTO users (username, email, role, roleid, status, lastipaddr) VALUES ('zoe', 'zoe@mail.test', 'users', 2, 1, '10.0.0.9')")
        ' mMSSQL is shared module state read by the form, so it is set before OpenMain and
        ' restored in Finally, or every later test would run against SQLite.
        Vars.mMSSQL = False
        Try
            Dim frm = OpenMain()
            ' The grid lists the SQLite users table, not Usuarios.
            Assert.Equal(1, frm.DgvUsers.Rows.Count)

            NewUser(frm, "ana", "", "mods", 0)
            Assert.Equal(2, frm.DgvUsers.Rows.Count)
            ' In this mode a new mods user is stored with roleid 4 and status 1.
            Assert.Equal("ana|mods|4|1", SqliteScalar("SELECT username || '|' || role || '|' || roleid || '|' || status FROM users WHERE username = 'ana'"))
            ' Its password is stored as the SHA256 hash of an empty string, which
            ' SimpleHash.VerifyHash checks.
            Assert.True(SimpleHash.VerifyHash("", "SHA256", CStr(SqliteScalar("SELECT password FROM users WHERE username = 'ana'"))))
            ' Password change, API users and the full name stay locked, since this mode does not
            ' use them.
            Assert.False(frm.BtnChangeUserPass.Enabled)
            Assert.False(frm.BtnApiUsers.Enabled)
            Assert.False(frm.TxbUserFullName.Enabled)

            ' The SQLite grid names its user column "username", so PickRow is told which column to
            ' search.
            PickRow(frm, "zoe", "username")
            Assert.Equal("zoe@mail.test", frm.TxbUserEmail.Text)
            Assert.Equal("users", frm.CboUserRoles.Text)
            Assert.Equal("10.0.0.9", frm.LblIpAddr.Text)
            frm.TxbUserEmail.Text = "zoe@new.test"
            frm.BtnSaveUsr.PerformClick()
            Assert.Equal("zoe@new.test", SqliteScalar("SELECT email FROM users WHERE username = 'zoe'"))
            ' Updating zoe must not add a row, so the grid still has two.
            Assert.Equal(2, frm.DgvUsers.Rows.Count)

            frm.BtnDelUser.PerformClick()
            Assert.Equal(0L, CLng(SqliteScalar("SELECT COUNT(*) FROM users WHERE username = 'zoe'")))
            Assert.Equal(1, frm.DgvUsers.Rows.Count)
            ' In this mode delete only touches SQLite; Usuarios stays empty.
            Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Usuarios")))
            frm.Close()
        Finally
            Vars.mMSSQL = True
        End Try
    End Sub

    ' ---- delete ----

    <Fact>
    Public Sub Delete_removes_the_picked_user()
        TestEnv.Fresh()
        ' Two users, so the test can show only the picked one is removed.
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('ana', 'users'), ('beto', 'users')")
        Dim frm = OpenMain()
        PickRow(frm, "ana")

        frm.BtnDelUser.PerformClick()
        ' group_concat joins the names that remain, which must be just beto.
        Assert.Equal("beto", Sql("SELECT group_concat(usuario) FROM Usuarios"))
        Assert.Equal(1, frm.DgvUsers.Rows.Count)
        ' After the delete the group is cleared and locked again.
        Assert.Equal("", frm.TxbUserName.Text)
        Assert.False(frm.BtnDelUser.Enabled)
        frm.Close()
    End Sub

    ' ---- password ----

    <Fact>
    Public Sub Clearing_the_password_lets_FrmChgPassWd_take_an_empty_old_one()
        TestEnv.Fresh()
        SeedClients()
        Dim frm = OpenMain()
        ' Client index 1 makes the password 000101, so an empty password does not verify yet.
        NewUser(frm, "ana", "Ana", "users", 1)
        Assert.False(CheckUserPass("ana", ""))

        ' Any message box the reset opens is closed by WithDialogs.
        WithDialogs(Of Form)(Sub() frm.BtnResetUserPass.PerformClick())
        Assert.True(CheckUserPass("ana", ""))

        Dim shownUser As String = Nothing, wrongError As String = Nothing
        ' The inspect action runs on the open dialog: first a wrong old password, then an empty
        ' one, which after the reset is the right one.
        WithDialogs(Of FrmChgPassWd)(Sub() frm.BtnChangeUserPass.PerformClick(),
              Sub(c)
                  shownUser = c.TxbCurrentUser.Text
                  c.txbOldPass.Text = "wrong"
                  c.txbNewPass.Text = "Nueva#1"
                  c.txbRetypePass.Text = "Nueva#1"
                  c.BtnChgPass.PerformClick()
                  ' The error is read right after the failed attempt, before the second attempt
                  ' can change it.
                  wrongError = c.ErrorProvider1.GetError(c.txbOldPass)
                  c.txbOldPass.Text = ""
                  c.BtnChgPass.PerformClick()
              End Sub)

        Assert.Equal("ana", shownUser)
        ' The wrong attempt must set exactly this error on the old password box.
        Assert.Equal("Contraseña Equivocada!!", wrongError)
        ' Only the second attempt changes the password.
        Assert.True(CheckUserPass("ana", "Nueva#1"))
        frm.Close()
    End Sub

    ' ---- dialogs for the picked user ----

    <Fact>
    Public Sub Tokens_open_on_the_picked_users_tokens()
        TestEnv.Fresh()
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('ana', 'users'), ('beto', 'users')")
        Create_db(False)
        ' Token rows for userid 1 and userid 2 (twice), so the dialog can be shown to list only
        ' the picked user's rows.
        SqliteScalar("INSERT INTO tokens (userid, ipaddr, refresh_token, status, date) VALUES (1, '10.0.0.1', 'a', 1, '2026-01-02 03:04:05'), (2, '10.0.0.2', 'b', 1, '2026-01-02 03:04:05'), (2, '10.0.0.3', 'c', 1, '2026-01-02 03:04:05')")
        Dim frm = OpenMain()
        ' beto is Usuarios id 2, the userid of two tokens.
        PickRow(frm, "beto")

        Dim rows As Integer = -1, user As String = Nothing
        WithDialogs(Of FrmTokens)(Sub() frm.BtnTokensUser.PerformClick(),
              Sub(t)
                  rows = t.DGVTokens.Rows.Count
                  user = t.TxbUsername.Text
              End Sub)

        ' Two rows, both beto's; ana's token must not appear.
        Assert.Equal(2, rows)
        Assert.Equal("beto", user)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Cardex_lists_the_picked_users_Kardex_entries()
        TestEnv.Fresh()
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('ana', 'users'), ('beto', 'users')")
        ' Two entries are for ana (id 1) and one is for beto (id 2).
        AddToCardex("/api/users", "GET", "200", "ok", "1", "ana", "")
        AddToCardex("/api/users", "GET", "200", "ok", "2", "beto", "")
        AddToCardex("/api/clients", "GET", "200", "ok", "1", "ana", "")
        Dim frm = OpenMain()
        PickRow(frm, "ana")

        Dim count As String = Nothing
        WithDialogs(Of FrmValidaciones)(Sub() frm.BtnUserCardex.PerformClick(), Sub(v) count = v.LblCount.Text)

        ' The button caption must read Cardex.
        Assert.Equal("Cardex", frm.BtnUserCardex.Text)
        ' The dialog counts only ana's two entries.
        Assert.Equal("2", count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Api_users_open_for_the_picked_user_with_a_group_from_the_Groups_tab()
        TestEnv.Fresh()
        SeedClients()
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('ana', 'users')")
        Dim frm = OpenMain()
        ' Three clicks on the same label are expected to reveal the Groups tab before it is
        ' selected.
        ClickOn(frm.LblPath) : ClickOn(frm.LblPath) : ClickOn(frm.LblPath)
        frm.Swagger_Tabs.SelectedTab = frm.TbGrupos
        frm.TxbGroupDescripcion.Text = "Norte"
        ' Norte is added through the Groups tab itself, becoming Grupos id 1.
        frm.BtnGroupAdd.PerformClick()
        ' The users tab is selected again so DgvUsers cells are displayed; ClickCell fails on a
        ' cell that is not shown.
        frm.Swagger_Tabs.SelectedTab = frm.TbUsers
        PickRow(frm, "ana")
        ' Index 1 must already be the group just added on the other tab.
        frm.CboGpos.SelectedIndex = 1

        Dim userId As String = Nothing, groupId As String = Nothing, groupDesc As String = Nothing
        WithDialogs(Of FrmApiUsuarios)(Sub() frm.BtnApiUsers.PerformClick(),
              Sub(a)
                  userId = a.TxbUserID.Text
                  groupId = a.TxbGrupoId.Text
                  groupDesc = a.TxbGrupoDesc.Text
                  ' Index 2 is 000202, the client the dialog should write to GruposClientes.
                  a.CboApiClients.SelectedIndex = 2
                  a.BtnAddClient.PerformClick()
              End Sub)

        Assert.Equal("1", userId)
        Assert.Equal("1", groupId)
        Assert.Equal("Norte", groupDesc)
        ' The row ties the user name, the chosen group id and the client key together.
        Assert.Equal("ana|1|000202", Sql("SELECT usuario || '|' || grupoId || '|' || clienteId FROM GruposClientes"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Api_users_add_pick_delete_and_toggle_reload_the_clients_grid_in_place()
        Dim frm = OpenApiUsers()
        Dim rows As New List(Of Integer), errors As New List(Of Exception)
        ' Where the program would end, the exception is kept and the test goes on to fail.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        ' The handler is removed after the dialog so later tests do not feed this list.
        AddHandler Application.ThreadException, onError
        WithDialogs(Of FrmApiUsuarios)(Sub() frm.BtnApiUsers.PerformClick(),
              Sub(a)
                  ' Indexes 1 and 2 add 000101 and 000202, giving two rows.
                  For Each i In {1, 2}
                      a.CboApiClients.SelectedIndex = i
                      a.BtnAddClient.PerformClick()
                  Next
                  rows.Add(a.DgvApiSucs.Rows.Count)
                  ' Widened by the user, the description scrolls the grid sideways when picked.
                  a.DgvApiSucs.Columns("descripcionCliente").Width = 600
                  ' The cell is made current before the click, so the click lands on a cell that
                  ' is already current.
                  a.DgvApiSucs.CurrentCell = a.DgvApiSucs.Rows(0).Cells("descripcionCliente")
                  ClickCell(a.DgvApiSucs, a.DgvApiSucs.Columns("descripcionCliente").Index, 0)
                  ' Row 0 is 000101, so only 000202 is left in GruposClientes.
                  a.BtnDel.PerformClick()
                  ' DoEvents lets the grid reload finish before the rows are counted.
                  Application.DoEvents()
                  rows.Add(a.DgvApiSucs.Rows.Count)
                  ' Ticking the box in the dialog is expected to store apiUsuariosMod 1 for ana.
                  a.ChkApiUsers.Checked = True
                  Application.DoEvents()
              End Sub)
        RemoveHandler Application.ThreadException, onError

        Assert.Empty(errors)
        ' Two rows after the adds, one after the delete.
        Assert.Equal({2, 1}, rows)
        Assert.Equal("000202", Sql("SELECT group_concat(clienteId) FROM GruposClientes"))
        Assert.Equal(1L, CLng(Sql("SELECT apiUsuariosMod FROM Usuarios")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Api_users_save_a_typed_key_after_a_combo_pick()
        Dim frm = OpenApiUsers()
        WithDialogs(Of FrmApiUsuarios)(Sub() frm.BtnApiUsers.PerformClick(),
              Sub(a)
                  ' The combo pick adds 000101 first.
                  a.CboApiClients.SelectedIndex = 1
                  a.BtnAddClient.PerformClick()
                  ' The typed key must be added, not the earlier combo pick again.
                  a.TxbApiClients.Text = "000202"
                  a.BtnAddClient.PerformClick()
              End Sub)

        ' Both keys are stored, in the order they were added.
        Assert.Equal("000101,000202", Sql("SELECT group_concat(clienteId) FROM GruposClientes"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Additional_branches_open_for_the_picked_user()
        TestEnv.Fresh()
        Sql("INSERT INTO Usuarios (usuario, rol) VALUES ('ana', 'users'), ('beto', 'users')")
        Dim frm = OpenMain()
        ' beto is Usuarios id 2, the usuarioId the remaining row must have.
        PickRow(frm, "beto")

        ' The branches dialog is not modal, so it is found among the open forms; Single fails if
        ' none or more than one is open.
        frm.BtnSucAdicionales.PerformClick()
        Application.DoEvents()
        Dim suc = Application.OpenForms.OfType(Of FrmSucAdicionales)().Single()
        Assert.Equal("2 - beto", suc.LblUser.Text)
        ' Two rows for client 000101, with 5 and 3 branches and SU 1 each.
        For Each n In {"5", "3"}
            suc.TxbCliente.Text = "000101"
            suc.TxbSucursales.Text = n
            suc.TxbSU.Text = "1"
            suc.BtnAdd.PerformClick()
        Next
        ' FrmMain's label is updated while the dialog is still open: 2 rows, 5 + 3 = 8, SU 1.
        Assert.Equal("G:2  S:8  SU:1", frm.LblSucAd.Text)
        ' A cell click on row 0 picks the first row added, the one with 5 branches.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(suc.DgvSuc, {New DataGridViewCellEventArgs(0, 0)})
        suc.BtnDel.PerformClick()
        suc.Close()

        ' After the delete one row remains: G:1, S:3, SU:1.
        Assert.Equal("G:1  S:3  SU:1", frm.LblSucAd.Text)
        ' The remaining row still belongs to beto.
        Assert.Equal(2L, CLng(Sql("SELECT usuarioId FROM UsuariosSucursales")))
        frm.Close()
    End Sub

    ' ---- helpers ----

    ''' <summary>
    ''' FrmMain with user ana picked and group Norte chosen, ready for "Api Usuarios".
    ''' </summary>
    Private Shared Function OpenApiUsers() As FrmMain
        TestEnv.Fresh()
        SeedClients()
        Sql("INSERT INTO Grupos (Descripcion) VALUES ('Norte')")
        ' apiUsuariosMod starts at 0, so a stored 1 shows the dialog's checkbox was saved.
        Sql("INSERT INTO Usuarios (usuario, rol, apiUsuariosMod) VALUES ('ana', 'users', 0)")
        Dim frm = OpenMain()
        PickRow(frm, "ana")
        ' Index 1 is Norte, group id 1.
        frm.CboGpos.SelectedIndex = 1
        Return frm
    End Function

    Private Shared Sub SeedClients()
        ' Two clients in key order, which the tests reach as combo indexes 1 and 2.
        Sql("INSERT INTO servicios (cliente_cve, nombre, nombreComercial) VALUES ('000101', 'Tienda Uno SA', 'Tienda Uno'), ('000202', 'Tienda Dos SA', 'Tienda Dos')")
    End Sub

    ''' <summary>
    ''' New, the group filled as a person would (client by its index in the combo), Save.
    ''' </summary>
    Private Shared Sub NewUser(frm As FrmMain, user As String, name As String, role As String, client As Integer)
        frm.BtnUsersAddNew.PerformClick()
        ' The saves in the tests find their rows by this name, so it must survive the client
        ' choice below.
        frm.TxbUserName.Text = user
        If client > 0 Then frm.CboUserClients.SelectedIndex = client
        ' The full name is set after the client choice, so the given name, even an empty one,
        ' replaces any name proposed from the client.
        frm.TxbUserFullName.Text = name
        frm.CboUserRoles.SelectedItem = role
        frm.BtnSaveUsr.PerformClick()
    End Sub

    ''' <summary>
    ''' A click on the grid's row of the user.
    ''' </summary>
    Private Shared Sub PickRow(frm As FrmMain, user As String, Optional column As String = "usuario")
        ' Cell values are trimmed before comparing; First throws if no row holds the user.
        Dim row = frm.DgvUsers.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(column).Value).Trim = user)
        ' The click goes to the searched column of that row.
        ClickCell(frm.DgvUsers, frm.DgvUsers.Columns(column).Index, row.Index)
    End Sub

    ''' <summary>
    ''' A left click in the middle of a shown cell (row -1: the column's header).
    ''' </summary>
    Private Shared Sub ClickCell(dgv As DataGridView, column As Integer, row As Integer)
        ' With cutOverflow False the whole cell rectangle is returned; it is empty when the cell
        ' is not displayed, for example on a hidden tab.
        Dim rect = dgv.GetCellDisplayRectangle(column, row, False)
        Assert.False(rect.IsEmpty, "cell not shown")
        ' The middle of the cell comes from integer halves: a cell at X 10 with width 101 is
        ' clicked at X 60.
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, rect.X + rect.Width \ 2, rect.Y + rect.Height \ 2, 0)
        ' Down, up, then click, in the order a real left click raises them.
        For Each name In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
            GetType(DataGridView).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {args})
        Next
        ' DoEvents lets anything the click queued on the message loop run before the test asserts.
        Application.DoEvents()
    End Sub

End Class
