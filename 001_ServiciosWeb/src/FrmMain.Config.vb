' Gates startup behind a password check, then loads, shows and saves the program's settings, which
' are kept in a local SQLite database and a JSON parameters file, and manages the Swagger, user
' and client panels of the main form. ReadJWTSQLiteCfg is the loading entry point: it builds the
' database paths and connection string into the shared Vars and VarsSubsFunc fields, runs the
' loaders, and then fills the controls. The SQLite handlers here use the connection string it
' builds. Form-level flags coordinate the event handlers: bolCbo mutes combo events during
' rebinds, bolR stops ChkSwagModels from writing while it is being loaded, and bolReadData records
' that loading has finished. Most edits are written to the params table; the remaining buttons
' open modal child forms.
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data.SQLite


Partial Public Class FrmMain
    Inherits Form

    ''' <summary>
    ''' Runs the login dialog up to three times and ends the whole process on cancel, on the third
    ''' failed password or on any exception. It returns normally only when the entered password
    ''' verifies against the stored hash in Vars.strPassword.
    ''' </summary>
    Sub UserLogin()

        Try
            ' With no remembered user, the default name is used, and it is copied into
            ' Vars.mLastUser for the login dialog.
            If Vars.strLastUser = Nothing Then
                Vars.strLastUser = "admin"
            End If

            Vars.mLastUser = Vars.strLastUser

            ' If the stored hash verifies against an empty input, the dialog is skipped completely
            ' and no prompt is shown.
            If SimpleHash.VerifyHash("", "SHA256", Vars.strPassword) = True Then
                Return
            End If

            ' Counts failed attempts. Failures happen at counts 0, 1 and 2, and the check below
            ' ends the program at 2, so the loop condition never lets a fourth dialog open.
            Dim intLogintry As Integer = 0

            Do
                Dim FrmL As New FrmLogin()
                FrmL.ShowDialog()

                ' Once the dialog closes, the loop reads Vars.mBoolLoginData, Vars.mStrPassword
                ' and Vars.mFlgUser; False in the first one means the user abandoned the login, so
                ' the application exits.
                If Vars.mBoolLoginData = False Then
                    End
                Else
                    If SimpleHash.VerifyHash(Vars.mStrPassword, "SHA256", Vars.strPassword) = True Then
                        Exit Do
                    Else
                        ' Turns the failure code into a message. Code 0 shows nothing but still
                        ' counts as a failed attempt.
                        Select Case Vars.mFlgUser
                            Case 1 'Error al validar contraseña
                                MsgBox("Error en contraseña!", MsgBoxStyle.Exclamation)
                            Case 2 'No existe usuario
                                MsgBox("Usuario no existe!", MsgBoxStyle.Exclamation)
                            Case 3 'Error al consultar la DB
                                MsgBox("Error en lectura de usuarios", MsgBoxStyle.Critical)
                            Case 0 'Todo OK
                        End Select

                        ' Third failure: for example, wrong passwords at counts 0 and 1 show the
                        ' dialog again, but a wrong password at count 2 terminates here.
                        If intLogintry = 2 Then
                            End
                        End If
                    End If
                End If
                intLogintry += 1
            Loop While intLogintry <= 2

        Catch ex As Exception
            End
        End Try

    End Sub

    ''' <summary>
    ''' Opens FrmChgPassWd modally with argument 1; the main form waits until it closes.
    ''' </summary>
    Private Sub BtnMainPassword_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnMainPassword.Click

        Dim chgpasswd As New FrmChgPassWd(1)
        chgpasswd.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens the token list filtered by the typed user ID. Empty or non-numeric text falls back to
    ''' 0, the same argument that BtnTokensAll passes.
    ''' </summary>
    Private Sub BtnTokensUser_Click(sender As Object, e As EventArgs) Handles BtnTokensUser.Click

        Dim intUserId As Integer

        If IsNumeric(TxbUserID.Text) = True Then
            intUserId = CInt(TxbUserID.Text.Trim)
        Else
            intUserId = 0
        End If

        Dim FrmT As New FrmTokens(intUserId)
        FrmT.ShowDialog()

    End Sub

    Private Sub BtnTokensAll_Click(sender As Object, e As EventArgs) Handles BtnTokensAll.Click

        Dim FrmT As New FrmTokens(0)
        FrmT.ShowDialog()

    End Sub

    ''' <summary>
    ''' BtnValidations and BtnSwagger both open FrmValidaciones; only the constructor argument
    ''' differs, 0 here and 1 for the Swagger button.
    ''' </summary>
    Private Sub BtnValidations_Click(sender As Object, e As EventArgs) Handles BtnValidations.Click

        Dim FrmV As New FrmValidaciones(0)
        FrmV.ShowDialog()

    End Sub

    Private Sub BtnSwagger_Click(sender As Object, e As EventArgs) Handles BtnSwagger.Click

        Dim FrmV As New FrmValidaciones(1)
        FrmV.ShowDialog()

    End Sub

    ''' <summary>
    ''' Prepares the Swagger user panel for a new entry. Inputs are unlocked and cleared, and Save
    ''' is the only action left enabled, because delete and password actions need an existing
    ''' record.
    ''' </summary>
    Private Sub BtnAddNewSwagger_Click(sender As Object, e As EventArgs) Handles BtnAddNewSwagger.Click

        TxbSta(GrpSwaggerUsers.Controls, True)
        ClearData(GrpSwaggerUsers.Controls)

        BtnSaveSwagger.Enabled = True
        BtnDelSwagger.Enabled = False
        BtnResetPassSwagger.Enabled = False
        BtnChangePassSwagger.Enabled = False


        LblLastSwagger.Text = String.Empty
        LblIpAddrSwagger.Text = String.Empty
        LblStatusSwagger.Text = String.Empty

        ' New Swagger users start with the status box checked.
        ChkStatusSwagger.Checked = True

        TxbUserNameSwagger.Focus()

    End Sub

    ''' <summary>
    ''' Only after a successful save are the inputs cleared and locked. The auth flag, the model
    ''' flag and the user list are then reread so that the panel shows the stored state.
    ''' </summary>
    Private Sub BtnSaveSwagger_Click(sender As Object, e As EventArgs) Handles BtnSaveSwagger.Click

        If SQLiteSaveUserSwagger() = True Then
            Clrdata(GrpSwaggerUsers.Controls)
            TxbSta(GrpSwaggerUsers.Controls, False)

            GetSwaggBol()
            GetSwaggModelBol()
            GetusersSwagger()
        End If

    End Sub

    ''' <summary>
    ''' Writes the access-control state into params row 1 when the box changes. Unlike
    ''' ChkSwagModels, this handler has no bolR guard, so the programmatic assignment in
    ''' ReadJWTSQLiteCfg also writes back whenever it changes the box.
    ''' </summary>
    Private Sub ChkAccessControl_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAccessControl.CheckedChanged

        Dim objCmd As New SQLiteCommand

        Try

            Using conn As New SQLiteConnection With {.ConnectionString = Vars.strSQLiteConnString}
                conn.Open()
                objCmd.Connection = conn
                objCmd.CommandText = "UPDATE params Set swagAuth = @bol WHERE id = 1;"
                objCmd.Parameters.Add("@bol", DbType.Int32)
                ' CheckState is stored as an integer: 0 when unchecked and 1 when checked.
                objCmd.Parameters("@bol").Value = ChkAccessControl.CheckState
                objCmd.ExecuteNonQuery()
                conn.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub BtnRead_Click(sender As Object, e As EventArgs) Handles BtnRead.Click

        ReadJWTSQLiteCfg()

    End Sub

    ''' <summary>
    ''' Rebuilds paths, reloads every panel and fills the JWT, SQL and Swagger fields. It returns
    ''' whether the JSON parameters file exists.
    ''' </summary>
    Function ReadJWTSQLiteCfg() As Boolean

        ' The folder names are appended with no separator, so mPathWEBAPI must already end in one.
        ' CreateDirectory does nothing if the folder exists.
        Directory.CreateDirectory(VarsSubsFunc.mPathWEBAPI & "Cfg")
        Directory.CreateDirectory(VarsSubsFunc.mPathWEBAPI & "Data")

        VarsSubsFunc.mStrJWTParametersFile = VarsSubsFunc.mPathWEBAPI & "Cfg\" & "JWT_Parameters.json"

        If File.Exists(VarsSubsFunc.mStrJWTParametersFile) Then
            bolJWTConfigFile = True
        Else
            bolJWTConfigFile = False
        End If

        CboUserRoles.DataSource = Vars.lstRoles

        VarsSubsFunc.mStrSQLiteDataDBFile = VarsSubsFunc.mPathWEBAPI + "Data\" + VarsSubsFunc.mStrSQLiteDBFileName
        ' The connection string is stored in both Vars and VarsSubsFunc before Create_db and the
        ' loaders run, because GetSwaggBol and GetSwaggModelBol read the VarsSubsFunc copy.
        Vars.strSQLiteConnString = "Data Source=" & VarsSubsFunc.mStrSQLiteDataDBFile & ";Version=3;New=False;Compress=True;"
        VarsSubsFunc.mStrSQLiteDataDBConnString = Vars.strSQLiteConnString

        Clrdata(GrpBoxUsers.Controls)
        Clrdata(GrpBoxSwagger.Controls)
        Clrdata(GrpBoxClients.Controls)

        TxbSta(GrpBoxSwagger.Controls, True)
        TxbSta(GrpBoxUsers.Controls, False)
        TxbSta(GrpBoxClients.Controls, False)

        ' The database is prepared before the parameters are read and before GetClients, Getusers
        ' and the Swagger loaders query it.
        VarsSubsFunc.Create_db(False)
        VarsSubsFunc.ReadJWTParameters()
        VarsSubsFunc.Create_MSSQL_Db()

        GetClients()
        Getusers()

        GetSwaggBol()
        GetSwaggModelBol()
        GetusersSwagger()

        GetGrupos()

        ' From here on BtnClientsClear re-enables BtnClientsAddNew.
        bolReadData = True

        ' The JSON is read only when the file exists. If it is missing, the JWT fields below come
        ' from whatever Vars.JwtCfgData already holds.
        If bolJWTConfigFile Then Vars.JwtCfgData = JsonConvert.DeserializeObject(Of JWT_Data)(File.ReadAllText(VarsSubsFunc.mStrJWTParametersFile))

        JWT_SQLITE_PASSWORD = Vars.JwtCfgData.JWT_SQLITE_PASSWORD
        JWT_AUDIENCE_TOKEN = Vars.JwtCfgData.JWT_AUDIENCE_TOKEN
        JWT_EXPIRE_MINUTES = Vars.JwtCfgData.JWT_EXPIRE_MINUTES
        JWT_ISSUER_TOKEN = Vars.JwtCfgData.JWT_ISSUER_TOKEN
        JWT_SECRET_KEY = Vars.JwtCfgData.JWT_SECRET_KEY

        JWT_SQLPOL_SERVER = Vars.JwtCfgData.JWT_SQLPOL_SERVER
        JWT_SQL_LICENSE = Vars.JwtCfgData.JWT_SQL_LICENSE
        JWT_SQLSVC_SERVER = Vars.JwtCfgData.JWT_SQLSVC_SERVER

        JWT_WEBAPI_SERVER_URI = Vars.JwtCfgData.JWT_WEBAPI_SERVER_URI

        ' The VarsSubsFunc settings come from VarsSubsFunc.JWT_Paratemers_Data rather than the
        ' file read above; only the SQL license comes from Vars.JwtCfgData.
        VarsSubsFunc.mStrPolSQLServer = VarsSubsFunc.JWT_Paratemers_Data.JWT_SQLPOL_SERVER
        VarsSubsFunc.mStrDBPassword = VarsSubsFunc.JWT_Paratemers_Data.JWT_SQLITE_PASSWORD
        VarsSubsFunc.mStrSecretKey = VarsSubsFunc.JWT_Paratemers_Data.JWT_SECRET_KEY
        VarsSubsFunc.mStrIssuerURL = VarsSubsFunc.JWT_Paratemers_Data.JWT_ISSUER_TOKEN
        VarsSubsFunc.mStrAudience = VarsSubsFunc.JWT_Paratemers_Data.JWT_AUDIENCE_TOKEN
        VarsSubsFunc.mIntMinutes = VarsSubsFunc.JWT_Paratemers_Data.JWT_EXPIRE_MINUTES

        VarsSubsFunc.mStrSQLLicense = Vars.JwtCfgData.JWT_SQL_LICENSE
        VarsSubsFunc.mStrSvcSQLServer = VarsSubsFunc.JWT_Paratemers_Data.JWT_SQLSVC_SERVER
        VarsSubsFunc.mStrWebApiServerUri = VarsSubsFunc.JWT_Paratemers_Data.JWT_WEBAPI_SERVER_URI

        TxbSQLitePassword.Text = JWT_SQLITE_PASSWORD
        TxbAudienceToken.Text = JWT_AUDIENCE_TOKEN
        TxbExpireMinutes.Text = JWT_EXPIRE_MINUTES
        TxbIssuerToken.Text = JWT_ISSUER_TOKEN
        TxbSecretKey.Text = JWT_SECRET_KEY

        TxbSQLPolServer.Text = JWT_SQLPOL_SERVER
        TxbSQLPolLicense.Text = JWT_SQL_LICENSE
        TxbSQLSvcServer.Text = JWT_SQLSVC_SERVER

        TxbWebApiSvrUri.Text = JWT_WEBAPI_SERVER_URI

        TxbSQLPolServer_.Text = JWT_SQLPOL_SERVER
        TxbSQLLicence_.Text = JWT_SQL_LICENSE
        TxbSQLSvcServer_.Text = JWT_SQLSVC_SERVER

        TxbSwaggerApiVersion.Text = VarsSubsFunc.mStrSwaggerApiVersion
        TxbSwaggerContactEmail.Text = VarsSubsFunc.mStrSwaggerContactEmail
        TxbSwaggerContactName.Text = VarsSubsFunc.mStrSwaggerContactName
        TxbSwaggerContactURL.Text = VarsSubsFunc.mStrSwaggerContactURL
        TxbSwaggerDescription.Text = VarsSubsFunc.mStrSwaggerDescription
        TxbSwaggerDocumentTitle.Text = VarsSubsFunc.mStrSwaggerDocumentTitle
        TxbSwaggerTermsOfServiceUrl.Text = VarsSubsFunc.mStrSwaggerTermsOfServiceUrl
        TxbSwaggerTitle.Text = VarsSubsFunc.mStrSwaggerTitle
        TxbSwaggerTokenUrl.Text = VarsSubsFunc.mStrSwaggerTokenUrl

        ChkAccessControl.Checked = VarsSubsFunc.mBolSwagAuth

        ChkDebug.Checked = VarsSubsFunc.mBolDebug
        ChkCloudReps.Checked = VarsSubsFunc.mBolCloudReps
        ChkPdfGen.Checked = VarsSubsFunc.mBolPdfGen

        ' bolR is False while ChkSwagModels is set, so its handler updates mIntSwagModel but skips
        ' the database write. A stored value of 1 checks the box; any other value, such as -1,
        ' clears it.
        bolR = False
        If VarsSubsFunc.mIntSwagModel = 1 Then
            ChkSwagModels.Checked = True
        Else
            ChkSwagModels.Checked = False
        End If

        ' Creating default JWT parameters is offered only when no parameters file was found.
        BtnDefaultJWT.Enabled = Not bolJWTConfigFile

        ChkAccessControl.Enabled = True
        ChkSwagModels.Enabled = True

        BtnUsersAddNew.Enabled = True
        BtnUsersClear.Enabled = True

        BtnClientsAddNew.Enabled = True
        BtnClientsClear.Enabled = True

        bolR = True

        Return bolJWTConfigFile

    End Function

    ''' <summary>
    ''' Loads the Swagger auth flag from params. Every row is read and each one overwrites the flag,
    ''' so the last row returned wins. A missing database file leaves the flag unchanged.
    ''' </summary>
    Sub GetSwaggBol()

        Try

            If File.Exists(VarsSubsFunc.mStrSQLiteDataDBFile) Then

                Dim strSel As String = "SELECT * FROM params"

                Using cnn As New SQLiteConnection(VarsSubsFunc.mStrSQLiteDataDBConnString)
                    Using cmd As New SQLiteCommand(strSel, cnn)
                        cmd.CommandType = CommandType.Text

                        cnn.Open()

                        Using dr As SQLiteDataReader = cmd.ExecuteReader()
                            If dr.HasRows Then

                                While dr.Read
                                    ' The column is read by ordinal 1, not by name, so this
                                    ' depends on the column order of params.
                                    VarsSubsFunc.mBolSwagAuth = CBool(dr(1))
                                End While

                            End If
                        End Using
                    End Using
                End Using
            End If

        Catch ex As Exception
            ' Any failure, including a NULL value that CBool cannot convert, turns the flag off.
            VarsSubsFunc.mBolSwagAuth = False
        End Try

    End Sub

    ''' <summary>
    ''' Maps the role name to its numeric ID, for example "mods" gives 4 and "admins" gives 9. A
    ''' name not listed leaves TxbUserRolId unchanged.
    ''' </summary>
    Private Sub CboUserRoles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboUserRoles.SelectedIndexChanged

        Select Case CboUserRoles.Text
            Case "readonly" : TxbUserRolId.Text = "1"
            Case "users" : TxbUserRolId.Text = "2"
            Case "reports" : TxbUserRolId.Text = "3"
            Case "mods" : TxbUserRolId.Text = "4"
            Case "admins" : TxbUserRolId.Text = "9"
        End Select

    End Sub

    ''' <summary>
    ''' Keeps mIntSwagModel at 1 when checked and -1 when unchecked. These are the values that
    ''' GetSwaggModelBol and ReadJWTSQLiteCfg interpret.
    ''' </summary>
    Private Sub ChkSwagModels_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSwagModels.CheckedChanged

        Dim objCmd As New SQLiteCommand

        If ChkSwagModels.Checked = True Then
            VarsSubsFunc.mIntSwagModel = 1
        Else
            VarsSubsFunc.mIntSwagModel = -1
        End If

        ' The in-memory value always changes, but params row 1 is written only after loading has
        ' finished.
        If bolR = True Then
            Try

                Using conn As New SQLiteConnection With {.ConnectionString = Vars.strSQLiteConnString}
                    conn.Open()
                    objCmd.Connection = conn
                    objCmd.CommandText = "UPDATE params Set swagModel = @bol WHERE id = 1;"
                    objCmd.Parameters.Add("@bol", DbType.Int32)
                    objCmd.Parameters("@bol").Value = VarsSubsFunc.mIntSwagModel
                    objCmd.ExecuteNonQuery()
                    conn.Close()
                End Using

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Works like GetSwaggBol but reads ordinal 2 into mIntSwagModel; the last row read wins.
    ''' </summary>
    Sub GetSwaggModelBol()

        Try

            If File.Exists(VarsSubsFunc.mStrSQLiteDataDBFile) Then

                Dim strSel As String = "SELECT * FROM params"

                Using cnn As New SQLiteConnection(VarsSubsFunc.mStrSQLiteDataDBConnString)
                    Using cmd As New SQLiteCommand(strSel, cnn)
                        cmd.CommandType = CommandType.Text

                        cnn.Open()

                        Using dr As SQLiteDataReader = cmd.ExecuteReader()
                            If dr.HasRows Then

                                While dr.Read
                                    VarsSubsFunc.mIntSwagModel = CInt(dr(2))
                                End While

                            End If
                        End Using
                    End Using
                End Using
            End If

        Catch ex As Exception
            ' On error it falls back to -1, the same value as an unchecked box.
            VarsSubsFunc.mIntSwagModel = -1
        End Try

    End Sub

    Private Sub BtnGenRandomBytes_Click(sender As Object, e As EventArgs) Handles BtnGenRandomBytes.Click

        ' Only the text box changes here; SaveData stores just the Swagger fields, not this key.
        TxbSecretKey.Text = VarsSubsFunc.GenerateRandomBytesToHex(64)

    End Sub

    Private Sub BtnSaveCfg_Click(sender As Object, e As EventArgs) Handles BtnSaveCfg.Click

        SaveData()

    End Sub

    ''' <summary>
    ''' Copies the Swagger text boxes into VarsSubsFunc and writes them to params. A success message
    ''' follows only a completed update; errors appear in a message box.
    ''' </summary>
    Sub SaveData()

        ' The shared fields are updated first, so they hold the edited values even when the
        ' database file is missing or the update fails.
        VarsSubsFunc.mStrSwaggerApiVersion = TxbSwaggerApiVersion.Text
        VarsSubsFunc.mStrSwaggerContactEmail = TxbSwaggerContactEmail.Text
        VarsSubsFunc.mStrSwaggerContactName = TxbSwaggerContactName.Text
        VarsSubsFunc.mStrSwaggerContactURL = TxbSwaggerContactURL.Text
        VarsSubsFunc.mStrSwaggerDescription = TxbSwaggerDescription.Text
        VarsSubsFunc.mStrSwaggerDocumentTitle = TxbSwaggerDocumentTitle.Text
        VarsSubsFunc.mStrSwaggerTermsOfServiceUrl = TxbSwaggerTermsOfServiceUrl.Text
        VarsSubsFunc.mStrSwaggerTitle = TxbSwaggerTitle.Text
        VarsSubsFunc.mStrSwaggerTokenUrl = TxbSwaggerTokenUrl.Text


        ' This UPDATE has no WHERE clause, so it sets these columns on every params row, unlike
        ' the row-1 updates in the checkbox handlers.
        Dim strUpt As String = "UPDATE params SET SwaggerApiVersion = @SwaggerApiVersion, SwaggerContactEmail = @SwaggerContactEmail,
                                SwaggerContactName = @SwaggerContactName, SwaggerContactURL = @SwaggerContactURL, SwaggerDescription = @SwaggerDescription,
                                SwaggerDocumentTitle = @SwaggerDocumentTitle, SwaggerTermsOfServiceUrl = @SwaggerTermsOfServiceUrl, SwaggerTitle = @SwaggerTitle,
                                SwaggerTokenUrl = @SwaggerTokenUrl;"

        Try

            If File.Exists(VarsSubsFunc.mStrSQLiteDataDBFile) Then

                Using cnnu As New SQLiteConnection(VarsSubsFunc.mStrSQLiteDataDBConnString)
                    Using cmdu As New SQLiteCommand(strUpt, cnnu)
                        cmdu.CommandType = CommandType.Text

                        cmdu.Parameters.Add("@SwaggerApiVersion", DbType.String)
                        cmdu.Parameters("@SwaggerApiVersion").Value = VarsSubsFunc.mStrSwaggerApiVersion

                        cmdu.Parameters.Add("@SwaggerContactEmail", DbType.String)
                        cmdu.Parameters("@SwaggerContactEmail").Value = VarsSubsFunc.mStrSwaggerContactEmail

                        cmdu.Parameters.Add("@SwaggerContactName", DbType.String)
                        cmdu.Parameters("@SwaggerContactName").Value = VarsSubsFunc.mStrSwaggerContactName

                        cmdu.Parameters.Add("@SwaggerContactURL", DbType.String)
                        cmdu.Parameters("@SwaggerContactURL").Value = VarsSubsFunc.mStrSwaggerContactURL

                        cmdu.Parameters.Add("@SwaggerDescription", DbType.String)
                        cmdu.Parameters("@SwaggerDescription").Value = VarsSubsFunc.mStrSwaggerDescription

                        cmdu.Parameters.Add("@SwaggerDocumentTitle", DbType.String)
                        cmdu.Parameters("@SwaggerDocumentTitle").Value = VarsSubsFunc.mStrSwaggerDocumentTitle

                        cmdu.Parameters.Add("@SwaggerTermsOfServiceUrl", DbType.String)
                        cmdu.Parameters("@SwaggerTermsOfServiceUrl").Value = VarsSubsFunc.mStrSwaggerTermsOfServiceUrl

                        cmdu.Parameters.Add("@SwaggerTitle", DbType.String)
                        cmdu.Parameters("@SwaggerTitle").Value = VarsSubsFunc.mStrSwaggerTitle

                        cmdu.Parameters.Add("@SwaggerTokenUrl", DbType.String)
                        cmdu.Parameters("@SwaggerTokenUrl").Value = VarsSubsFunc.mStrSwaggerTokenUrl

                        cnnu.Open()

                        cmdu.ExecuteNonQuery()

                        cnnu.Close()

                        ' The timestamp lets repeated saves be told apart.
                        MsgBox(DateTime.Now.ToString("HH:mm:ss") & " - Datos Actualizados Correctamente", vbOKOnly)

                    End Using
                End Using
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub BtnResetIIS_Click(sender As Object, e As EventArgs) Handles BtnResetIIS.Click

        Dim FrmIISD As New FrmIIS
        FrmIISD.ShowDialog()

    End Sub

    ''' <summary>
    ''' Fills the user name from the selected client, but only when bolCbo allows it and the name
    ''' box is empty, so values the user typed are kept. bolCbo is False while the combo is rebound,
    ''' which ignores events raised by data binding.
    ''' </summary>
    Private Sub CboUserClients_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboUserClients.SelectedIndexChanged

        If bolCbo = True Then
            If TxbUserName.Text = "" Then
                If CboUserClients.Text <> "" Then
                    ' A client with no trade name (NULL) gives an empty name.
                    TxbUserName.Text = Convert.ToString(CboUserClients.SelectedValue)
                Else
                    TxbUserName.Clear()
                End If
                ' For a new user, the name is rebuilt from the display text before the first dash
                ' plus a fixed domain suffix. For example "A12 - Norte" gives "A12" plus the
                ' suffix. The full name takes the trade name, and DBNull values are skipped.
                If bolAddNewUser = True Then
                    If Not IsDBNull(CboUserClients.SelectedValue) Then
                        TxbUserName.Text = CboUserClients.Text.Split("-")(0).Trim & "@empresa.example"
                        TxbUserFullName.Text = CboUserClients.SelectedValue
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebinds the user-client combo from Vars.dtClientsCbo. An empty table leaves the current
    ''' binding as it is, and any error is swallowed.
    ''' </summary>
    Sub FillCboClients()

        bolCbo = False

        Try
            If Vars.dtClientsCbo.Rows.Count > 0 Then

                ' Clearing DataSource first drops the old binding before the new table and members
                ' are applied.
                CboUserClients.DataSource = Nothing
                CboUserClients.DataSource = Vars.dtClientsCbo
                CboUserClients.DisplayMember = "cve_nom"
                CboUserClients.ValueMember = "nombreComercial"

            End If
        Catch ex As Exception

        End Try

        bolCbo = True

    End Sub

    Sub FillCboClientsPol()

        bolCbo = False

        Try
            If Vars.dtClientsPol.Rows.Count > 0 Then

                CboClientsPol.DataSource = Nothing

                ' ToTable replaces Vars.dtClientsPol with the sorted copy, so LoadAutoComplete and
                ' later rebinds see rows in this order.
                Dim strSort As String = If(ChkSort.Checked, "cve ASC, NomCom ASC", "NomCom ASC, cve ASC")

                ' For example, with ChkSort checked the rows are ordered by cve first and NomCom
                ' second; otherwise NomCom comes first.
                Vars.dtClientsPol.DefaultView.Sort = strSort
                Vars.dtClientsPol = Vars.dtClientsPol.DefaultView.ToTable()
                ' The index is rebuilt from column 0 after the sorted copy replaces the table, so
                ' it matches the new row order.
                Vars.idxClientsPol = BuildIndex(Vars.dtClientsPol, 0)

                CboClientsPol.DataSource = Vars.dtClientsPol
                CboClientsPol.DisplayMember = "cve_nom"
                CboClientsPol.ValueMember = "cve"
                ' Leaves nothing selected after binding, so no client appears to be chosen.
                CboClientsPol.SelectedIndex = -1

            End If
        Catch ex As Exception

        End Try

        bolCbo = True

    End Sub

    ''' <summary>
    ''' Collects column 1 of every client row, in the table's current order, for autocomplete.
    ''' Convert.ToString turns DBNull into an empty entry, and an empty table gives an empty
    ''' collection.
    ''' </summary>
    Public Shared Function LoadAutoComplete() As AutoCompleteStringCollection

        Dim myAC As New AutoCompleteStringCollection
        For Each r As DataRow In Vars.dtClientsPol.Rows
            myAC.Add(Convert.ToString(r(1)))
        Next

        Return myAC

    End Function

    ''' <summary>
    ''' Unbinds the user-client combo and clears the client name, with bolCbo off so no selection
    ''' handler runs.
    ''' </summary>
    Sub CleanCboClients()
        bolCbo = False
        Try
            CboUserClients.DataSource = Nothing
            TxbUserClientName.Text = Nothing
        Catch ex As Exception

        End Try
        bolCbo = True
    End Sub

    ''' <summary>
    ''' The first click on an empty combo only loads it. Later clicks copy the selected value into
    ''' the client name box, and a DBNull value clears it.
    ''' </summary>
    Private Sub CboUserClients_Click(sender As Object, e As EventArgs) Handles CboUserClients.Click

        If CboUserClients.Items.Count = 0 Then
            FillCboClients()
            Return
        End If

        If CboUserClients.Items.Count > 0 Then
            If Not IsDBNull(CboUserClients.SelectedValue) Then
                TxbUserClientName.Text = CboUserClients.SelectedValue

            Else
                TxbUserClientName.Clear()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each document text box is enabled exactly when its matching checkbox is checked; all five
    ''' checkbox handlers call this.
    ''' </summary>
    Sub TxbEnableChk()
        TxbCer.Enabled = ChkCer.Checked
        TxbRec.Enabled = ChkRec.Checked
        TxbFac.Enabled = ChkFac.Checked
        TxbOrd.Enabled = ChkOrd.Checked
        TxbRep.Enabled = ChkRep.Checked
    End Sub

    Private Sub ChkCer_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCer.CheckedChanged
        TxbEnableChk()
    End Sub

    Private Sub ChkRec_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRec.CheckedChanged
        TxbEnableChk()
    End Sub

    Private Sub ChkFac_CheckedChanged(sender As Object, e As EventArgs) Handles ChkFac.CheckedChanged
        TxbEnableChk()
    End Sub

    Private Sub ChkOrd_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOrd.CheckedChanged
        TxbEnableChk()
    End Sub

    Private Sub ChkRep_CheckedChanged(sender As Object, e As EventArgs) Handles ChkRep.CheckedChanged
        TxbEnableChk()
    End Sub

    ''' <summary>
    ''' Prepares a blank client entry. TxbEnableChk runs after the data is cleared, so the text
    ''' boxes follow the state the checkboxes are left in. The branch number defaults to "1".
    ''' </summary>
    Private Sub BtnClientsAddNew_Click(sender As Object, e As EventArgs) Handles BtnClientsAddNew.Click

        TxbSta(GrpBoxClients.Controls, True)
        ClearData(GrpBoxClients.Controls)
        ClearLogo()
        TxbEnableChk()
        CboClientsPol.SelectedIndex = -1

        BtnUpdateClient.Enabled = True
        BtnLogo.Enabled = True
        BtnCleanLogo.Enabled = True
        TxbClientsSuc.Text = "1"

    End Sub

    ''' <summary>
    ''' Add New is re-enabled only after ReadJWTSQLiteCfg has completed, and the client combo goes
    ''' back to its first item.
    ''' </summary>
    Private Sub BtnClientsClear_Click(sender As Object, e As EventArgs) Handles BtnClientsClear.Click

        Clrdata(GrpBoxClients.Controls)
        BtnClientsAddNew.Enabled = bolReadData
        CboClientsPol.SelectedIndex = 0

    End Sub

End Class
