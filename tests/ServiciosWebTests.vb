Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq

''' <summary>
''' ServiciosWeb's login, settings, Swagger, tokens, Kardex, IIS, groups and hidden tabs,
''' through FrmMain as the program starts it.
''' </summary>
Public Class ServiciosWebTests

    ''' <summary>
    ''' Reads the cfg file afresh on each call, so asserts see what the form last wrote.
    ''' </summary>
    Private Function Cfg() As JObject
        Return JObject.Parse(File.ReadAllText(mPathCfgFile))
    End Function

    <Fact>
    Public Sub First_start_writes_the_default_cfg_and_the_login_refuses_a_wrong_password()
        TestEnv.Fresh()
        ' Without the cfg file, OpenMain takes the first-start path: it writes the default cfg and
        ' then asks for the password.
        File.Delete(mPathCfgFile)
        Dim tries As New List(Of String) From {"wrong", "CHANGE_ME_DEFAULT_PASSWORD"}
        Dim messages As Integer = 0
        Dim frm As FrmMain = Nothing
        ' Each login dialog gets the next password from tries and is submitted. Any other dialog
        ' counts as a message.
        WithDialogs(Of Form)(Sub() frm = OpenMain(),
                             Sub(f)
                                 If TypeOf f Is FrmLogin Then
                                     CType(f, FrmLogin).TxbPassword.Text = tries(0)
                                     tries.RemoveAt(0)
                                     CType(f, FrmLogin).BtnOk.PerformClick()
                                 Else
                                     messages += 1
                                 End If
                             End Sub)
        ' An empty tries list means two logins were shown. The wrong password gave exactly one
        ' message, and the default password let the form open as admin.
        Assert.Empty(tries)
        Assert.Equal(1, messages)
        ' The cfg keeps the password as a SHA256 hash, which SimpleHash.VerifyHash checks.
        Assert.True(SimpleHash.VerifyHash("CHANGE_ME_DEFAULT_PASSWORD", "SHA256", Cfg()("Password").ToString))
        Assert.Equal("admin", Cfg()("LastUser").ToString)
        Assert.True(frm.Visible)
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnMainPassword_changes_the_tools_password_only_with_the_right_old_one()
        TestEnv.Fresh()
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbJWT)
        ' "bad" is tried first and refused, so the hash still fails to verify the new password.
        ' The empty old password is then accepted, and only that pass writes the new hash.
        For Each oldPass In {"bad", ""}
            WithDialogs(Of FrmChgPassWd)(Sub() frm.BtnMainPassword.PerformClick(),
                                         Sub(d)
                                             d.txbOldPass.Text = oldPass
                                             d.txbNewPass.Text = "Nueva#1"
                                             d.txbRetypePass.Text = "Nueva#1"
                                             d.BtnChgPass.PerformClick()
                                         End Sub)
            Assert.Equal(oldPass = "", SimpleHash.VerifyHash("Nueva#1", "SHA256", Cfg()("Password").ToString))
        Next
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnGetPath_saves_the_chosen_API_folder_and_opens_it()
        TestEnv.Fresh()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced").Close()
        ' TrimEnd drops the final "/" so GetDirectoryName returns ApiFolder's parent. That puts
        ' api2 beside ApiFolder, not inside it.
        Dim other As String = Path.Combine(Path.GetDirectoryName(ApiFolder.TrimEnd("/"c)), "api2")
        Directory.CreateDirectory(other)
        Dim frm = OpenMain()
        frm.TxbPath.Text = other
        ' The dialog's AcceptButton takes the folder already typed into TxbPath.
        WithDialogs(Of Form)(Sub() frm.BtnGetPath.PerformClick(),
                             Sub(f) f.AcceptButton.PerformClick())
        ' The folder is saved with a trailing backslash, and its Data folder gets a new
        ' PdvData.db.
        Assert.Equal(other & "\", Cfg()("Path").ToString)
        Assert.Equal(other & "\", frm.TxbPath.Text)
        Assert.True(File.Exists(Path.Combine(other, "Data", "PdvData.db")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Abrir_creates_the_SQLite_file_and_the_SQL_Server_tables_and_fills_the_grids()
        ' The test starts with no SQL Server tables and deletes the SQLite file after the form
        ' opens. Abrir must then create the five named SQLite tables and the seven SQL Server
        ' tables.
        TestEnv.Fresh(withTables:=False)
        Dim frm = OpenMain()
        File.Delete(mStrSQLiteDataDBFile)
        Sql("INSERT INTO Usuarios (usuario, nombre) VALUES ('ana', 'Ana')")
        frm.BtnRead.PerformClick()
        Assert.Equal(5L, CLng(SqliteScalar("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name IN ('params', 'users', 'swagger', 'tokens', 'kardex')")))
        Assert.Equal(7, CInt(Sql("SELECT COUNT(*) FROM sys.tables")))
        Assert.Equal(1, frm.DgvUsers.Rows.Count)
        ' The server field shows the host and port joined by a comma, SQL Server's form.
        Assert.Equal("127.0.0.1," & Port, frm.TxbSQLSvcServer.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub JWT_defaults_then_edited_secret_and_minutes_are_saved_to_the_file_and_SQLite()
        ' No JWT parameters file exists at the start. Dialogs shown while the form opens are
        ' dismissed by WithDialogs.
        TestEnv.Fresh(withJwtFile:=False)
        Dim frm As FrmMain = Nothing
        WithDialogs(Of Form)(Sub() frm = OpenMain())
        ShowHiddenTabs(frm, frm.TbJWT)
        ' The defaults name no server the users can be read from yet: Getusers says so.
        WithDialogs(Of Form)(Sub() frm.BtnDefaultJWT.PerformClick())
        ' The defaults write a 128-character secret and 5 minutes.
        Dim jwt = JObject.Parse(File.ReadAllText(mStrJWTParametersFile))
        Assert.Equal(128, jwt("JWT_SECRET_KEY").ToString.Length)
        Assert.Equal(5, CInt(jwt("JWT_EXPIRE_MINUTES")))

        ' ChkWebCfg is checked here and must be unchecked after the save.
        frm.ChkWebCfg.Checked = True
        Dim oldSecret = frm.TxbSecretKey.Text
        ' BtnGenRandomBytes must replace the secret. BtnSaveJwt then writes the secret and minutes
        ' to the file and the debug flag to params.
        frm.BtnGenRandomBytes.PerformClick()
        Dim newSecret = frm.TxbSecretKey.Text
        Assert.NotEqual(oldSecret, newSecret)
        frm.TxbExpireMinutes.Text = "30"
        frm.ChkDebug.Checked = True
        frm.BtnSaveJwt.PerformClick()
        jwt = JObject.Parse(File.ReadAllText(mStrJWTParametersFile))
        Assert.Equal(newSecret, jwt("JWT_SECRET_KEY").ToString)
        Assert.Equal(30, CInt(jwt("JWT_EXPIRE_MINUTES")))
        Assert.Equal(1L, CLng(SqliteScalar("SELECT debug FROM params WHERE id = 1")))
        Assert.False(frm.ChkWebCfg.Checked)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Swagger_settings_are_saved_and_read_back_on_Abrir()
        TestEnv.Fresh()
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbSwagger)
        frm.TxbSwaggerTitle.Text = "Mi API"
        ' Only the title needs BtnSaveCfgSwagger: the two checkboxes are stored as soon as they
        ' change, as the reads right after them show.
        WithDialogs(Of Form)(Sub() frm.BtnSaveCfgSwagger.PerformClick())
        frm.ChkAccessControl.Checked = True
        frm.ChkSwagModels.Checked = True
        Assert.Equal("Mi API", SqliteScalar("SELECT SwaggerTitle FROM params WHERE id = 1"))
        Assert.Equal(1L, CLng(SqliteScalar("SELECT swagAuth FROM params WHERE id = 1")))
        Assert.Equal(1L, CLng(SqliteScalar("SELECT swagModel FROM params WHERE id = 1")))
        ' Clearing the title and pressing Abrir shows that the values come back from SQLite.
        frm.TxbSwaggerTitle.Text = ""
        frm.BtnRead.PerformClick()
        Assert.Equal("Mi API", frm.TxbSwaggerTitle.Text)
        Assert.True(frm.ChkAccessControl.Checked)
        Assert.True(frm.ChkSwagModels.Checked)
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_new_Swagger_user_is_saved_and_listed_but_not_without_a_name()
        TestEnv.Fresh()
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbSwagger)
        ' The empty name goes first and must save nothing. swag1 is then saved as active, giving
        ' one row in the table and one in the grid.
        For Each name In {"", "swag1"}
            frm.BtnAddNewSwagger.PerformClick()
            frm.TxbUserNameSwagger.Text = name
            frm.BtnSaveSwagger.PerformClick()
        Next
        Assert.Equal(1L, CLng(SqliteScalar("SELECT COUNT(*) FROM swagger WHERE username = 'swag1' AND status = 1")))
        Assert.Equal(1, frm.DgvUsersSw.Rows.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Tokens_lists_every_users_tokens_and_deactivates_them()
        TestEnv.Fresh()
        ' Create_db(False) makes the SQLite tables before the two tokens of userid 1 are inserted,
        ' one active and one inactive.
        Sql("INSERT INTO Usuarios (usuario) VALUES ('ana')")
        Create_db(False)
        SqliteScalar("INSERT INTO tokens (userid, ipaddr, refresh_token, status, date) VALUES (1, '10.0.0.1', 'tk1', 1, '2026-01-02 03:04:05'), (1, '10.0.0.2', 'tk2', 0, '2026-01-02 03:04:05')")
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbJWT)
        Dim rows As Integer = -1
        WithDialogs(Of FrmTokens)(Sub() frm.BtnTokensAll.PerformClick(),
                                  Sub(t)
                                      rows = t.DGVTokens.Rows.Count
                                      t.BtnDel.PerformClick()
                                  End Sub)
        ' The list includes the inactive token. BtnDel leaves no token active.
        Assert.Equal(2, rows)
        Assert.Equal(0L, CLng(SqliteScalar("SELECT COUNT(*) FROM tokens WHERE status = 1")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Cardex_buttons_list_what_the_library_wrote_newest_first()
        TestEnv.Fresh()
        Dim api As New Manager
        ' Each GetUsers call leaves a kardex row for its uri, and these are the rows the two
        ' buttons list.
        api.GetUsers("127.0.0.1", "g", "/api/users", "1", "ana", "GET")
        api.GetUsers("127.0.0.1", "g", "/swagger/users", "1", "ana", "GET")
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbJWT)
        Dim uris As New List(Of String)
        WithDialogs(Of FrmValidaciones)(Sub() frm.BtnValidations.PerformClick(),
                                        Sub(v) uris.AddRange(v.DgvKardex.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("uri").Value.ToString)))
        ' Newest first, so the second call's uri leads. BtnSwagger lists only the Swagger uri.
        Assert.Equal({"/swagger/users", "/api/users"}, uris)
        uris.Clear()
        frm.Swagger_Tabs.SelectedTab = frm.TbSwagger
        WithDialogs(Of FrmValidaciones)(Sub() frm.BtnSwagger.PerformClick(),
                                        Sub(v) uris.AddRange(v.DgvKardex.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("uri").Value.ToString)))
        Assert.Equal({"/swagger/users"}, uris)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Reiniciar_IIS_runs_iisreset_and_shows_what_it_printed()
        TestEnv.Fresh()
        ' The stubs folder four levels above the test binaries goes first on PATH, joined with ":"
        ' as on Unix, so iisreset is found there.
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbJWT)
        Dim output As String = ""
        WithDialogs(Of FrmIIS)(Sub() frm.BtnResetIIS.PerformClick(),
                               Sub(d)
                                   d.BtnReset.PerformClick()
                                   output = d.TxbOutput.Text
                               End Sub)
        ' FrmIIS shows what the command printed in TxbOutput.
        Assert.Contains("successfully restarted", output)
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnGroupAdd_adds_a_group_then_renames_it_by_id()
        TestEnv.Fresh()
        Dim frm = OpenMain()
        ShowHiddenTabs(frm, frm.TbGrupos)
        frm.TxbGroupDescripcion.Text = "Norte"
        ' With no id, the first click adds group 1. With id 1 set, the next clicks rename it, so
        ' the repeat click adds no row.
        frm.BtnGroupAdd.PerformClick()
        frm.TxbGroupId.Text = "1"
        frm.TxbGroupDescripcion.Text = "Norte Centro"
        frm.BtnGroupAdd.PerformClick()
        frm.BtnGroupAdd.PerformClick()
        Assert.Equal(1, frm.DgvGrupos.Rows.Count)
        Assert.Equal("Norte Centro", Sql("SELECT Descripcion FROM Grupos WHERE id = 1"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Three_label_clicks_show_the_hidden_tabs_and_BtnHideTabs_hides_them()
        TestEnv.Fresh()
        Dim frm = OpenMain()
        ' Each of the three labels counts one click toward LbliSum. Two clicks show "2" and leave
        ' the tabs hidden; the third shows the JWT, Swagger and Grupos tabs.
        ClickOn(frm.LblPath)
        ClickOn(frm.LblSQLPolServer)
        Assert.False(frm.Swagger_Tabs.TabPages.Contains(frm.TbJWT))
        Assert.Equal("2", frm.LbliSum.Text)
        ClickOn(frm.LblSQLLicense)
        Assert.True(frm.Swagger_Tabs.TabPages.Contains(frm.TbJWT))
        Assert.True(frm.Swagger_Tabs.TabPages.Contains(frm.TbSwagger))
        Assert.True(frm.Swagger_Tabs.TabPages.Contains(frm.TbGrupos))
        ' With the hidden tabs shown, btnInfo appears on the branches tab. BtnHideTabs removes the
        ' tabs and clears the count.
        frm.Swagger_Tabs.SelectedTab = frm.TbSuc
        Assert.True(frm.btnInfo.Visible)
        frm.Swagger_Tabs.SelectedTab = frm.TbJWT
        frm.BtnHideTabs.PerformClick()
        Assert.False(frm.Swagger_Tabs.TabPages.Contains(frm.TbJWT))
        Assert.Equal("", frm.LbliSum.Text)
        frm.Close()
    End Sub

End Class
