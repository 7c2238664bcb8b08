Imports System.Windows.Forms

''' <summary>
''' ServiciosWeb's settings, Swagger, tokens, Kardex, branches, IIS, groups and hidden-tab jobs,
''' through FrmMain as the program starts it.
''' </summary>
Public Class ServiciosWebTests

    <Fact>
    Public Sub Three_label_clicks_show_the_hidden_tabs_and_BtnHideTabs_hides_them()
        TestEnv.Fresh()
        Dim frm = OpenMain()
        ClickOn(frm.Label12)
        ClickOn(frm.Label26)
        Assert.False(frm.Swagger_Tabs.TabPages.Contains(frm.TbJWT))
        Assert.Equal("2", frm.LbliSum.Text)
        ClickOn(frm.Label32)
        Assert.True(frm.Swagger_Tabs.TabPages.Contains(frm.TbJWT))
        Assert.True(frm.Swagger_Tabs.TabPages.Contains(frm.TbSwagger))
        Assert.True(frm.Swagger_Tabs.TabPages.Contains(frm.TbGrupos))
        frm.Swagger_Tabs.SelectedTab = frm.TbJWT
        frm.BtnHideTabs.PerformClick()
        Assert.False(frm.Swagger_Tabs.TabPages.Contains(frm.TbJWT))
        Assert.Equal("", frm.LbliSum.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Tokens_lists_every_users_tokens_and_deactivates_them()
        TestEnv.Fresh()
        Sql("INSERT INTO Usuarios (usuario) VALUES ('ana')")
        Create_db(False)
        SqliteScalar("INSERT INTO tokens (userid, ipaddr, refresh_token, status, date) VALUES (1, '10.0.0.1', 'tk1', 1, '2026-01-02 03:04:05'), (1, '10.0.0.2', 'tk2', 0, '2026-01-02 03:04:05')")
        Dim frm = OpenMain()
        ClickOn(frm.Label12) : ClickOn(frm.Label12) : ClickOn(frm.Label12)
        frm.Swagger_Tabs.SelectedTab = frm.TbJWT
        Dim rows As Integer = -1
        WithDialogs(Of FrmTokens)(Sub() frm.BtnTokensAll.PerformClick(),
                                  Sub(t)
                                      rows = t.DGVTokens.Rows.Count
                                      t.BtnDel.PerformClick()
                                  End Sub)
        Assert.Equal(2, rows)
        Assert.Equal(0L, CLng(SqliteScalar("SELECT COUNT(*) FROM tokens WHERE status = 1")))
        frm.Close()
    End Sub

End Class
