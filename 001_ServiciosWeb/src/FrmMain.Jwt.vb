' Handles the JWT and service-connection settings page of the main form, plus grid formatting that
' other grids share. Values typed into the text boxes are copied into module-level JWT_* fields
' and into the JwtCfgData object. That object is serialized to indented JSON at
' mStrJWTParametersFile, and ReadCFGData reloads the configuration after each write. Three
' check-box flags are stored separately in row 1 of the SQLite params table through
' strSQLiteConnString. SaveWebConfig sends the same text values through SetWebConfigValue instead,
' and CreateDefaultJWTParameters rebuilds the file from fixed defaults.
Imports System.Data.SQLite
Imports System.Drawing
Imports Newtonsoft.Json
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Saves in two independent stages: the JSON file, then the SQLite flags. Each stage has its
    ''' own Catch, so a failed file write still lets the flag update run. Only an exception while
    ''' reading the controls skips both stages, because it reaches the outer handler.
    ''' </summary>
    Sub SaveJWTJsonCFG()
        Try
            ' The flags are captured before anything else, so the SQLite update further down
            ' writes the states shown when Save was pressed.
            mBolDebug = (ChkDebug.CheckState)
            mBolCloudReps = (ChkCloudReps.CheckState)
            mBolPdfGen = (ChkPdfGen.CheckState)


            ' Each value goes to its module field first and is then copied into JwtCfgData, so
            ' both hold the same text after a save. SaveWebConfig repeats these assignments, so
            ' adding a setting means editing both methods.
            JWT_SQLITE_PASSWORD = TxbSQLitePassword.Text
            JWT_AUDIENCE_TOKEN = TxbAudienceToken.Text
            JWT_EXPIRE_MINUTES = TxbExpireMinutes.Text
            JWT_ISSUER_TOKEN = TxbIssuerToken.Text
            JWT_SECRET_KEY = TxbSecretKey.Text
            JWT_SQLPOL_SERVER = TxbSQLPolServer.Text
            JWT_SQL_LICENSE = TxbSQLPolLicense.Text
            JWT_SQLSVC_SERVER = TxbSQLSvcServer.Text
            JWT_WEBAPI_SERVER_URI = TxbWebApiSvrUri.Text

            JwtCfgData.JWT_AUDIENCE_TOKEN = JWT_AUDIENCE_TOKEN
            JwtCfgData.JWT_EXPIRE_MINUTES = JWT_EXPIRE_MINUTES
            JwtCfgData.JWT_ISSUER_TOKEN = JWT_ISSUER_TOKEN
            JwtCfgData.JWT_SECRET_KEY = JWT_SECRET_KEY
            JwtCfgData.JWT_SQLITE_PASSWORD = JWT_SQLITE_PASSWORD
            JwtCfgData.JWT_SQLPOL_SERVER = JWT_SQLPOL_SERVER
            JwtCfgData.JWT_SQL_LICENSE = JWT_SQL_LICENSE
            JwtCfgData.JWT_SQLSVC_SERVER = JWT_SQLSVC_SERVER
            JwtCfgData.JWT_WEBAPI_SERVER_URI = JWT_WEBAPI_SERVER_URI

            ' Serialized before the folder is created or the file is opened, so a failure here is
            ' reported by the outer handler and nothing is written.
            Dim strJwtCfgData As String = JsonConvert.SerializeObject(JwtCfgData, Formatting.Indented)

            '' Save  ----------------------------
            Try
                ' The call succeeds without change if the folder already exists, so it can run on
                ' every save. mPathWEBAPI is concatenated directly, so it is expected to end with
                ' a path separator.
                System.IO.Directory.CreateDirectory(mPathWEBAPI & "Cfg")
                ' False opens the file for overwrite, so it holds only the latest settings rather
                ' than appended copies.
                Using writer As New System.IO.StreamWriter(mStrJWTParametersFile, False)
                    writer.WriteLine(strJwtCfgData)
                End Using
                ' Runs only after a successful write. Unchecking raises CheckedChanged if the box
                ' was checked, and that disables the edit group through GrpWebCfgEnabled.
                ChkWebCfg.Checked = False
                ' Called after the write so it sees the new file contents.
                ReadCFGData()

            Catch ex As Exception
                ' A write error is shown, and the method still goes on to the SQLite stage.
                MsgBox(ex.Message)
            End Try

            '' Act y guarda valores parametros en sqlite -----------------
            Try
                ' Declared outside the inner Try so the Finally block can see it; it stays Nothing
                ' if the constructor throws.
                Dim conn As SQLiteConnection = Nothing

                '' Guarda los parametros en SQLite ===============================================
                Try
                    Dim cmd As New SQLiteCommand
                    conn = New SQLiteConnection()
                    conn.ConnectionString = strSQLiteConnString
                    conn.Open()
                    cmd.Connection = conn

                    ' Only the row with id 1 is changed. If that row is absent, the statement
                    ' affects zero rows and raises no error, so the flags are not stored.
                    cmd.CommandText = "UPDATE params Set debug = @bol, cloudReps = @cloudReps, pdfGen = @pdfGen WHERE id = 1;"
                    ' The flags are passed as parameters rather than spliced into the SQL text.
                    cmd.Parameters.Add("@bol", DbType.Int32)
                    cmd.Parameters("@bol").Value = mBolDebug
                    cmd.Parameters.Add("@cloudReps", DbType.Int32)
                    cmd.Parameters("@cloudReps").Value = mBolCloudReps
                    cmd.Parameters.Add("@pdfGen", DbType.Int32)
                    cmd.Parameters("@pdfGen").Value = mBolPdfGen

                    cmd.ExecuteNonQuery()
                    ' Closed here on success and again in Finally; ADO.NET allows Close on an
                    ' already closed connection.
                    conn.Close()
                Catch ex As Exception
                    MsgBox(ex.Message)
                Finally
                    ' Closes the file after a failed update too.
                    If conn IsNot Nothing Then conn.Close()
                End Try


            Catch ex As Exception
            End Try


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Sends the nine text settings to SetWebConfigValue one key at a time. It does not write the
    ''' JSON file, the check-box flags or JwtCfgData, so those keep their previous values.
    ''' </summary>
    Sub SaveWebConfig()
        Try


            ' A failure while reading the boxes jumps to the Catch before any key is sent.
            JWT_SQLITE_PASSWORD = TxbSQLitePassword.Text
            JWT_AUDIENCE_TOKEN = TxbAudienceToken.Text
            JWT_EXPIRE_MINUTES = TxbExpireMinutes.Text
            JWT_ISSUER_TOKEN = TxbIssuerToken.Text
            JWT_SECRET_KEY = TxbSecretKey.Text
            JWT_SQLPOL_SERVER = TxbSQLPolServer.Text
            JWT_SQL_LICENSE = TxbSQLPolLicense.Text
            JWT_SQLSVC_SERVER = TxbSQLSvcServer.Text
            JWT_WEBAPI_SERVER_URI = TxbWebApiSvrUri.Text

            ' Each call shows its own error, so a key that fails does not skip the keys after it.
            SetWebConfigValue("JWT_SQLITE_PASSWORD", JWT_SQLITE_PASSWORD)
            SetWebConfigValue("JWT_AUDIENCE_TOKEN", JWT_AUDIENCE_TOKEN)
            SetWebConfigValue("JWT_EXPIRE_MINUTES", JWT_EXPIRE_MINUTES)
            SetWebConfigValue("JWT_ISSUER_TOKEN", JWT_ISSUER_TOKEN)
            SetWebConfigValue("JWT_SECRET_KEY", JWT_SECRET_KEY)
            SetWebConfigValue("JWT_SQLPOL_SERVER", JWT_SQLPOL_SERVER)
            SetWebConfigValue("JWT_SQL_LICENSE", JWT_SQL_LICENSE)
            SetWebConfigValue("JWT_SQLSVC_SERVER", JWT_SQLSVC_SERVER)
            SetWebConfigValue("JWT_WEBAPI_SERVER_URI", JWT_WEBAPI_SERVER_URI)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also fires when SaveJWTJsonCFG unchecks the box in code, not only on user clicks.
    ''' </summary>
    Private Sub ChkWebCfg_CheckedChanged(sender As Object, e As EventArgs) Handles ChkWebCfg.CheckedChanged
        GrpWebCfgEnabled(ChkWebCfg.Checked)
    End Sub

    Private Sub BtnSaveJwt_Click(sender As Object, e As EventArgs) Handles BtnSaveJwt.Click
        SaveJWTJsonCFG()
    End Sub

    ''' <summary>
    ''' Each rule compares the lowercased column name, so matching ignores case, and for each column
    ''' the last matching assignment wins. Example: a column named Id gets width 30, is hidden by a
    ''' later generic rule, and is shown again only in the dgvclients and dgvgrupos blocks. Columns
    ''' not listed keep their defaults. Any exception is swallowed, leaving the grid partly
    ''' formatted with no message.
    ''' </summary>
    Sub dgvFormat(dgv As DataGridView)
        Try
            Dim dgvStyle As DataGridViewCellStyle
            ' Grid-level ReadOnly blocks editing of every cell, whatever the row template below
            ' says.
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

            ' Template settings apply to rows the grid creates afterwards, such as on a later
            ' rebind, not to rows that already exist.
            dgv.RowTemplate.ReadOnly = False
            dgv.RowTemplate.Height = 20
            dgv.RowTemplate.Resizable = DataGridViewTriState.False

            dgv.RowsDefaultCellStyle.Font = New Font("Consolas", 8, FontStyle.Regular)
            dgv.RowHeadersDefaultCellStyle.Font = New Font("Consolas", 8, FontStyle.Regular)
            dgv.RowHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Row headers are hidden, so the header font, alignment and width set here matter only
            ' if they are shown again later.
            dgv.RowHeadersVisible = False
            dgv.RowHeadersWidth = 55
            dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            dgv.ColumnHeadersVisible = True

            ' Only alternate rows get the colour; the other rows keep the default back colour.
            dgvStyle = New DataGridViewCellStyle()
            dgvStyle.BackColor = Color.GreenYellow
            dgv.AlternatingRowsDefaultCellStyle = dgvStyle

            ' Columns are matched by Name, not HeaderText, so changing a header here does not
            ' affect later rules.
            For Each dColumn As DataGridViewColumn In dgv.Columns
                If dColumn.Name.ToLower = "id" Then dColumn.Width = 30
                If dColumn.Name.ToLower = "username" Then dColumn.Width = 85
                ' email gets a width here but is hidden a few rules later, so only the hiding
                ' shows.
                If dColumn.Name.ToLower = "email" Then dColumn.Width = 120
                If dColumn.Name.ToLower = "status" Then dColumn.Width = 20
                If dColumn.Name.ToLower = "status" Then dColumn.HeaderText = "st"
                If dColumn.Name.ToLower = "password" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "email" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "role" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "lastaccess" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "laststatus" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "lastipaddr" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "roleid" Then dColumn.Visible = False

                If dColumn.Name.ToLower = "usuario" Then dColumn.Width = 210
                If dColumn.Name.ToLower = "nombre" Then dColumn.Width = 150
                If dColumn.Name.ToLower = "cliente_cve" Then dColumn.Width = 60
                If dColumn.Name.ToLower = "rol" Then dColumn.Width = 60
                If dColumn.Name.ToLower = "cliente_cve" Then dColumn.HeaderText = "cliente"
                If dColumn.Name.ToLower = "estado" Then dColumn.Width = 20
                If dColumn.Name.ToLower = "estado" Then dColumn.HeaderText = "st"
                If dColumn.Name.ToLower = "rol_id" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "ultimoacceso" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "ultimoipaddr" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "solodatoshoy" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "usarrangominutos" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "rangominutos" Then dColumn.Visible = False

                ' Both recompensas and reportes get the header r, so the two columns look alike on
                ' screen.
                If dColumn.Name.ToLower = "certificados" Then dColumn.HeaderText = "c"
                If dColumn.Name.ToLower = "recompensas" Then dColumn.HeaderText = "r"
                If dColumn.Name.ToLower = "facturacion" Then dColumn.HeaderText = "f"
                If dColumn.Name.ToLower = "ordenesweb" Then dColumn.HeaderText = "o"
                If dColumn.Name.ToLower = "reportes" Then dColumn.HeaderText = "r"

                If dColumn.Name.ToLower = "rfc" Then dColumn.Width = 100
                If dColumn.Name.ToLower = "zona" Then dColumn.Width = 40
                If dColumn.Name.ToLower = "oficina" Then dColumn.Width = 40
                If dColumn.Name.ToLower = "reportessuc" Then dColumn.Width = 40
                If dColumn.Name.ToLower = "reportessuc" Then dColumn.HeaderText = "suc"
                If dColumn.Name.ToLower = "reportessuc" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "certificados" Then dColumn.Width = 15
                If dColumn.Name.ToLower = "recompensas" Then dColumn.Width = 15
                If dColumn.Name.ToLower = "facturacion" Then dColumn.Width = 15
                If dColumn.Name.ToLower = "ordenesweb" Then dColumn.Width = 15
                If dColumn.Name.ToLower = "reportes" Then dColumn.Width = 15


                ' This generic rule hides id in every grid, overriding the width set earlier; the
                ' grid-specific blocks below show it again where needed.
                If dColumn.Name.ToLower = "id" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "ipaddress" Then dColumn.Width = 128
                If dColumn.Name.ToLower = "ultimaactualizacion" Then dColumn.Width = 154
                If dColumn.Name.ToLower = "horacreacion" Then dColumn.Width = 154
                If dColumn.Name.ToLower = "generatereportsversion" Then dColumn.Width = 110
                If dColumn.Name.ToLower = "descripcion" Then dColumn.Width = 160
                If dColumn.Name.ToLower = "sucursal" Then dColumn.Width = 30
                If dColumn.Name.ToLower = "cliente" Then dColumn.Width = 50
                If dColumn.Name.ToLower = "osversion" Then dColumn.Width = 120
                If dColumn.Name.ToLower = "netversion" Then dColumn.Width = 90
                If dColumn.Name.ToLower = "pdvversion" Then dColumn.Width = 154
                If dColumn.Name.ToLower = "sistema" Then dColumn.Width = 70

                ' The format applies only when the cell value is a date/time. The slash is the
                ' culture's date separator, and ffff shows four fractional-second digits on a
                ' 24-hour clock.
                If dColumn.Name.ToLower = "ultimaactualizacion" Then dColumn.DefaultCellStyle.Format = "yyyy/MM/dd HH:mm:ss.ffff"
                If dColumn.Name.ToLower = "horacreacion" Then dColumn.DefaultCellStyle.Format = "yyyy/MM/dd HH:mm:ss.ffff"

                If dColumn.Name.ToLower = "generatereportsversion" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "ipaddress" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "ultimaactualizacion" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "sucursal" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "horacreacion" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "cliente" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "osversion" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "netversion" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                If dColumn.Name.ToLower = "pdvversion" Then dColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                If dColumn.Name.ToLower = "generatereportsversion" Then dColumn.HeaderText = "version"
                If dColumn.Name.ToLower = "horacreacion" Then dColumn.HeaderText = "creacion"
                If dColumn.Name.ToLower = "ultimaactualizacion" Then dColumn.HeaderText = "actualizacion"
                If dColumn.Name.ToLower = "sucursal" Then dColumn.HeaderText = "suc"
                If dColumn.Name.ToLower = "cliente" Then dColumn.HeaderText = "cli"

                If dColumn.Name.ToLower = "certificadosurl" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "recompensasurl" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "facturacionurl" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "ordenesweburl" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "reportesurl" Then dColumn.Visible = False

                If dColumn.Name.ToLower = "logo" Then dColumn.Visible = False

                If dColumn.Name.ToLower = "apiusuariosmod" Then dColumn.Visible = False
                If dColumn.Name.ToLower = "apigrupoid" Then dColumn.Visible = False

                ' Grid-specific rules come last so they override the generic ones. In dgvcli, id
                ' stays hidden because no rule there shows it again.
                If dgv.Name.ToLower = "dgvclients" Then
                    If dColumn.Name.ToLower = "nombre" Then dColumn.Width = 192
                    If dColumn.Name.ToLower = "nombrecomercial" Then dColumn.Width = 231
                    If dColumn.Name.ToLower = "id" Then dColumn.Visible = True
                ElseIf dgv.Name.ToLower = "dgvcli" Then
                    If dColumn.Name.ToLower = "nombre" Then dColumn.Width = 347
                    If dColumn.Name.ToLower = "nombrecomercial" Then dColumn.Width = 342
                ElseIf dgv.Name.ToLower = "dgvgrupos" Then
                    If dColumn.Name.ToLower = "id" Then dColumn.Visible = True
                    If dColumn.Name.ToLower = "id" Then dColumn.Width = 30
                    If dColumn.Name.ToLower = "descripcion" Then dColumn.Width = 310

                End If
            Next
            ' Applied once after the loop because it concerns the whole grid rather than a column.
            If dgv.Name.ToLower = "dgvsuc" Then dgv.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' Clears the selection the grid makes on its own, so no row appears chosen until the
            ' user picks one.
            dgv.ClearSelection()
            ' Under Mono, painting a grid left with no columns after a sideways scroll throws.
            If dgv.ColumnCount > 0 Then dgv.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnDefaultJWT_Click(sender As Object, e As EventArgs) Handles BtnDefaultJWT.Click
        CreateDefaultJWTParameters()
    End Sub

    ''' <summary>
    ''' Rebuilds the JSON parameters file from fixed defaults, overwriting any existing file, then
    ''' reloads configuration and users. Unlike SaveJWTJsonCFG, it reads no text boxes and leaves
    ''' the SQLite flags untouched.
    ''' </summary>
    Sub CreateDefaultJWTParameters()
        Try
            ' Both folders are created up front; as in the save path, mPathWEBAPI must end with a
            ' separator.
            System.IO.Directory.CreateDirectory(mPathWEBAPI & "Cfg")
            System.IO.Directory.CreateDirectory(mPathWEBAPI & "Data")

            JwtCfgData.JWT_AUDIENCE_TOKEN = "https://localhost"
            JwtCfgData.JWT_ISSUER_TOKEN = "https://localhost"
            ' A new value is generated on every call, so each use of the default button replaces
            ' the stored key.
            JwtCfgData.JWT_SECRET_KEY = GenerateRandomBytesToHex(64)
            JwtCfgData.JWT_SQLITE_PASSWORD = "SQLITE_PASSWORD_PLACEHOLDER"
            ' Built from this machine's host name; for a host named PC1 the value becomes
            ' PC1\SQLExpress,1433.
            JwtCfgData.JWT_SQLPOL_SERVER = System.Net.Dns.GetHostName & "\SQLExpress,1433"
            ' Five is only the default lifetime; the save path takes whatever text
            ' TxbExpireMinutes holds.
            JwtCfgData.JWT_EXPIRE_MINUTES = 5
            JwtCfgData.JWT_SQL_LICENSE = "SQL_LICENSE_PLACEHOLDER"
            JwtCfgData.JWT_SQLSVC_SERVER = System.Net.Dns.GetHostName & "\SQLExpress,1433"
            JwtCfgData.JWT_WEBAPI_SERVER_URI = "https://api-host.example:11200/api"

            Dim strJwtCfgData As String = JsonConvert.SerializeObject(JwtCfgData, Formatting.Indented)

            '' Save  ----------------------------
            Using writer As New System.IO.StreamWriter(mStrJWTParametersFile, False)
                ' Unlike WriteLine in SaveJWTJsonCFG, Write adds no trailing newline; the JSON
                ' content is the same.
                writer.Write(strJwtCfgData)
            End Using
            ' The reloads run only if the write succeeded; any earlier exception jumps to the
            ' message box and skips both calls.
            ReadCFGData()
            Getusers()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
