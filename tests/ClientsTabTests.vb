Imports System.Drawing
Imports System.Windows.Forms
Imports Newtonsoft.Json.Linq

''' <summary>
''' FrmMain's clients tab (servicios), with point-of-sale clients in BDPol and BDOpe_LIC_year.
''' </summary>
Public Class ClientsTabTests

    ''' <summary>
    ''' Reads saved clients back through the library's client calls, which return JSON with the rows
    ''' under "clients".
    ''' </summary>
    Private ReadOnly api As New Manager

    ''' <summary>
    ''' A 3-by-2 PNG held in memory, used as the seeded logo blob and as the file the logo dialog
    ''' picks.
    ''' </summary>
    Private Function Png() As Byte()
        Using bmp As New Bitmap(3, 2), ms As New MemoryStream()
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Three point-of-sale clients (by name: Alfa 00003, beta 00002, Zeta 00001; 00003 has no
    ''' BDPol row), seed: two servicios rows, then FrmMain on the clients tab.
    ''' </summary>
    Private Function OpenClients(Optional year As Integer = 0, Optional seed As Boolean = False) As FrmMain
        TestEnv.Fresh()
        ' Year 0 means the current year. Passing last year leaves no current-year database, so the
        ' form must fall back.
        Dim db As String = "BDOpe_LIC_" & If(year = 0, DateTime.Now.Year, year)
        Sql("CREATE DATABASE BDPol", "master")
        Sql("CREATE DATABASE " & db, "master")
        ' PolCli gives a zone and an office to 00001 and 00002 only.
        Sql("CREATE TABLE PolCli (PolCli_Cve NVARCHAR(10), PolCli_Zon NVARCHAR(5), PolCli_Ofi NVARCHAR(5))", "BDPol")
        Sql("INSERT INTO PolCli VALUES ('00001', '01', '02'), ('00002', '03', '04')", "BDPol")
        Sql("CREATE TABLE OpeCli (OpeCli_Cve NVARCHAR(10), OpeCli_Nom NVARCHAR(100), OpeCli_NomCom NVARCHAR(100), OpeCli_Rfc NVARCHAR(20))", db)
        Sql("INSERT INTO OpeCli VALUES ('00001', 'Zeta SA', 'Zeta', 'ZET010101AAA'), ('00002', 'Beta SA', 'beta', 'BET010101AAA'), ('00003', 'Alfa SA', 'Alfa', 'ALF010101AAA')", db)
        If seed Then
            ' BitConverter writes dash-separated hex pairs, and dropping the dashes gives the
            ' X'...' blob literal. 00001 has reports, a URL, four branches and a logo; 00003 has
            ' one branch and no reports or logo.
            Sql("INSERT INTO servicios (cliente_cve, nombre, nombreComercial, reportes, reportesURL, reportesSuc, logo) VALUES ('00001', 'Zeta SA', 'Zeta', 1, 'https://r/00001', 4, X'" & BitConverter.ToString(Png()).Replace("-", "") & "'), ('00003', 'Alfa SA', 'Alfa', 0, '', 1, NULL)")
        End If
        Dim frm = OpenMain()
        frm.Swagger_Tabs.SelectedTab = frm.TbClients
        ' Lets the messages queued by the tab change run before the test acts.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Calls the grid's protected OnCellClick by reflection, always on column 1. The rows passed
    ''' here are never -1.
    ''' </summary>
    Private Sub CellClick(dgv As DataGridView, row As Integer)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(1, row)})
    End Sub

    ''' <summary>
    ''' Passes a fresh KeyPressEventArgs through OnKeyPress. A handler refuses the key by setting
    ''' Handled, which is what gets returned.
    ''' </summary>
    Private Function KeyRefused(txb As TextBox, c As Char) As Boolean
        Dim e As New KeyPressEventArgs(c)
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txb, {e})
        Return e.Handled
    End Function

    ''' <summary>
    ''' Mono's file dialog: the file name goes into its empty combo, then "Open".
    ''' </summary>
    Private Sub PickFile(d As Form, file As String)
        ' The exact-type check takes a plain ComboBox, not a derived one. First throws if there is
        ' no empty combo or no Open button.
        d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = file
        d.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
    End Sub

    ''' <summary>
    ''' The combo is bound to rows, so each item is a DataRowView and "cve" is read from it.
    ''' </summary>
    Private Function Cve(frm As FrmMain, item As Integer) As String
        Return CType(frm.CboClientsPol.Items(item), DataRowView)("cve").ToString
    End Function

    <Fact>
    Public Sub Picking_a_point_of_sale_client_fills_the_group()
        Dim frm = OpenClients()
        frm.BtnClientsAddNew.PerformClick()
        ' Index 0 is the blank entry and the default order is by name, so index 1 is Alfa, key
        ' 00003. It has no PolCli row, so its zone and office show "000".
        frm.CboClientsPol.SelectedIndex = 1
        Assert.Equal("00003", frm.TxbCve.Text)
        Assert.Equal("Alfa SA", frm.TxbClientsNomFiscal.Text)
        Assert.Equal("Alfa", frm.TxbClientsNomCom.Text)
        Assert.Equal("ALF010101AAA", frm.TxbClientsRFC.Text)
        Assert.Equal("000", frm.TxbClientsZone.Text)
        Assert.Equal("000", frm.TxbClientsOffice.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_typed_key_or_suggestion_picks_its_client()
        Dim frm = OpenClients()
        frm.BtnClientsAddNew.PerformClick()
        ' Setting the text to a key picks that client. The autocomplete entries read "key - name",
        ' and setting the text to one of those picks the client too.
        frm.CboClientsPol.Text = "00002"
        Assert.Equal("beta", frm.TxbClientsNomCom.Text)
        Assert.Equal("03", frm.TxbClientsZone.Text)
        Assert.Equal("04", frm.TxbClientsOffice.Text)
        Assert.Contains("00001 - Zeta", frm.CboClientsPol.AutoCompleteCustomSource.Cast(Of String))
        frm.CboClientsPol.Text = "00001 - Zeta"
        Assert.Equal("Zeta SA", frm.TxbClientsNomFiscal.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ChkSort_orders_the_combo_by_key_or_by_name_and_typed_keys_follow()
        Dim frm = OpenClients()
        frm.BtnClientsAddNew.PerformClick()
        ' Checked sorts by key after the blank entry and clears the picked key. Unchecked sorts by
        ' name ignoring case, so beta falls between Alfa and Zeta. A typed key picks its client in
        ' either order.
        frm.ChkSort.Checked = True
        Assert.Equal({"", "00001", "00002", "00003"}, Enumerable.Range(0, 4).Select(Function(i) Cve(frm, i)))
        Assert.Equal("", frm.TxbCve.Text)
        frm.CboClientsPol.Text = "00003"
        Assert.Equal("Alfa", frm.TxbClientsNomCom.Text)
        frm.ChkSort.Checked = False
        Assert.Equal({"", "00003", "00002", "00001"}, Enumerable.Range(0, 4).Select(Function(i) Cve(frm, i)))
        frm.CboClientsPol.Text = "00001"
        Assert.Equal("Zeta", frm.TxbClientsNomCom.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_click_on_the_empty_combo_fills_it()
        Dim frm = OpenClients()
        ' Clearing the data source empties the combo. A click reloads the blank entry and the
        ' three clients.
        frm.CboClientsPol.DataSource = Nothing
        ClickOn(frm.CboClientsPol)
        Assert.Equal(4, frm.CboClientsPol.Items.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Without_this_years_BDOpe_last_years_clients_are_listed()
        ' Only last year's database exists, yet the blank entry and all three clients are listed.
        Dim frm = OpenClients(DateTime.Now.Year - 1)
        Assert.Equal(4, frm.CboClientsPol.Items.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub The_branch_count_refuses_letters()
        Dim frm = OpenClients()
        frm.BtnClientsAddNew.PerformClick()
        ' Letters are refused; a digit and backspace, Chr(8), pass.
        Assert.True(KeyRefused(frm.TxbClientsSuc, "a"c))
        Assert.False(KeyRefused(frm.TxbClientsSuc, "7"c))
        Assert.False(KeyRefused(frm.TxbClientsSuc, Chr(8)))
        frm.Close()
    End Sub

    <Fact>
    Public Sub Pasted_text_keeps_only_the_digits_of_the_branch_count()
        Dim frm = OpenClients()
        frm.BtnClientsAddNew.PerformClick()
        ' Setting Text skips KeyPress, as a paste does. The box then drops the letter, so "1a2"
        ' becomes "12".
        frm.TxbClientsSuc.Text = "1a2"
        Assert.Equal("12", frm.TxbClientsSuc.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_new_client_with_services_logo_and_branches_is_saved_and_listed()
        Dim frm = OpenClients()
        Dim logo As String = ApiFolder & "logo.png"
        File.WriteAllBytes(logo, Png())
        frm.BtnClientsAddNew.PerformClick()
        frm.CboClientsPol.Text = "00002"
        frm.ChkFac.Checked = True
        frm.TxbFac.Text = "https://f/00002"
        frm.TxbClientsSuc.Text = "3"
        ' The logo is chosen through the open-file dialog, which PickFile fills in.
        WithDialogs(Of Form)(Sub() frm.BtnLogo.PerformClick(), Sub(d) PickFile(d, logo))
        Assert.NotNull(frm.PictureBox1.Image)
        frm.BtnUpdateClient.PerformClick()
        Assert.Equal(1, frm.DGVClients.Rows.Count)
        ' After the save the grid lists the new client and the update button turns off.
        Assert.False(frm.BtnUpdateClient.Enabled)
        Dim c = JObject.Parse(CStr(api.GetClient("00002", "127.0.0.1", "g", "/api/clients/00002", "1", "tester", "GET")))("clients")(0)
        Assert.Equal("beta", c("nombreComercial").ToString)
        Assert.Equal("BET010101AAA", c("rfc").ToString)
        Assert.Equal("03", c("zona").ToString)
        Assert.Equal(1, CInt(c("facturacion")))
        Assert.Equal("https://f/00002", c("facturacionURL").ToString)
        ' The logo is stored byte for byte: its Base64 equals the file's.
        Assert.Equal(Convert.ToBase64String(File.ReadAllBytes(logo)), c("logo64").ToString)
        Assert.Equal(3, CInt(Sql("SELECT reportesSuc FROM servicios")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_picked_client_is_shown_changed_and_saved_with_its_logo_cleared()
        Dim frm = OpenClients(seed:=True)
        ' Row 0 is 00001. Picking it fills the form from its servicios row, including the stored
        ' logo.
        CellClick(frm.DGVClients, 0)
        Assert.Equal("00001", frm.TxbCve.Text)
        Assert.Equal("Zeta", frm.TxbClientsNomCom.Text)
        Assert.True(frm.ChkRep.Checked)
        Assert.Equal("https://r/00001", frm.TxbRep.Text)
        Assert.Equal("4", frm.TxbClientsSuc.Text)
        Assert.NotNull(frm.PictureBox1.Image)
        Assert.True(frm.BtnDelClient.Enabled)
        frm.TxbClientsNomCom.Text = "Zeta Centro"
        ' Clearing the logo and saving writes NULL to the logo column.
        frm.BtnCleanLogo.PerformClick()
        Assert.Null(frm.PictureBox1.Image)
        frm.BtnUpdateClient.PerformClick()
        ' Both clients are still counted, with 00001 first under its new name.
        Dim r = JObject.Parse(CStr(api.GETClientsList("1", "127.0.0.1", "g", "/api/clients", "1", "tester", "GET")))
        Assert.Equal(2, CInt(r("count")))
        Assert.Equal("Zeta Centro", r("clients")(0)("nombreComercial").ToString)
        Assert.True(IsDBNull(Sql("SELECT logo FROM servicios WHERE cliente_cve = '00001'")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_new_client_with_a_key_already_saved_is_refused()
        Dim frm = OpenClients(seed:=True)
        frm.BtnClientsAddNew.PerformClick()
        ' 00001 is already in servicios, so saving shows a message and adds nothing.
        frm.CboClientsPol.Text = "00001"
        Dim told As Boolean
        WithDialogs(Of Form)(Sub() frm.BtnUpdateClient.PerformClick(), Sub(d) told = True)
        Assert.True(told)
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM servicios")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnDelClient_deletes_the_picked_client_only()
        Dim frm = OpenClients(seed:=True)
        CellClick(frm.DGVClients, 1)
        ' BtnClientsAddNew drops the pick made on row 1, so the next BtnDelClient deletes nothing.
        frm.BtnClientsAddNew.PerformClick()
        frm.BtnDelClient.PerformClick()
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM servicios")))
        ' Picking row 1, 00003, again and deleting removes only that client.
        CellClick(frm.DGVClients, 1)
        frm.BtnDelClient.PerformClick()
        Assert.Equal(1, frm.DGVClients.Rows.Count)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM servicios WHERE cliente_cve = '00003'")))
        frm.Close()
    End Sub

End Class
