' Loads the form's settings and data and fills its grids and combo lists. On load the form reads
' its JSON settings file, logs the user in and leaves most edit controls disabled. Getusers and
' GetGrupos read from SQL Server when mMSSQL is set, and Getusers otherwise reads from SQLite.
' GetClients loads services, counts branches by system type, then builds a client list from the
' current or previous year's operations database. These methods share state through class-level
' tables (dtUsers, dtClients, dtGrupos and others) and path fields (strPath, mPathWEBAPI) that
' ReadCFGData, TxbPath_TextChanged and BtnGetPath_Click keep in step.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.SQLite
Imports sw = System.Windows.Forms


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Initialization"

    Dim bolCbo As Boolean = False
    Dim bolCboGroup As Boolean = False
    Dim iSum As Integer = 0
    Dim bolSum As Boolean = False
    Dim bolAddNewUser As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The order matters: the folders are created under whatever mPathWEBAPI holds before
    ''' ReadCFGData runs, and ReadCFGData may then reassign it from the stored Path. CreateDirectory
    ''' does nothing when the folder already exists.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Directory.CreateDirectory(mPathWEBAPI & "Cfg\")
        Directory.CreateDirectory(mPathWEBAPI & "Data\")

        GrpWebCfgEnabled(False)

        ReadCFGData()
        UserLogin()

        ' Assigning the text raises TxbPath_TextChanged, which copies the value back into strPath
        ' and mPathWEBAPI.
        TxbPath.Text = strPath

        BtnUsersAddNew.Enabled = False
        BtnUsersClear.Enabled = False
        BtnUserCardex.Enabled = False
        BtnSaveUsr.Enabled = False
        BtnDelUser.Enabled = False
        BtnResetUserPass.Enabled = False
        BtnTokensUser.Enabled = False
        BtnChangeUserPass.Enabled = False
        TxbSta(GrpBoxUsers.Controls, False)

        BtnSucAdicionales.Enabled = False
        ChkUserStatus.Enabled = False

        BtnAddNewSwagger.Enabled = True
        BtnSaveSwagger.Enabled = False
        BtnDelSwagger.Enabled = False
        BtnResetPassSwagger.Enabled = False
        BtnChangePassSwagger.Enabled = False
        TxbSta(GrpBoxSwagger.Controls, False)

        BtnClientsAddNew.Enabled = False
        BtnClientsClear.Enabled = False
        BtnDelClient.Enabled = False
        BtnUpdateClient.Enabled = False
        TxbSta(GrpBoxClients.Controls, False)
        TxbClientsId.Enabled = False
        BtnLogo.Enabled = False
        BtnCleanLogo.Enabled = False
        btnInfo.Visible = False

        BtnApiUsers.Enabled = False
        BtnGroupDel.Visible = False
        ChkAccessControl.Enabled = False
        ChkSwagModels.Enabled = False
        bolReadData = False
        BtnDel.Enabled = False
        BtnData.Enabled = False
        BtnData98.Enabled = False
        ReadJWTSQLiteCfg()

        TxbCountArgus.ReadOnly = True
        TxbCountPdv.ReadOnly = True
        TxbCountArgus2.ReadOnly = True
        TxbCountPdv2.ReadOnly = True

        TxbMinutes.Enabled = False
        ChkOnlyToday.Enabled = False
        ChkMinutes.Enabled = False
        ' Removing a page only takes it out of the tab collection. The TabPage objects remain as
        ' form fields, so they can be added back later.
        Swagger_Tabs.TabPages.Remove(TbSwagger)
        Swagger_Tabs.TabPages.Remove(TbJWT)
        Swagger_Tabs.TabPages.Remove(TbGrupos)
        ' CboSystem must hold at least one item here, or this assignment throws.
        CboSystem.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Replaces the shared dtUsers and rebinds DgvUsers to it. Only the SQL Server branch trims the
    ''' data and clears the selection. In SQLite mode a missing database file leaves the grid as it
    ''' was.
    ''' </summary>
    Public Sub Getusers()
        Try
            If mMSSQL Then
                dtUsers = New DataTable
                Using connection As New SqlClient.SqlConnection(mStrBDSvcConn)
                    ' Fill opens the closed connection itself and closes it again when done.
                    Dim adapter As New SqlClient.SqlDataAdapter("SELECT * FROM Usuarios ORDER BY usuario ASC", connection)
                    Call adapter.Fill(dtUsers)
                    dtUsers = Trim_Datatable(dtUsers)
                    ' Setting DataSource to Nothing first makes the grid drop its old columns
                    ' before the new table is bound. dgvFormat is applied to both the empty grid
                    ' and the bound one.
                    DgvUsers.DataSource = Nothing
                    dgvFormat(DgvUsers)
                    DgvUsers.DataSource = dtUsers
                    dgvFormat(DgvUsers)
                    DgvUsers.ClearSelection()
                End Using
            Else
                If File.Exists(mStrSQLiteDataDBFile) = True Then
                    Try
                        Dim SqlQuery = "SELECT * from users;"
                        Using connection As New SQLiteConnection(strSQLiteConnString)
                            Dim adapter As New SQLiteDataAdapter(SqlQuery, connection)
                            ' A new table, as on SQL Server: filling the old one would append
                            ' these rows to those already listed.
                            dtUsers = New DataTable
                            adapter.Fill(dtUsers)
                            DgvUsers.DataSource = Nothing
                            dgvFormat(DgvUsers)
                            DgvUsers.DataSource = dtUsers
                            dgvFormat(DgvUsers)
                        End Using
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' This is set outside the Try blocks, so after an error (shown above) it counts whatever
        ' the grid still holds.
        LblCountR.Text = DgvUsers.Rows.Count
    End Sub

    Dim bsSuc As New BindingSource
    ''' <summary>
    ''' Rebuilds five shared tables. dtClients holds every service. dtClientsCbo is a copy of it
    ''' with a blank first row and a combined key/name column for combo boxes. dtCli holds only
    ''' services that have a reports URL. dtClientsPol holds clients from the operations database.
    ''' An error in the first Try does not stop the second part from running.
    ''' </summary>
    Public Sub GetClients()
        dtClients = New DataTable
        dtClientsCbo = New DataTable
        dtClientsPol = New DataTable
        dtCli = New DataTable
        dtSuc = New DataTable

        Dim drr As DataRow
        Dim sqlQuery As String
        Dim mDatabase As String

        Try
            Using connection As New SqlClient.SqlConnection(mStrBDSvcConn)
                Dim adapter0 As New SqlClient.SqlDataAdapter("SELECT * FROM servicios ORDER BY cliente_cve", connection)
                Call adapter0.Fill(dtClients)
            End Using
            dtClients = Trim_Datatable(dtClients)
            dtClientsCbo = dtClients.Copy
            drr = dtClientsCbo.NewRow()
            ' The blank row at index 0 lets a combo show no selection. Its cliente_cve is DBNull,
            ' which is why the loop below skips rows with DBNull keys.
            dtClientsCbo.Rows.InsertAt(drr, 0)
            ' Add returns the new column, and SetOrdinal moves it to position 2. That is why
            ' row.Item(2) is written below.
            dtClientsCbo.Columns.Add("cve_nom").SetOrdinal(2)

            For Each row As DataRow In dtClientsCbo.Rows
                If IsDBNull(row.Item("cliente_cve")) Then
                Else
                    ' For example, cliente_cve "001" and nombreComercial "Tienda" give "001 -
                    ' Tienda".
                    row.Item(2) = row.Item("cliente_cve").ToString & " - " & row.Item("nombreComercial").ToString
                End If
            Next

            DGVClients.DataSource = Nothing
            dgvFormat(DGVClients)
            DGVClients.DataSource = dtClients
            dgvFormat(DGVClients)
            DGVClients.ClearSelection()
            LblClientsCnt.Text = DGVClients.Rows.Count

            Using connection As New SqlClient.SqlConnection(mStrBDSvcConn)
                ' NOT LIKE '' has no wildcards, so it acts as "not equal to the empty string".
                ' Rows whose reportesURL is NULL are also excluded, because the comparison is
                ' unknown for them.
                Dim adapter0 As New SqlClient.SqlDataAdapter("SELECT id, cliente_cve, nombre, nombreComercial, rfc FROM servicios WHERE reportesURL NOT LIKE '' ORDER BY cliente_cve", connection)
                Call adapter0.Fill(dtCli)
            End Using

            dtCli = Trim_Datatable(dtCli)
            DGVCli.DataSource = Nothing
            dgvFormat(DGVCli)
            DGVCli.DataSource = dtCli
            dgvFormat(DGVCli)
            DGVCli.ClearSelection()
            ' Runs after the grids are filled. If an exception occurs earlier in this Try, it is
            ' skipped.
            CountSucursalesSystemType()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' With license L and current year Y, this tries BDOpe_L_Y and then BDOpe_L_(Y-1). If
        ' neither exists the method returns early, leaving dtClientsPol as the empty table created
        ' above and the combo unfilled.
        mDatabase = "BDOpe_" & mStrSQLLicense & "_" & DateTime.Now.Year.ToString
        If Not DatabaseExists(mDatabase) Then
            mDatabase = "BDOpe_" & mStrSQLLicense & "_" & (DateTime.Now.Year - 1).ToString
            If Not DatabaseExists(mDatabase) Then
                Exit Sub
            End If
        End If

        ' The operations database name sits in brackets, with any "]" doubled so the name cannot
        ' close the bracket early. Clients with no matching PolCli row get zone and office "000"
        ' through ISNULL.
        sqlQuery = "SELECT
                   LTRIM(RTRIM(OpeCli_Cve)) AS cve,
                   LTRIM(RTRIM(OpeCli_Nom)) AS nomFiscal,
                   LTRIM(RTRIM(OpeCli_NomCom)) AS nomCom,
                   LTRIM(RTRIM(OpeCli_Rfc)) AS rfc,
                   LTRIM(RTRIM(ISNULL(PolCli_Zon, '000'))) AS zona,
                   LTRIM(RTRIM(ISNULL(PolCli_Ofi, '000'))) AS oficina
               FROM
                   [" & mDatabase.Replace("]", "]]") & "].dbo.OpeCli AS a LEFT JOIN BDPol.dbo.PolCli AS b ON a.OpeCli_Cve = b.PolCli_Cve
               ORDER BY
                   NomCom ASC, cve ASC"

        Try
            Dim dt As New DataTable
            ' The query runs on the BDPol connection and reaches the operations database through
            ' three-part names.
            Using connection As New SqlClient.SqlConnection(mStrBDPolConn)
                Dim adapter As New SqlClient.SqlDataAdapter(sqlQuery, connection)
                Call adapter.Fill(dt)
            End Using

            dtClientsPol = dt.Copy
            drr = dtClientsPol.NewRow()
            ' The blank row gets empty strings in the six query columns instead of DBNull. The
            ' concatenation below therefore needs no null check, and this row ends up as " - ".
            drr(0) = ""
            drr(1) = ""
            drr(2) = ""
            drr(3) = ""
            drr(4) = ""
            drr(5) = ""
            dtClientsPol.Rows.InsertAt(drr, 0)
            ' cve_nom is added after the blank row and placed at ordinal 1, so the indexes 0 to 5
            ' above refer only to the query's own columns.
            dtClientsPol.Columns.Add("cve_nom").SetOrdinal(1)

            For Each row As DataRow In dtClientsPol.Rows
                row.Item(1) = row.Item("cve").ToString & " - " & row.Item("nomCom").ToString
            Next

            ' The index is built over column 0, which is still cve because cve_nom went to ordinal
            ' 1.
            idxClientsPol = BuildIndex(dtClientsPol, 0)
            FillCboClientsPol()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the swagger rows to DgvUsersSw through a local table only; no shared table keeps them.
    ''' A missing SQLite file leaves the grid unchanged.
    ''' </summary>
    Public Sub GetusersSwagger()
        Dim dtx As New DataTable
        Try
            If File.Exists(mStrSQLiteDataDBFile) = True Then
                Try
                    Dim SqlQuery = "SELECT * from swagger;"
                    Using connection As New SQLiteConnection(strSQLiteConnString)
                        Dim adapter As New SQLiteDataAdapter(SqlQuery, connection)
                        adapter.Fill(dtx)
                        DgvUsersSw.DataSource = Nothing
                        dgvFormat(DgvUsersSw)
                        DgvUsersSw.DataSource = dtx
                        dgvFormat(DgvUsersSw)
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only SQL Server mode loads groups. Otherwise dtGrupos, the grid and the group combo keep
    ''' their previous contents.
    ''' </summary>
    Public Sub GetGrupos()
        Try
            If mMSSQL Then
                dtGrupos = New DataTable
                Using connection As New SqlClient.SqlConnection(mStrBDSvcConn)
                    Dim adapter As New SqlClient.SqlDataAdapter("SELECT * FROM Grupos ORDER BY id ASC", connection)
                    Call adapter.Fill(dtGrupos)
                    dtGrupos = Trim_Datatable(dtGrupos)
                    DgvGrupos.DataSource = Nothing
                    dgvFormat(DgvGrupos)
                    DgvGrupos.DataSource = dtGrupos
                    dgvFormat(DgvGrupos)
                    DgvGrupos.ClearSelection()
                End Using

                FillCboGrupos()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "Read WebConfig"

    ''' <summary>
    ''' Reads from the Web.config under strPath. The inner XPath starts with //, so it searches the
    ''' whole document, not just appSettings. An absent key makes TryCast return Nothing and the
    ''' call throw. That, like a missing file, is caught, so the caller always gets a string: either
    ''' the value or "Error reading key: &lt;key&gt;".
    ''' </summary>
    Public Function ReadWeb_config(key As String) As String
        Try
            Dim doc As New XmlDocument
            doc.Load(strPath & "\Web.config")
            Return TryCast(doc.SelectSingleNode("//appSettings").SelectSingleNode(String.Format("//add[@key='{0}']", key)), XmlElement).GetAttribute("value")
        Catch ex As Exception
            Return "Error reading key: " & key
        End Try
    End Function

    ''' <summary>
    ''' Writes to the running application's own configuration file, as given by AppDomain. Every add
    ''' element whose key matches is updated. If none matches, the file is still saved without
    ''' changes.
    ''' </summary>
    Public Sub SetWebConfigValue(KeyToSet As String, Value As String)
        Try
            Dim strFPath As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
            Dim xmlFileContent As XmlDocument = New XmlDocument()
            xmlFileContent.Load(strFPath)
            If (xmlFileContent Is Nothing) Then Return
            Dim doc As XmlNode = xmlFileContent.SelectSingleNode("//appSettings")
            If (Not doc Is Nothing) Then
                ' Each key is an <add key="..." value="..."/> element of appSettings.
                For Each node As XmlNode In doc
                    If (TypeOf node Is XmlElement AndAlso CType(node, XmlElement).GetAttribute("key") = KeyToSet) Then
                        CType(node, XmlElement).SetAttribute("value", Value)
                    End If
                Next
                xmlFileContent.Save(strFPath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

#Region "Get WebApi Folder"

    ''' <summary>
    ''' Before showing the folder dialog, Explorer's "Hidden" setting is set to 1 for the current
    ''' user, so hidden folders are listed. If it was changed, the old value is written back
    ''' afterwards. The method returns the chosen path with a trailing backslash, the input
    ''' unchanged on cancel, or Nothing on any exception.
    ''' </summary>
    Public Function GetAPIFolder(ByVal strP As String) As String
        Dim rKey As Microsoft.Win32.RegistryKey
        Dim showhidden As Integer
        Dim iHidden As Integer
        Dim bHid As Boolean
        Try
            bHid = False
            rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", True)
            ' A missing "Hidden" value reads as 0, so it is treated as not showing hidden files
            ' and will be switched.
            showhidden = CInt(rKey.GetValue("Hidden", 0))
            If Not showhidden = 1 Then
                iHidden = showhidden
                showhidden = 1
                rKey.SetValue("Hidden", showhidden)
                bHid = True
            End If
            rKey.Close()
            Dim strSP As String = strP
            ' An empty start path falls back to the root of the drive that holds the system
            ' directory.
            If strP = "" Then
                strSP = System.IO.Path.GetPathRoot(Environment.SystemDirectory)
            End If
            Dim fdlg As New FolderBrowserDialog
            fdlg.RootFolder = Environment.SpecialFolder.MyComputer
            fdlg.ShowNewFolderButton = False
            fdlg.SelectedPath = strSP
            fdlg.Description = "API Root Location"
            Dim dlgResult As DialogResult = fdlg.ShowDialog()
            If dlgResult = sw.DialogResult.OK Or dlgResult = sw.DialogResult.Yes Then
                GetAPIFolder = fdlg.SelectedPath & "\"
            Else
                GetAPIFolder = strP
            End If
            fdlg.Dispose()
            If bHid Then
                bHid = False
                rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Advanced", True)
                rKey.SetValue("Hidden", iHidden)
                rKey.Close()
            End If
        Catch ex As Exception
            GetAPIFolder = Nothing
        End Try
    End Function

#End Region

#Region "Config file"

    ''' <summary>
    ''' When the settings file exists, it is deserialized into AppCfgData, the fields are copied
    ''' into globals, several settings text boxes are cleared, and the result is True. Otherwise a
    ''' default file is written and read back, and the result is False. Either way the grids and the
    ''' user, swagger and client groups are cleared at the end.
    ''' </summary>
    Public Function ReadCFGData() As Boolean
        If File.Exists(mPathCfgFile) Then
            Try
                AppCfgData = JsonConvert.DeserializeObject(Of CfgData)(File.ReadAllText(mPathCfgFile))
                strPath = AppCfgData.Path
                strDBFile = AppCfgData.DBFile
                strPassword = AppCfgData.Password
                lstRoles = AppCfgData.Roles
                strLastUser = AppCfgData.LastUser
                datetimeLastRun = AppCfgData.LastRun
                TxbSQLitePassword.Text = String.Empty
                TxbAudienceToken.Text = String.Empty
                TxbExpireMinutes.Text = String.Empty
                TxbIssuerToken.Text = String.Empty
                TxbSecretKey.Text = String.Empty
                TxbSQLPolServer.Text = String.Empty
                TxbSQLPolServer_.Text = String.Empty
                TxbSQLPolLicense.Text = String.Empty
                TxbSQLLicence_.Text = String.Empty
                TxbSQLSvcServer.Text = String.Empty
                TxbSQLSvcServer_.Text = String.Empty
                TxbWebApiSvrUri.Text = String.Empty
                ' mPathWEBAPI follows the stored Path from here on, which may differ from the
                ' folder FrmMain_Load created directories under.
                mPathWEBAPI = strPath
                ReadCFGData = True
            Catch ex As Exception
                ReadCFGData = False
            End Try
        Else
            Try
                lstRoles.Clear()
                lstRoles.Add("readonly")
                lstRoles.Add("users")
                lstRoles.Add("reports")
                lstRoles.Add("mods")
                lstRoles.Add("admins")
                AppCfgData.Path = mPathWEBAPI
                AppCfgData.DBFile = mStrSQLiteDBFileName
                ' The stored default password is a SHA256 hash of a fixed placeholder, produced by
                ' SimpleHash.
                AppCfgData.Password = SimpleHash.ComputeHash("CHANGE_ME_DEFAULT_PASSWORD", "SHA256", Nothing)
                AppCfgData.LastRun = DateTime.Now
                AppCfgData.Roles = lstRoles
                AppCfgData.LastUser = "admin"
                Dim strJson As String = JsonConvert.SerializeObject(AppCfgData, Newtonsoft.Json.Formatting.Indented)
                Using writer As New StreamWriter(mPathCfgFile, False)
                    writer.WriteLine(strJson)
                End Using
                ' The recursive call now finds the file and loads it. Its True result is
                ' discarded, because this branch reports False so callers can tell that defaults
                ' were just created.
                ReadCFGData()
            Catch ex As Exception
                ' Application.Exit does not stop this method. Execution continues to the lines
                ' below.
                Application.Exit()
            End Try
            ReadCFGData = False
        End If
        ' These lines run on every path, so in the default-file case they run twice: once inside
        ' the recursive call and once here.
        DgvUsers.DataSource = Nothing
        DgvUsersSw.DataSource = Nothing
        DGVClients.DataSource = Nothing
        Clrdata(GrpBoxUsers.Controls)
        Clrdata(GrpBoxSwagger.Controls)
        Clrdata(GrpBoxClients.Controls)
    End Function

#End Region

    Private Sub BtnGetPath_Click(sender As Object, e As EventArgs) Handles BtnGetPath.Click
        ' Assigning the text raises TxbPath_TextChanged before SaveCFGData runs, so strPath and
        ' mPathWEBAPI already hold the chosen folder. A Nothing result from GetAPIFolder becomes
        ' an empty text box.
        TxbPath.Text = GetAPIFolder(TxbPath.Text)
        SaveCFGData()
        ReadCFGData()
        ReadJWTSQLiteCfg()
    End Sub

    Private Sub TxbPath_TextChanged(sender As Object, e As EventArgs) Handles TxbPath.TextChanged
        strPath = TxbPath.Text
        mPathWEBAPI = strPath
    End Sub

    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveCFGData()
    End Sub

    ''' <summary>
    ''' Reloads reportsData into dtS and counts rows whose sistema is "argus" or "sierrapdv". The
    ''' LIKE patterns have no wildcards, so they are equality tests, case-insensitive under
    ''' DataTable's default settings. Example: rows argus, argus, sierrapdv give 2 and 1. "N0"
    ''' formats 1234 as "1,234" under a culture that groups by thousands. If Fill fails, the
    ''' counters are already 0 but the text boxes keep their old text.
    ''' </summary>
    Public Sub CountSucursalesSystemType()
        Try
            intCountArgus = 0
            intCountPdv = 0
            dtS = New DataTable
            Using connection As New SqlClient.SqlConnection(mStrBDDatConn)
                Using adapter As New SqlClient.SqlDataAdapter("SELECT cliente, sucursal, descripcion, sistema from reportsData", connection)
                    adapter.Fill(dtS)
                End Using
            End Using
            If dtS.Rows.Count > 0 Then
                Dim obj As Object = dtS.Compute("Count(sistema)", "(sistema LIKE 'argus')")
                If IsDBNull(obj) Then
                    intCountArgus = 0
                Else
                    intCountArgus = CInt(obj)
                End If
                obj = dtS.Compute("Count(sistema)", "(sistema LIKE 'sierrapdv')")
                If IsDBNull(obj) Then
                    intCountPdv = 0
                Else
                    intCountPdv = CInt(obj)
                End If
            End If
            TxbCountArgus.Text = intCountArgus.ToString("N0")
            TxbCountPdv.Text = intCountPdv.ToString("N0")
            TxbCountArgus2.Text = intCountArgus.ToString("N0")
            TxbCountPdv2.Text = intCountPdv.ToString("N0")
        Catch ex As Exception
            MsgBox("CountSucursales - " & ex.Message)
        End Try
    End Sub

#Region "Web.config enable groupbox"

    ''' <summary>
    ''' Only the group's direct TextBox and Button children are switched. When disabled, the secret
    ''' key and SQLite password are masked. BtnDefaultJWT ignores bolV and is enabled only when
    ''' bolJWTConfigFile is False.
    ''' </summary>
    Public Sub GrpWebCfgEnabled(bolV As Boolean)
        For Each ctrl As Control In GrpBoxWebConfig.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Enabled = bolV
            ElseIf TypeOf ctrl Is Button Then
                ctrl.Enabled = bolV
            End If
        Next
        ChkDebug.Enabled = bolV
        If bolV Then
            TxbSecretKey.UseSystemPasswordChar = False
            TxbSQLitePassword.UseSystemPasswordChar = False
        Else
            TxbSecretKey.UseSystemPasswordChar = True
            TxbSQLitePassword.UseSystemPasswordChar = True
        End If
        BtnDefaultJWT.Enabled = Not bolJWTConfigFile
    End Sub

#End Region

End Class
