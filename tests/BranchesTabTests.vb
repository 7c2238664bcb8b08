Imports System.ComponentModel
Imports System.IO.Compression
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' The branches tab (reportsData of the clients with reports) and the statistics viewer FrmData,
''' through FrmMain as the program starts it. Client 1 (000101) has branches 1 (argus) and 2
''' (sierrapdv), client 2 (000202) branch 1 (other); branch 1 of client 1 has two stats rows.
''' </summary>
Public Class BranchesTabTests

    ''' <summary>
    ''' Encrypts text the way the stats columns hold it: AES with AesEncryption's private shared
    ''' AesKey as UTF-8 key bytes and a new random IV, in .NET's default CBC mode with PKCS7
    ''' padding. The Base64 result is the IV followed by the ciphertext.
    ''' </summary>
    Private Shared Function Enc(text As String) As String
        Using aes As Aes = Aes.Create()
            ' The key is read by reflection so the test uses the program's own key. A key whose
            ' UTF-8 length isn't 16, 24 or 32 bytes makes the Key setter throw.
            aes.Key = Encoding.UTF8.GetBytes(CStr(GetType(AesEncryption).GetField("AesKey", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)))
            Using tr = aes.CreateEncryptor()
                Dim plain = Encoding.UTF8.GetBytes(text)
                ' The 16-byte IV goes first so a reader can split it off. For example, "10.5" is 4
                ' bytes and pads to one 16-byte block, so the result is 32 bytes, or 44 Base64
                ' characters.
                Return Convert.ToBase64String(aes.IV.Concat(tr.TransformFinalBlock(plain, 0, plain.Length)).ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Builds a dato2 or dato3 value: the JSON is gzipped, the gzip bytes are turned into Base64,
    ''' and that text is encrypted by Enc. Reading it back takes the three steps in reverse.
    ''' </summary>
    Private Shared Function Pack(json As String) As String
        Dim ms As New MemoryStream()
        ' The gzip stream is disposed before ms.ToArray runs because closing it writes the last
        ' block and the trailer. MemoryStream.ToArray still works on the closed stream.
        Using gz As New GZipStream(ms, CompressionMode.Compress)
            Dim b = Encoding.UTF8.GetBytes(json)
            gz.Write(b, 0, b.Length)
        End Using
        Return Enc(Convert.ToBase64String(ms.ToArray()))
    End Function

    ''' <summary>
    ''' Only client 000202's stats row has a NULL dato3. Every reportsData row has the same
    ''' horaCreacion, which the local-time test converts.
    ''' </summary>
    Private Shared Function OpenSuc() As FrmMain
        TestEnv.Fresh()
        Sql("INSERT INTO servicios (cliente_cve, nombre, reportesURL) VALUES ('000101', 'Uno', 'https://r/1'), ('000202', 'Dos', 'https://r/2')")
        Sql("INSERT INTO reportsData (cliente, sucursal, sistema, horaCreacion) VALUES ('000101', '1', 'argus', '2026-01-02 03:04:05'), ('000101', '2', 'sierrapdv', '2026-01-02 03:04:05'), ('000202', '1', 'otro', '2026-01-02 03:04:05')")
        ' Client 000101's branch 1 gets an older and a newer row a day apart, so showing the
        ' newest stats can be told apart from showing the first.
        Sql("INSERT INTO reportsStats (cliente, sucursal, nombreComercial, fecha, dato, dato2, dato3, sistema) VALUES " &
            $"('000101', '1', 'Uno', '2026-01-01', '{Enc("10.5")}', '{Pack("{""v"":""old""}")}', '{Pack("{""v"":""old98""}")}', 'argus'), " &
            $"('000101', '1', 'Uno', '2026-01-02', '{Enc("20")}', '{Pack("{""v"":""new""}")}', '{Pack("{""v"":""new98""}")}', 'argus'), " &
            $"('000202', '1', 'Dos', '2026-01-02', '{Enc("30")}', '{Pack("{""v"":""dos""}")}', NULL, 'otro')")
        Dim frm = OpenMain()
        ' In the tests below, clients grid row 0 is 000101 and row 1 is 000202.
        frm.Swagger_Tabs.SelectedTab = frm.TbSuc
        Return frm
    End Function

    ''' <summary>
    ''' The grid's CellClick as a click raises it; row -1 is a header click, which Mono's
    ''' OnCellClick refuses.
    ''' </summary>
    Private Shared Sub CellClick(dgv As DataGridView, row As Integer)
        ' Raises CellClick as a real click does. DataGridView keeps its handlers in Component's
        ' private Events list under the shared CellClickEvent key, so the handler is taken from
        ' there and invoked directly, which lets row -1 through. The form must have wired a
        ' handler, and the column is always 1.
        Dim key = GetType(DataGridView).GetField("CellClickEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim events = CType(GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dgv), EventHandlerList)
        CType(events(key), DataGridViewCellEventHandler).Invoke(dgv, New DataGridViewCellEventArgs(1, row))
    End Sub

    ''' <summary>
    ''' Single needs exactly one open FrmTxb. Closing it here keeps the next button's viewer the
    ''' only one for the next call.
    ''' </summary>
    Private Shared Function TxbText() As String
        Dim txb = Application.OpenForms.OfType(Of FrmTxb)().Single()
        txb.Close()
        Return txb.TxbJSON.Text
    End Function

    <Fact>
    Public Sub A_clients_click_lists_its_branches_through_the_system_filter()
        Dim frm = OpenSuc()
        ' A header click (row -1) must list nothing.
        CellClick(frm.DGVCli, -1)
        Assert.Equal(0, frm.DGVSuc.Rows.Count)
        ' With the system filter at index 2, client 000101's two branches narrow to branch 2.
        frm.CboSystem.SelectedIndex = 2
        CellClick(frm.DGVCli, 0)
        Assert.Equal("1", frm.LblCliId.Text)
        Assert.Equal("1", frm.LblCount.Text)
        Assert.Equal("sierrapdv", frm.DGVSuc.Rows(0).Cells("sistema").Value)
        ' Setting the filter back reloads the picked client's branches without another click.
        frm.CboSystem.SelectedIndex = 0
        Assert.Equal("2", frm.LblCount.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnAll_lists_every_clients_branches()
        Dim frm = OpenSuc()
        ' Row 1 is client 000202 with its one branch. BtnAll then lists all three branches and
        ' clears the picked client's id.
        CellClick(frm.DGVCli, 1)
        Assert.Equal(1, frm.DGVSuc.Rows.Count)
        frm.BtnAll.PerformClick()
        Assert.Equal(3, frm.DGVSuc.Rows.Count)
        Assert.Equal("", frm.LblCliId.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub The_branches_grid_scrolled_sideways_reloads_on_a_clients_click()
        Dim frm = OpenSuc()
        frm.BtnAll.PerformClick()
        ' DoEvents lets the grid finish its layout, and later its sideways scroll, before the next
        ' step acts on it.
        Application.DoEvents()
        ' A pick of the last column scrolls the grid sideways.
        frm.DGVSuc.CurrentCell = frm.DGVSuc.Rows(0).Cells("ultimaActualizacion")
        Application.DoEvents()
        CellClick(frm.DGVCli, 1)
        Application.DoEvents()
        ' The reload after a sideways scroll must keep the form open and show only the picked
        ' client's row.
        Assert.True(frm.Visible)
        Assert.Equal(1, frm.DGVSuc.Rows.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub A_branch_click_picks_it_and_enables_its_buttons()
        Dim frm = OpenSuc()
        frm.BtnAll.PerformClick()
        ' A header click picks no branch, so BtnDel stays off.
        CellClick(frm.DGVSuc, -1)
        Assert.False(frm.BtnDel.Enabled)
        ' Row 2 of the full list is the third seeded branch, id 3 in the fresh table.
        CellClick(frm.DGVSuc, 2)
        Assert.Equal("3", frm.LblSucId.Text)
        Assert.True(frm.BtnDel.Enabled And frm.BtnData.Enabled And frm.BtnData98.Enabled)
        frm.Close()
    End Sub

    <Fact>
    Public Sub Branch_dates_show_in_local_time()
        ' TZ is saved and set, and ClearCachedData makes TimeZoneInfo.Local read the new zone. The
        ' Finally restores both even when the assert fails.
        Dim tz = Environment.GetEnvironmentVariable("TZ")
        Environment.SetEnvironmentVariable("TZ", "America/Mexico_City")
        TimeZoneInfo.ClearCachedData()
        Try
            Dim frm = OpenSuc()
            frm.BtnAll.PerformClick()
            ' The stored time is read as UTC: 03:04:05 less Mexico City's six hours in January
            ' gives 21:04:05 the day before.
            Assert.Equal("2026/01/01 21:04:05.0000", frm.DGVSuc.Rows(0).Cells("horaCreacion").FormattedValue)
            frm.Close()
        Finally
            Environment.SetEnvironmentVariable("TZ", tz)
            TimeZoneInfo.ClearCachedData()
        End Try
    End Sub

    <Fact>
    Public Sub BtnDel_deletes_the_branch_and_reloads_the_counts()
        Dim frm = OpenSuc()
        ' Client 000101 has one argus branch. Deleting branch row 0, that branch, reloads the grid
        ' and the counts and leaves no branch picked.
        CellClick(frm.DGVCli, 0)
        Assert.Equal("1", frm.TxbCountArgus2.Text)
        CellClick(frm.DGVSuc, 0)
        frm.BtnDel.PerformClick()
        Assert.Equal(1, frm.DGVSuc.Rows.Count)
        Assert.Equal("1", frm.LblCount.Text)
        Assert.Equal("0", frm.TxbCountArgus2.Text)
        Assert.False(frm.BtnDel.Enabled)
        ' The row is gone from reportsData, not only from the grid.
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM reportsData")))
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnData_and_BtnData98_show_the_branchs_newest_stats()
        Dim frm = OpenSuc()
        CellClick(frm.DGVCli, 0)
        ' Branch row 0 is branch 1, which has two stats rows. BtnData shows dato2 of the newer
        ' row, unpacked, and BtnData98 shows its dato3.
        CellClick(frm.DGVSuc, 0)
        frm.BtnData.PerformClick()
        Assert.Equal("{""v"":""new""}", TxbText())
        frm.BtnData98.PerformClick()
        Assert.Equal("{""v"":""new98""}", TxbText())
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnData_of_a_branch_without_stats_says_so()
        Dim frm = OpenSuc()
        CellClick(frm.DGVCli, 0)
        ' Row 1 is branch 2, which has no stats, so one message is shown and no viewer opens.
        CellClick(frm.DGVSuc, 1)
        Dim shown = 0
        WithDialogs(Of Form)(Sub() frm.BtnData.PerformClick(), Sub(f) shown += 1)
        Assert.Equal(1, shown)
        Assert.Empty(Application.OpenForms.OfType(Of FrmTxb)())
        frm.Close()
    End Sub

    <Fact>
    Public Sub BtnInfo_shows_with_the_hidden_tabs_and_opens_FrmData()
        Dim frm = OpenSuc()
        Assert.False(frm.btnInfo.Visible)
        ' Three clicks on the label show the hidden tabs. The branches tab is picked again so that
        ' btnInfo shows.
        ClickOn(frm.LblPath) : ClickOn(frm.LblPath) : ClickOn(frm.LblPath)
        frm.Swagger_Tabs.SelectedTab = frm.TbSuc
        Dim counts As New List(Of String)
        WithDialogs(Of FrmData)(Sub() frm.btnInfo.PerformClick(),
                                Sub(d)
                                    ' LblCnt first counts all three stats rows, then the two left
                                    ' after filtering TxbF1 on 0101.
                                    counts.Add(d.LblCnt.Text)
                                    d.TxbF1.Text = "0101"
                                    counts.Add(d.LblCnt.Text)
                                End Sub)
        Assert.Equal({"3", "2"}, counts)
        frm.Swagger_Tabs.SelectedTab = frm.TbJWT
        frm.BtnHideTabs.PerformClick()
        Assert.False(frm.btnInfo.Visible)
        frm.Close()
    End Sub

    <Fact>
    Public Sub FrmData_shows_a_rows_data_and_deletes_it()
        Dim frm = OpenSuc()
        ClickOn(frm.LblPath) : ClickOn(frm.LblPath) : ClickOn(frm.LblPath)
        frm.Swagger_Tabs.SelectedTab = frm.TbSuc
        Dim json = ""
        WithDialogs(Of FrmData)(Sub() frm.btnInfo.PerformClick(),
                                Sub(d)
                                    d.TxbF1.Text = "0202"
                                    ' The 0202 filter leaves one row. Setting CurrentCell and
                                    ' clicking row 0 picks it before BtnData and BtnDel act.
                                    d.DGVStats.CurrentCell = d.DGVStats.Rows(0).Cells("cliente")
                                    CellClick(d.DGVStats, 0)
                                    d.BtnData.PerformClick()
                                    json = TxbText()
                                    d.BtnDel.PerformClick()
                                End Sub)
        Assert.Equal("{""v"":""dos""}", json)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM reportsStats WHERE cliente = '000202'")))
        frm.Close()
    End Sub

End Class
