Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.BtnChangeUserPass = New System.Windows.Forms.Button()
        Me.LblLast = New System.Windows.Forms.Label()
        Me.BtnResetUserPass = New System.Windows.Forms.Button()
        Me.LblCountR = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxbUserEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxbUserFullName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxbUserName = New System.Windows.Forms.TextBox()
        Me.BtnDelUser = New System.Windows.Forms.Button()
        Me.BtnSaveUsr = New System.Windows.Forms.Button()
        Me.BtnUsersClear = New System.Windows.Forms.Button()
        Me.BtnUserCardex = New System.Windows.Forms.Button()
        Me.BtnUsersAddNew = New System.Windows.Forms.Button()
        Me.DgvUsers = New System.Windows.Forms.DataGridView()
        Me.TxbPath = New System.Windows.Forms.TextBox()
        Me.BtnGetPath = New System.Windows.Forms.Button()
        Me.GrpBoxUsers = New System.Windows.Forms.GroupBox()
        Me.CboGpos = New System.Windows.Forms.ComboBox()
        Me.ChkApiUsers = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.BtnApiUsers = New System.Windows.Forms.Button()
        Me.ChkMinutes = New System.Windows.Forms.CheckBox()
        Me.TxbMinutes = New System.Windows.Forms.TextBox()
        Me.ChkOnlyToday = New System.Windows.Forms.CheckBox()
        Me.LblSucAd = New System.Windows.Forms.Label()
        Me.BtnSucAdicionales = New System.Windows.Forms.Button()
        Me.TxbUserClientName = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CboUserClients = New System.Windows.Forms.ComboBox()
        Me.TxbUserRolId = New System.Windows.Forms.TextBox()
        Me.LblIpAddr = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxbUserID = New System.Windows.Forms.TextBox()
        Me.BtnTokensUser = New System.Windows.Forms.Button()
        Me.ChkUserStatus = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CboUserRoles = New System.Windows.Forms.ComboBox()
        Me.GrpBoxWebConfig = New System.Windows.Forms.GroupBox()
        Me.ChkPdfGen = New System.Windows.Forms.CheckBox()
        Me.TxbWebApiSvrUri = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ChkCloudReps = New System.Windows.Forms.CheckBox()
        Me.TxbSQLSvcServer = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxbSQLPolLicense = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.BtnGenRandomBytes = New System.Windows.Forms.Button()
        Me.BtnDefaultJWT = New System.Windows.Forms.Button()
        Me.ChkWebCfg = New System.Windows.Forms.CheckBox()
        Me.BtnSaveJwt = New System.Windows.Forms.Button()
        Me.TxbSQLitePassword = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxbExpireMinutes = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxbSQLPolServer = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxbIssuerToken = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxbAudienceToken = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxbSecretKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ChkDebug = New System.Windows.Forms.CheckBox()
        Me.BtnResetIIS = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BtnMainPassword = New System.Windows.Forms.Button()
        Me.BtnTokensAll = New System.Windows.Forms.Button()
        Me.BtnValidations = New System.Windows.Forms.Button()
        Me.BtnSwagger = New System.Windows.Forms.Button()
        Me.GrpBoxSwagger = New System.Windows.Forms.GroupBox()
        Me.TxbSwaggerTokenUrl = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TxbSwaggerDocumentTitle = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TxbSwaggerContactName = New System.Windows.Forms.TextBox()
        Me.TxbSwaggerContactEmail = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxbSwaggerContactURL = New System.Windows.Forms.TextBox()
        Me.TxbSwaggerTermsOfServiceUrl = New System.Windows.Forms.TextBox()
        Me.ChkSwagModels = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TxbSwaggerDescription = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxbSwaggerTitle = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxbSwaggerApiVersion = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GrpSwaggerUsers = New System.Windows.Forms.GroupBox()
        Me.DgvUsersSw = New System.Windows.Forms.DataGridView()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxbUserNameSwagger = New System.Windows.Forms.TextBox()
        Me.LblCountRSwagger = New System.Windows.Forms.Label()
        Me.BtnDelSwagger = New System.Windows.Forms.Button()
        Me.BtnResetPassSwagger = New System.Windows.Forms.Button()
        Me.BtnSaveSwagger = New System.Windows.Forms.Button()
        Me.LblLastSwagger = New System.Windows.Forms.Label()
        Me.BtnClearSwagger = New System.Windows.Forms.Button()
        Me.BtnChangePassSwagger = New System.Windows.Forms.Button()
        Me.BtnAddNewSwagger = New System.Windows.Forms.Button()
        Me.ChkStatusSwagger = New System.Windows.Forms.CheckBox()
        Me.TxbUserIDSwagger = New System.Windows.Forms.TextBox()
        Me.ChkAccessControl = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LblStatusSwagger = New System.Windows.Forms.Label()
        Me.LblIpAddrSwagger = New System.Windows.Forms.Label()
        Me.LblPath = New System.Windows.Forms.Label()
        Me.BtnRead = New System.Windows.Forms.Button()
        Me.BtnSaveCfg = New System.Windows.Forms.Button()
        Me.Swagger_Tabs = New System.Windows.Forms.TabControl()
        Me.TbUsers = New System.Windows.Forms.TabPage()
        Me.TbClients = New System.Windows.Forms.TabPage()
        Me.GrpBoxClients = New System.Windows.Forms.GroupBox()
        Me.TxbCve = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxbCountPdv = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TxbCountArgus = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TxbClientsSuc = New System.Windows.Forms.TextBox()
        Me.BtnCleanLogo = New System.Windows.Forms.Button()
        Me.BtnLogo = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TxbRep = New System.Windows.Forms.TextBox()
        Me.TxbOrd = New System.Windows.Forms.TextBox()
        Me.TxbFac = New System.Windows.Forms.TextBox()
        Me.TxbRec = New System.Windows.Forms.TextBox()
        Me.TxbCer = New System.Windows.Forms.TextBox()
        Me.TxbClientsNomCom = New System.Windows.Forms.TextBox()
        Me.TxbClientsNomFiscal = New System.Windows.Forms.TextBox()
        Me.TxbClientsOffice = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TxbClientsId = New System.Windows.Forms.TextBox()
        Me.ChkRep = New System.Windows.Forms.CheckBox()
        Me.ChkOrd = New System.Windows.Forms.CheckBox()
        Me.ChkFac = New System.Windows.Forms.CheckBox()
        Me.ChkRec = New System.Windows.Forms.CheckBox()
        Me.ChkCer = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TxbClientsZone = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CboClientsPol = New System.Windows.Forms.ComboBox()
        Me.DGVClients = New System.Windows.Forms.DataGridView()
        Me.BtnClientsAddNew = New System.Windows.Forms.Button()
        Me.BtnUpdateClient = New System.Windows.Forms.Button()
        Me.BtnClientsClear = New System.Windows.Forms.Button()
        Me.BtnDelClient = New System.Windows.Forms.Button()
        Me.LblClientsCnt = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TxbClientsRFC = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ChkSort = New System.Windows.Forms.CheckBox()
        Me.TbSuc = New System.Windows.Forms.TabPage()
        Me.BtnData98 = New System.Windows.Forms.Button()
        Me.BtnData = New System.Windows.Forms.Button()
        Me.TxbCountPdv2 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TxbCountArgus2 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.btnInfo = New System.Windows.Forms.Button()
        Me.LblCliId = New System.Windows.Forms.Label()
        Me.LblSucId = New System.Windows.Forms.Label()
        Me.BtnDel = New System.Windows.Forms.Button()
        Me.BtnAll = New System.Windows.Forms.Button()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.DGVCli = New System.Windows.Forms.DataGridView()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.DGVSuc = New System.Windows.Forms.DataGridView()
        Me.TbSwagger = New System.Windows.Forms.TabPage()
        Me.BtnSaveCfgSwagger = New System.Windows.Forms.Button()
        Me.TbJWT = New System.Windows.Forms.TabPage()
        Me.BtnHideTabs = New System.Windows.Forms.Button()
        Me.TbGrupos = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BtnGroupDel = New System.Windows.Forms.Button()
        Me.TxbGroupId = New System.Windows.Forms.TextBox()
        Me.BtnGroupAdd = New System.Windows.Forms.Button()
        Me.TxbGroupDescripcion = New System.Windows.Forms.TextBox()
        Me.DgvGrupos = New System.Windows.Forms.DataGridView()
        Me.TxbSQLPolServer_ = New System.Windows.Forms.TextBox()
        Me.LblSQLPolServer = New System.Windows.Forms.Label()
        Me.TxbSQLLicence_ = New System.Windows.Forms.TextBox()
        Me.LblSQLLicense = New System.Windows.Forms.Label()
        Me.LbliSum = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TxbSQLSvcServer_ = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CboSystem = New System.Windows.Forms.ComboBox()
        CType(Me.DgvUsers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBoxUsers.SuspendLayout()
        Me.GrpBoxWebConfig.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpBoxSwagger.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GrpSwaggerUsers.SuspendLayout()
        CType(Me.DgvUsersSw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Swagger_Tabs.SuspendLayout()
        Me.TbUsers.SuspendLayout()
        Me.TbClients.SuspendLayout()
        Me.GrpBoxClients.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVClients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbSuc.SuspendLayout()
        CType(Me.DGVCli, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVSuc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TbSwagger.SuspendLayout()
        Me.TbJWT.SuspendLayout()
        Me.TbGrupos.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DgvGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnChangeUserPass
        '
        Me.BtnChangeUserPass.Location = New System.Drawing.Point(551, 307)
        Me.BtnChangeUserPass.Name = "BtnChangeUserPass"
        Me.BtnChangeUserPass.Size = New System.Drawing.Size(88, 34)
        Me.BtnChangeUserPass.TabIndex = 8
        Me.BtnChangeUserPass.Text = "Cambiar Contraseña Usuario"
        Me.BtnChangeUserPass.UseVisualStyleBackColor = True
        '
        'LblLast
        '
        Me.LblLast.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblLast.Location = New System.Drawing.Point(551, 264)
        Me.LblLast.Name = "LblLast"
        Me.LblLast.Size = New System.Drawing.Size(214, 15)
        Me.LblLast.TabIndex = 32
        Me.LblLast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnResetUserPass
        '
        Me.BtnResetUserPass.Location = New System.Drawing.Point(648, 307)
        Me.BtnResetUserPass.Name = "BtnResetUserPass"
        Me.BtnResetUserPass.Size = New System.Drawing.Size(88, 34)
        Me.BtnResetUserPass.TabIndex = 9
        Me.BtnResetUserPass.Text = "Borrar Contraseña"
        Me.BtnResetUserPass.UseVisualStyleBackColor = True
        '
        'LblCountR
        '
        Me.LblCountR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCountR.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountR.Location = New System.Drawing.Point(551, 412)
        Me.LblCountR.Name = "LblCountR"
        Me.LblCountR.Size = New System.Drawing.Size(32, 20)
        Me.LblCountR.TabIndex = 33
        Me.LblCountR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(554, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 13)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Correo"
        '
        'TxbUserEmail
        '
        Me.TxbUserEmail.Location = New System.Drawing.Point(600, 101)
        Me.TxbUserEmail.MaxLength = 512
        Me.TxbUserEmail.Name = "TxbUserEmail"
        Me.TxbUserEmail.Size = New System.Drawing.Size(232, 20)
        Me.TxbUserEmail.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(554, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "Nombre"
        '
        'TxbUserFullName
        '
        Me.TxbUserFullName.Location = New System.Drawing.Point(600, 75)
        Me.TxbUserFullName.MaxLength = 512
        Me.TxbUserFullName.Name = "TxbUserFullName"
        Me.TxbUserFullName.Size = New System.Drawing.Size(232, 20)
        Me.TxbUserFullName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(548, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Usuario"
        '
        'TxbUserName
        '
        Me.TxbUserName.Location = New System.Drawing.Point(600, 49)
        Me.TxbUserName.MaxLength = 50
        Me.TxbUserName.Name = "TxbUserName"
        Me.TxbUserName.Size = New System.Drawing.Size(232, 20)
        Me.TxbUserName.TabIndex = 1
        '
        'BtnDelUser
        '
        Me.BtnDelUser.Location = New System.Drawing.Point(745, 347)
        Me.BtnDelUser.Name = "BtnDelUser"
        Me.BtnDelUser.Size = New System.Drawing.Size(88, 34)
        Me.BtnDelUser.TabIndex = 10
        Me.BtnDelUser.Text = "Borrar Usuario"
        Me.BtnDelUser.UseVisualStyleBackColor = True
        '
        'BtnSaveUsr
        '
        Me.BtnSaveUsr.Location = New System.Drawing.Point(745, 307)
        Me.BtnSaveUsr.Name = "BtnSaveUsr"
        Me.BtnSaveUsr.Size = New System.Drawing.Size(88, 34)
        Me.BtnSaveUsr.TabIndex = 6
        Me.BtnSaveUsr.Text = "Grabar Datos Usuario"
        Me.BtnSaveUsr.UseVisualStyleBackColor = True
        '
        'BtnUsersClear
        '
        Me.BtnUsersClear.Location = New System.Drawing.Point(631, 19)
        Me.BtnUsersClear.Name = "BtnUsersClear"
        Me.BtnUsersClear.Size = New System.Drawing.Size(73, 23)
        Me.BtnUsersClear.TabIndex = 11
        Me.BtnUsersClear.Text = "Limpiar"
        Me.BtnUsersClear.UseVisualStyleBackColor = True
        '
        'BtnUserCardex
        '
        Me.BtnUserCardex.Location = New System.Drawing.Point(551, 347)
        Me.BtnUserCardex.Name = "BtnUserCardex"
        Me.BtnUserCardex.Size = New System.Drawing.Size(88, 34)
        Me.BtnUserCardex.TabIndex = 7
        Me.BtnUserCardex.Text = "Cardex"
        Me.BtnUserCardex.UseVisualStyleBackColor = True
        '
        'BtnUsersAddNew
        '
        Me.BtnUsersAddNew.Location = New System.Drawing.Point(550, 19)
        Me.BtnUsersAddNew.Name = "BtnUsersAddNew"
        Me.BtnUsersAddNew.Size = New System.Drawing.Size(75, 23)
        Me.BtnUsersAddNew.TabIndex = 0
        Me.BtnUsersAddNew.Text = "Nuevo..."
        Me.BtnUsersAddNew.UseVisualStyleBackColor = True
        '
        'DgvUsers
        '
        Me.DgvUsers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvUsers.Location = New System.Drawing.Point(18, 19)
        Me.DgvUsers.Name = "DgvUsers"
        Me.DgvUsers.Size = New System.Drawing.Size(521, 413)
        Me.DgvUsers.TabIndex = 34
        '
        'TxbPath
        '
        Me.TxbPath.Location = New System.Drawing.Point(53, 12)
        Me.TxbPath.MaxLength = 255
        Me.TxbPath.Name = "TxbPath"
        Me.TxbPath.ReadOnly = True
        Me.TxbPath.Size = New System.Drawing.Size(272, 20)
        Me.TxbPath.TabIndex = 1
        '
        'BtnGetPath
        '
        Me.BtnGetPath.Location = New System.Drawing.Point(331, 11)
        Me.BtnGetPath.Name = "BtnGetPath"
        Me.BtnGetPath.Size = New System.Drawing.Size(75, 22)
        Me.BtnGetPath.TabIndex = 0
        Me.BtnGetPath.Text = "Ruta API"
        Me.BtnGetPath.UseVisualStyleBackColor = True
        '
        'GrpBoxUsers
        '
        Me.GrpBoxUsers.Controls.Add(Me.CboGpos)
        Me.GrpBoxUsers.Controls.Add(Me.ChkApiUsers)
        Me.GrpBoxUsers.Controls.Add(Me.Label46)
        Me.GrpBoxUsers.Controls.Add(Me.BtnApiUsers)
        Me.GrpBoxUsers.Controls.Add(Me.ChkMinutes)
        Me.GrpBoxUsers.Controls.Add(Me.TxbMinutes)
        Me.GrpBoxUsers.Controls.Add(Me.ChkOnlyToday)
        Me.GrpBoxUsers.Controls.Add(Me.LblSucAd)
        Me.GrpBoxUsers.Controls.Add(Me.BtnSucAdicionales)
        Me.GrpBoxUsers.Controls.Add(Me.TxbUserClientName)
        Me.GrpBoxUsers.Controls.Add(Me.Label25)
        Me.GrpBoxUsers.Controls.Add(Me.CboUserClients)
        Me.GrpBoxUsers.Controls.Add(Me.TxbUserRolId)
        Me.GrpBoxUsers.Controls.Add(Me.LblIpAddr)
        Me.GrpBoxUsers.Controls.Add(Me.Label11)
        Me.GrpBoxUsers.Controls.Add(Me.TxbUserID)
        Me.GrpBoxUsers.Controls.Add(Me.BtnTokensUser)
        Me.GrpBoxUsers.Controls.Add(Me.ChkUserStatus)
        Me.GrpBoxUsers.Controls.Add(Me.Label10)
        Me.GrpBoxUsers.Controls.Add(Me.CboUserRoles)
        Me.GrpBoxUsers.Controls.Add(Me.DgvUsers)
        Me.GrpBoxUsers.Controls.Add(Me.BtnUsersAddNew)
        Me.GrpBoxUsers.Controls.Add(Me.BtnUserCardex)
        Me.GrpBoxUsers.Controls.Add(Me.BtnChangeUserPass)
        Me.GrpBoxUsers.Controls.Add(Me.BtnUsersClear)
        Me.GrpBoxUsers.Controls.Add(Me.LblLast)
        Me.GrpBoxUsers.Controls.Add(Me.BtnSaveUsr)
        Me.GrpBoxUsers.Controls.Add(Me.BtnResetUserPass)
        Me.GrpBoxUsers.Controls.Add(Me.BtnDelUser)
        Me.GrpBoxUsers.Controls.Add(Me.LblCountR)
        Me.GrpBoxUsers.Controls.Add(Me.TxbUserName)
        Me.GrpBoxUsers.Controls.Add(Me.Label7)
        Me.GrpBoxUsers.Controls.Add(Me.Label1)
        Me.GrpBoxUsers.Controls.Add(Me.TxbUserEmail)
        Me.GrpBoxUsers.Controls.Add(Me.TxbUserFullName)
        Me.GrpBoxUsers.Controls.Add(Me.Label6)
        Me.GrpBoxUsers.Location = New System.Drawing.Point(29, 6)
        Me.GrpBoxUsers.Name = "GrpBoxUsers"
        Me.GrpBoxUsers.Size = New System.Drawing.Size(839, 438)
        Me.GrpBoxUsers.TabIndex = 3
        Me.GrpBoxUsers.TabStop = False
        Me.GrpBoxUsers.Text = "Usuarios"
        '
        'CboGpos
        '
        Me.CboGpos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboGpos.DropDownWidth = 300
        Me.CboGpos.FormattingEnabled = True
        Me.CboGpos.Location = New System.Drawing.Point(589, 412)
        Me.CboGpos.Name = "CboGpos"
        Me.CboGpos.Size = New System.Drawing.Size(244, 21)
        Me.CboGpos.TabIndex = 55
        '
        'ChkApiUsers
        '
        Me.ChkApiUsers.AutoSize = True
        Me.ChkApiUsers.Enabled = False
        Me.ChkApiUsers.Location = New System.Drawing.Point(648, 389)
        Me.ChkApiUsers.Name = "ChkApiUsers"
        Me.ChkApiUsers.Size = New System.Drawing.Size(15, 14)
        Me.ChkApiUsers.TabIndex = 54
        Me.ChkApiUsers.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(766, 234)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(57, 27)
        Me.Label46.TabIndex = 52
        Me.Label46.Text = "Minutos atras datos"
        '
        'BtnApiUsers
        '
        Me.BtnApiUsers.Location = New System.Drawing.Point(664, 386)
        Me.BtnApiUsers.Name = "BtnApiUsers"
        Me.BtnApiUsers.Size = New System.Drawing.Size(169, 21)
        Me.BtnApiUsers.TabIndex = 53
        Me.BtnApiUsers.Text = "Api Usuarios"
        Me.BtnApiUsers.UseVisualStyleBackColor = True
        '
        'ChkMinutes
        '
        Me.ChkMinutes.AutoSize = True
        Me.ChkMinutes.Location = New System.Drawing.Point(696, 240)
        Me.ChkMinutes.Name = "ChkMinutes"
        Me.ChkMinutes.Size = New System.Drawing.Size(15, 14)
        Me.ChkMinutes.TabIndex = 51
        Me.ChkMinutes.UseVisualStyleBackColor = True
        '
        'TxbMinutes
        '
        Me.TxbMinutes.Location = New System.Drawing.Point(729, 237)
        Me.TxbMinutes.Name = "TxbMinutes"
        Me.TxbMinutes.Size = New System.Drawing.Size(36, 20)
        Me.TxbMinutes.TabIndex = 50
        Me.TxbMinutes.Text = "1440"
        Me.TxbMinutes.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkOnlyToday
        '
        Me.ChkOnlyToday.AutoSize = True
        Me.ChkOnlyToday.Location = New System.Drawing.Point(550, 239)
        Me.ChkOnlyToday.Name = "ChkOnlyToday"
        Me.ChkOnlyToday.Size = New System.Drawing.Size(134, 17)
        Me.ChkOnlyToday.TabIndex = 49
        Me.ChkOnlyToday.Text = "Solo inf. gen. hoy"
        Me.ChkOnlyToday.UseVisualStyleBackColor = True
        '
        'LblSucAd
        '
        Me.LblSucAd.AutoSize = True
        Me.LblSucAd.Location = New System.Drawing.Point(726, 184)
        Me.LblSucAd.Name = "LblSucAd"
        Me.LblSucAd.Size = New System.Drawing.Size(91, 13)
        Me.LblSucAd.TabIndex = 48
        Me.LblSucAd.Text = "G:0  S:0  SU:0"
        '
        'BtnSucAdicionales
        '
        Me.BtnSucAdicionales.Location = New System.Drawing.Point(600, 179)
        Me.BtnSucAdicionales.Name = "BtnSucAdicionales"
        Me.BtnSucAdicionales.Size = New System.Drawing.Size(112, 23)
        Me.BtnSucAdicionales.TabIndex = 47
        Me.BtnSucAdicionales.Text = "Suc. Adicionales"
        Me.BtnSucAdicionales.UseVisualStyleBackColor = True
        '
        'TxbUserClientName
        '
        Me.TxbUserClientName.Location = New System.Drawing.Point(551, 154)
        Me.TxbUserClientName.MaxLength = 150
        Me.TxbUserClientName.Name = "TxbUserClientName"
        Me.TxbUserClientName.ReadOnly = True
        Me.TxbUserClientName.Size = New System.Drawing.Size(281, 20)
        Me.TxbUserClientName.TabIndex = 46
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(548, 130)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(49, 13)
        Me.Label25.TabIndex = 45
        Me.Label25.Text = "Cliente"
        '
        'CboUserClients
        '
        Me.CboUserClients.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboUserClients.DropDownWidth = 300
        Me.CboUserClients.FormattingEnabled = True
        Me.CboUserClients.Location = New System.Drawing.Point(600, 127)
        Me.CboUserClients.Name = "CboUserClients"
        Me.CboUserClients.Size = New System.Drawing.Size(58, 21)
        Me.CboUserClients.TabIndex = 4
        '
        'TxbUserRolId
        '
        Me.TxbUserRolId.Location = New System.Drawing.Point(699, 209)
        Me.TxbUserRolId.MaxLength = 12
        Me.TxbUserRolId.Name = "TxbUserRolId"
        Me.TxbUserRolId.ReadOnly = True
        Me.TxbUserRolId.Size = New System.Drawing.Size(20, 20)
        Me.TxbUserRolId.TabIndex = 42
        Me.TxbUserRolId.Text = "99"
        Me.TxbUserRolId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblIpAddr
        '
        Me.LblIpAddr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblIpAddr.Location = New System.Drawing.Point(551, 287)
        Me.LblIpAddr.Name = "LblIpAddr"
        Me.LblIpAddr.Size = New System.Drawing.Size(191, 15)
        Me.LblIpAddr.TabIndex = 41
        Me.LblIpAddr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(773, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(19, 13)
        Me.Label11.TabIndex = 39
        Me.Label11.Text = "ID"
        '
        'TxbUserID
        '
        Me.TxbUserID.Location = New System.Drawing.Point(795, 22)
        Me.TxbUserID.MaxLength = 12
        Me.TxbUserID.Name = "TxbUserID"
        Me.TxbUserID.ReadOnly = True
        Me.TxbUserID.Size = New System.Drawing.Size(37, 20)
        Me.TxbUserID.TabIndex = 38
        Me.TxbUserID.Text = "1"
        Me.TxbUserID.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtnTokensUser
        '
        Me.BtnTokensUser.Location = New System.Drawing.Point(648, 347)
        Me.BtnTokensUser.Name = "BtnTokensUser"
        Me.BtnTokensUser.Size = New System.Drawing.Size(88, 34)
        Me.BtnTokensUser.TabIndex = 37
        Me.BtnTokensUser.Text = "Tokens Usuario"
        Me.BtnTokensUser.UseVisualStyleBackColor = True
        '
        'ChkUserStatus
        '
        Me.ChkUserStatus.AutoSize = True
        Me.ChkUserStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkUserStatus.Location = New System.Drawing.Point(669, 129)
        Me.ChkUserStatus.Name = "ChkUserStatus"
        Me.ChkUserStatus.Size = New System.Drawing.Size(62, 17)
        Me.ChkUserStatus.TabIndex = 5
        Me.ChkUserStatus.Text = "Activo"
        Me.ChkUserStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkUserStatus.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(572, 212)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Rol"
        '
        'CboUserRoles
        '
        Me.CboUserRoles.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboUserRoles.FormattingEnabled = True
        Me.CboUserRoles.Location = New System.Drawing.Point(600, 209)
        Me.CboUserRoles.Name = "CboUserRoles"
        Me.CboUserRoles.Size = New System.Drawing.Size(89, 21)
        Me.CboUserRoles.TabIndex = 5
        '
        'GrpBoxWebConfig
        '
        Me.GrpBoxWebConfig.Controls.Add(Me.ChkPdfGen)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbWebApiSvrUri)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label37)
        Me.GrpBoxWebConfig.Controls.Add(Me.ChkCloudReps)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbSQLSvcServer)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label13)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbSQLPolLicense)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label29)
        Me.GrpBoxWebConfig.Controls.Add(Me.BtnGenRandomBytes)
        Me.GrpBoxWebConfig.Controls.Add(Me.BtnDefaultJWT)
        Me.GrpBoxWebConfig.Controls.Add(Me.ChkWebCfg)
        Me.GrpBoxWebConfig.Controls.Add(Me.BtnSaveJwt)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbSQLitePassword)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label9)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbExpireMinutes)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label8)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbSQLPolServer)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label5)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbIssuerToken)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label4)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbAudienceToken)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label3)
        Me.GrpBoxWebConfig.Controls.Add(Me.TxbSecretKey)
        Me.GrpBoxWebConfig.Controls.Add(Me.Label2)
        Me.GrpBoxWebConfig.Location = New System.Drawing.Point(101, 56)
        Me.GrpBoxWebConfig.Name = "GrpBoxWebConfig"
        Me.GrpBoxWebConfig.Size = New System.Drawing.Size(649, 215)
        Me.GrpBoxWebConfig.TabIndex = 2
        Me.GrpBoxWebConfig.TabStop = False
        Me.GrpBoxWebConfig.Text = "JWT_parameters.json"
        '
        'ChkPdfGen
        '
        Me.ChkPdfGen.AutoSize = True
        Me.ChkPdfGen.Location = New System.Drawing.Point(392, 174)
        Me.ChkPdfGen.Name = "ChkPdfGen"
        Me.ChkPdfGen.Size = New System.Drawing.Size(104, 17)
        Me.ChkPdfGen.TabIndex = 54
        Me.ChkPdfGen.Text = "Generar PDF's"
        Me.ChkPdfGen.UseVisualStyleBackColor = True
        '
        'TxbWebApiSvrUri
        '
        Me.TxbWebApiSvrUri.Location = New System.Drawing.Point(167, 122)
        Me.TxbWebApiSvrUri.MaxLength = 512
        Me.TxbWebApiSvrUri.Name = "TxbWebApiSvrUri"
        Me.TxbWebApiSvrUri.Size = New System.Drawing.Size(453, 20)
        Me.TxbWebApiSvrUri.TabIndex = 52
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(28, 125)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(133, 13)
        Me.Label37.TabIndex = 53
        Me.Label37.Text = "JWT_WEBAPI_SERVER_URI"
        '
        'ChkCloudReps
        '
        Me.ChkCloudReps.AutoSize = True
        Me.ChkCloudReps.Location = New System.Drawing.Point(248, 174)
        Me.ChkCloudReps.Name = "ChkCloudReps"
        Me.ChkCloudReps.Size = New System.Drawing.Size(122, 17)
        Me.ChkCloudReps.TabIndex = 51
        Me.ChkCloudReps.Text = "Reportes en Nube"
        Me.ChkCloudReps.UseVisualStyleBackColor = True
        '
        'TxbSQLSvcServer
        '
        Me.TxbSQLSvcServer.Location = New System.Drawing.Point(167, 96)
        Me.TxbSQLSvcServer.MaxLength = 512
        Me.TxbSQLSvcServer.Name = "TxbSQLSvcServer"
        Me.TxbSQLSvcServer.Size = New System.Drawing.Size(175, 20)
        Me.TxbSQLSvcServer.TabIndex = 49
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(52, 99)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 13)
        Me.Label13.TabIndex = 50
        Me.Label13.Text = "JWT_SQLSVC_SERVER"
        '
        'TxbSQLPolLicense
        '
        Me.TxbSQLPolLicense.Location = New System.Drawing.Point(167, 71)
        Me.TxbSQLPolLicense.MaxLength = 6
        Me.TxbSQLPolLicense.Name = "TxbSQLPolLicense"
        Me.TxbSQLPolLicense.Size = New System.Drawing.Size(44, 20)
        Me.TxbSQLPolLicense.TabIndex = 47
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(64, 74)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(97, 13)
        Me.Label29.TabIndex = 48
        Me.Label29.Text = "JWT_SQL_LICENSE"
        '
        'BtnGenRandomBytes
        '
        Me.BtnGenRandomBytes.Location = New System.Drawing.Point(322, 21)
        Me.BtnGenRandomBytes.Name = "BtnGenRandomBytes"
        Me.BtnGenRandomBytes.Size = New System.Drawing.Size(20, 20)
        Me.BtnGenRandomBytes.TabIndex = 46
        Me.BtnGenRandomBytes.Text = "G"
        Me.BtnGenRandomBytes.UseVisualStyleBackColor = True
        '
        'BtnDefaultJWT
        '
        Me.BtnDefaultJWT.Location = New System.Drawing.Point(146, 168)
        Me.BtnDefaultJWT.Name = "BtnDefaultJWT"
        Me.BtnDefaultJWT.Size = New System.Drawing.Size(72, 27)
        Me.BtnDefaultJWT.TabIndex = 8
        Me.BtnDefaultJWT.Text = "Nuevo..."
        Me.BtnDefaultJWT.UseVisualStyleBackColor = True
        '
        'ChkWebCfg
        '
        Me.ChkWebCfg.AutoSize = True
        Me.ChkWebCfg.Location = New System.Drawing.Point(12, 174)
        Me.ChkWebCfg.Name = "ChkWebCfg"
        Me.ChkWebCfg.Size = New System.Drawing.Size(128, 17)
        Me.ChkWebCfg.TabIndex = 0
        Me.ChkWebCfg.Text = "Editar Web.config"
        Me.ChkWebCfg.UseVisualStyleBackColor = True
        '
        'BtnSaveJwt
        '
        Me.BtnSaveJwt.Location = New System.Drawing.Point(532, 163)
        Me.BtnSaveJwt.Name = "BtnSaveJwt"
        Me.BtnSaveJwt.Size = New System.Drawing.Size(88, 37)
        Me.BtnSaveJwt.TabIndex = 7
        Me.BtnSaveJwt.Text = "Grabar"
        Me.BtnSaveJwt.UseVisualStyleBackColor = True
        '
        'TxbSQLitePassword
        '
        Me.TxbSQLitePassword.Location = New System.Drawing.Point(479, 96)
        Me.TxbSQLitePassword.MaxLength = 512
        Me.TxbSQLitePassword.Name = "TxbSQLitePassword"
        Me.TxbSQLitePassword.Size = New System.Drawing.Size(141, 20)
        Me.TxbSQLitePassword.TabIndex = 2
        Me.TxbSQLitePassword.UseSystemPasswordChar = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(352, 99)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(121, 13)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "JWT_SQLITE_PASSWORD"
        '
        'TxbExpireMinutes
        '
        Me.TxbExpireMinutes.Location = New System.Drawing.Point(479, 71)
        Me.TxbExpireMinutes.MaxLength = 6
        Me.TxbExpireMinutes.Name = "TxbExpireMinutes"
        Me.TxbExpireMinutes.Size = New System.Drawing.Size(52, 20)
        Me.TxbExpireMinutes.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(358, 73)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "JWT_EXPIRE_MINUTES"
        '
        'TxbSQLPolServer
        '
        Me.TxbSQLPolServer.Location = New System.Drawing.Point(167, 46)
        Me.TxbSQLPolServer.MaxLength = 512
        Me.TxbSQLPolServer.Name = "TxbSQLPolServer"
        Me.TxbSQLPolServer.Size = New System.Drawing.Size(175, 20)
        Me.TxbSQLPolServer.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(52, 49)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "JWT_SQLPOL_SERVER"
        '
        'TxbIssuerToken
        '
        Me.TxbIssuerToken.Location = New System.Drawing.Point(479, 46)
        Me.TxbIssuerToken.MaxLength = 512
        Me.TxbIssuerToken.Name = "TxbIssuerToken"
        Me.TxbIssuerToken.Size = New System.Drawing.Size(141, 20)
        Me.TxbIssuerToken.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(370, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "JWT_ISSUER_TOKEN"
        '
        'TxbAudienceToken
        '
        Me.TxbAudienceToken.Location = New System.Drawing.Point(479, 21)
        Me.TxbAudienceToken.MaxLength = 512
        Me.TxbAudienceToken.Name = "TxbAudienceToken"
        Me.TxbAudienceToken.Size = New System.Drawing.Size(141, 20)
        Me.TxbAudienceToken.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(358, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "JWT_AUDIENCE_TOKEN"
        '
        'TxbSecretKey
        '
        Me.TxbSecretKey.Location = New System.Drawing.Point(149, 21)
        Me.TxbSecretKey.MaxLength = 512
        Me.TxbSecretKey.Name = "TxbSecretKey"
        Me.TxbSecretKey.Size = New System.Drawing.Size(171, 20)
        Me.TxbSecretKey.TabIndex = 1
        Me.TxbSecretKey.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(52, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "JWT_SECRET_KEY"
        '
        'ChkDebug
        '
        Me.ChkDebug.Location = New System.Drawing.Point(6, 263)
        Me.ChkDebug.Name = "ChkDebug"
        Me.ChkDebug.Size = New System.Drawing.Size(220, 17)
        Me.ChkDebug.TabIndex = 65
        Me.ChkDebug.Text = "Modo Debug (no autenticacion)"
        Me.ChkDebug.UseVisualStyleBackColor = True
        '
        'BtnResetIIS
        '
        Me.BtnResetIIS.Location = New System.Drawing.Point(270, 307)
        Me.BtnResetIIS.Name = "BtnResetIIS"
        Me.BtnResetIIS.Size = New System.Drawing.Size(88, 34)
        Me.BtnResetIIS.TabIndex = 66
        Me.BtnResetIIS.Text = "Reiniciar IIS"
        Me.BtnResetIIS.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BtnMainPassword
        '
        Me.BtnMainPassword.Location = New System.Drawing.Point(564, 307)
        Me.BtnMainPassword.Name = "BtnMainPassword"
        Me.BtnMainPassword.Size = New System.Drawing.Size(88, 34)
        Me.BtnMainPassword.TabIndex = 4
        Me.BtnMainPassword.Text = "Cambiar Contraseña"
        Me.BtnMainPassword.UseVisualStyleBackColor = True
        '
        'BtnTokensAll
        '
        Me.BtnTokensAll.Location = New System.Drawing.Point(368, 307)
        Me.BtnTokensAll.Name = "BtnTokensAll"
        Me.BtnTokensAll.Size = New System.Drawing.Size(88, 34)
        Me.BtnTokensAll.TabIndex = 38
        Me.BtnTokensAll.Text = "Tokens"
        Me.BtnTokensAll.UseVisualStyleBackColor = True
        '
        'BtnValidations
        '
        Me.BtnValidations.Location = New System.Drawing.Point(466, 307)
        Me.BtnValidations.Name = "BtnValidations"
        Me.BtnValidations.Size = New System.Drawing.Size(88, 34)
        Me.BtnValidations.TabIndex = 39
        Me.BtnValidations.Text = "Cardex"
        Me.BtnValidations.UseVisualStyleBackColor = True
        '
        'BtnSwagger
        '
        Me.BtnSwagger.Location = New System.Drawing.Point(282, 264)
        Me.BtnSwagger.Name = "BtnSwagger"
        Me.BtnSwagger.Size = New System.Drawing.Size(88, 34)
        Me.BtnSwagger.TabIndex = 40
        Me.BtnSwagger.Text = "Cardex"
        Me.BtnSwagger.UseVisualStyleBackColor = True
        '
        'GrpBoxSwagger
        '
        Me.GrpBoxSwagger.Controls.Add(Me.ChkDebug)
        Me.GrpBoxSwagger.Controls.Add(Me.TxbSwaggerTokenUrl)
        Me.GrpBoxSwagger.Controls.Add(Me.Label24)
        Me.GrpBoxSwagger.Controls.Add(Me.TxbSwaggerDocumentTitle)
        Me.GrpBoxSwagger.Controls.Add(Me.Label23)
        Me.GrpBoxSwagger.Controls.Add(Me.GroupBox1)
        Me.GrpBoxSwagger.Controls.Add(Me.TxbSwaggerTermsOfServiceUrl)
        Me.GrpBoxSwagger.Controls.Add(Me.ChkSwagModels)
        Me.GrpBoxSwagger.Controls.Add(Me.Label17)
        Me.GrpBoxSwagger.Controls.Add(Me.TxbSwaggerDescription)
        Me.GrpBoxSwagger.Controls.Add(Me.Label18)
        Me.GrpBoxSwagger.Controls.Add(Me.TxbSwaggerTitle)
        Me.GrpBoxSwagger.Controls.Add(Me.Label15)
        Me.GrpBoxSwagger.Controls.Add(Me.TxbSwaggerApiVersion)
        Me.GrpBoxSwagger.Controls.Add(Me.Label16)
        Me.GrpBoxSwagger.Location = New System.Drawing.Point(6, 33)
        Me.GrpBoxSwagger.Name = "GrpBoxSwagger"
        Me.GrpBoxSwagger.Size = New System.Drawing.Size(395, 313)
        Me.GrpBoxSwagger.TabIndex = 0
        Me.GrpBoxSwagger.TabStop = False
        Me.GrpBoxSwagger.Text = "Datos Swagger"
        '
        'TxbSwaggerTokenUrl
        '
        Me.TxbSwaggerTokenUrl.Location = New System.Drawing.Point(82, 202)
        Me.TxbSwaggerTokenUrl.MaxLength = 512
        Me.TxbSwaggerTokenUrl.Name = "TxbSwaggerTokenUrl"
        Me.TxbSwaggerTokenUrl.Size = New System.Drawing.Size(180, 20)
        Me.TxbSwaggerTokenUrl.TabIndex = 63
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(15, 205)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(61, 13)
        Me.Label24.TabIndex = 64
        Me.Label24.Text = "Token URL"
        '
        'TxbSwaggerDocumentTitle
        '
        Me.TxbSwaggerDocumentTitle.Location = New System.Drawing.Point(82, 176)
        Me.TxbSwaggerDocumentTitle.MaxLength = 512
        Me.TxbSwaggerDocumentTitle.Name = "TxbSwaggerDocumentTitle"
        Me.TxbSwaggerDocumentTitle.Size = New System.Drawing.Size(300, 20)
        Me.TxbSwaggerDocumentTitle.TabIndex = 61
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 179)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(67, 13)
        Me.Label23.TabIndex = 62
        Me.Label23.Text = "Titulo URL"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TxbSwaggerContactName)
        Me.GroupBox1.Controls.Add(Me.TxbSwaggerContactEmail)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.TxbSwaggerContactURL)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 97)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(382, 74)
        Me.GroupBox1.TabIndex = 61
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Contacto"
        '
        'TxbSwaggerContactName
        '
        Me.TxbSwaggerContactName.Location = New System.Drawing.Point(58, 18)
        Me.TxbSwaggerContactName.MaxLength = 512
        Me.TxbSwaggerContactName.Name = "TxbSwaggerContactName"
        Me.TxbSwaggerContactName.Size = New System.Drawing.Size(126, 20)
        Me.TxbSwaggerContactName.TabIndex = 55
        '
        'TxbSwaggerContactEmail
        '
        Me.TxbSwaggerContactEmail.Location = New System.Drawing.Point(58, 44)
        Me.TxbSwaggerContactEmail.MaxLength = 512
        Me.TxbSwaggerContactEmail.Name = "TxbSwaggerContactEmail"
        Me.TxbSwaggerContactEmail.Size = New System.Drawing.Size(249, 20)
        Me.TxbSwaggerContactEmail.TabIndex = 59
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 21)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(43, 13)
        Me.Label20.TabIndex = 56
        Me.Label20.Text = "Nombre"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 47)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(37, 13)
        Me.Label22.TabIndex = 60
        Me.Label22.Text = "Email"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(190, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(25, 13)
        Me.Label21.TabIndex = 58
        Me.Label21.Text = "URL"
        '
        'TxbSwaggerContactURL
        '
        Me.TxbSwaggerContactURL.Location = New System.Drawing.Point(218, 18)
        Me.TxbSwaggerContactURL.MaxLength = 512
        Me.TxbSwaggerContactURL.Name = "TxbSwaggerContactURL"
        Me.TxbSwaggerContactURL.Size = New System.Drawing.Size(158, 20)
        Me.TxbSwaggerContactURL.TabIndex = 57
        '
        'TxbSwaggerTermsOfServiceUrl
        '
        Me.TxbSwaggerTermsOfServiceUrl.Location = New System.Drawing.Point(85, 72)
        Me.TxbSwaggerTermsOfServiceUrl.MaxLength = 512
        Me.TxbSwaggerTermsOfServiceUrl.Name = "TxbSwaggerTermsOfServiceUrl"
        Me.TxbSwaggerTermsOfServiceUrl.Size = New System.Drawing.Size(303, 20)
        Me.TxbSwaggerTermsOfServiceUrl.TabIndex = 53
        '
        'ChkSwagModels
        '
        Me.ChkSwagModels.AutoSize = True
        Me.ChkSwagModels.Location = New System.Drawing.Point(6, 240)
        Me.ChkSwagModels.Name = "ChkSwagModels"
        Me.ChkSwagModels.Size = New System.Drawing.Size(116, 17)
        Me.ChkSwagModels.TabIndex = 46
        Me.ChkSwagModels.Text = "Mostrar Modelos"
        Me.ChkSwagModels.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 75)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 13)
        Me.Label17.TabIndex = 54
        Me.Label17.Text = "Terminos Svc"
        '
        'TxbSwaggerDescription
        '
        Me.TxbSwaggerDescription.Location = New System.Drawing.Point(85, 46)
        Me.TxbSwaggerDescription.MaxLength = 512
        Me.TxbSwaggerDescription.Name = "TxbSwaggerDescription"
        Me.TxbSwaggerDescription.Size = New System.Drawing.Size(303, 20)
        Me.TxbSwaggerDescription.TabIndex = 52
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 49)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 13)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "Descripcion"
        '
        'TxbSwaggerTitle
        '
        Me.TxbSwaggerTitle.Location = New System.Drawing.Point(191, 20)
        Me.TxbSwaggerTitle.MaxLength = 512
        Me.TxbSwaggerTitle.Name = "TxbSwaggerTitle"
        Me.TxbSwaggerTitle.Size = New System.Drawing.Size(197, 20)
        Me.TxbSwaggerTitle.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(118, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(67, 13)
        Me.Label15.TabIndex = 50
        Me.Label15.Text = "Titulo Api"
        '
        'TxbSwaggerApiVersion
        '
        Me.TxbSwaggerApiVersion.Location = New System.Drawing.Point(85, 20)
        Me.TxbSwaggerApiVersion.MaxLength = 512
        Me.TxbSwaggerApiVersion.Name = "TxbSwaggerApiVersion"
        Me.TxbSwaggerApiVersion.Size = New System.Drawing.Size(27, 20)
        Me.TxbSwaggerApiVersion.TabIndex = 48
        Me.TxbSwaggerApiVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(73, 13)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "Version Api"
        '
        'GrpSwaggerUsers
        '
        Me.GrpSwaggerUsers.Controls.Add(Me.DgvUsersSw)
        Me.GrpSwaggerUsers.Controls.Add(Me.Label19)
        Me.GrpSwaggerUsers.Controls.Add(Me.TxbUserNameSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.LblCountRSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnDelSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnResetPassSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnSaveSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.LblLastSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnClearSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnChangePassSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnAddNewSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.ChkStatusSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.TxbUserIDSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.ChkAccessControl)
        Me.GrpSwaggerUsers.Controls.Add(Me.Label14)
        Me.GrpSwaggerUsers.Controls.Add(Me.LblStatusSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.LblIpAddrSwagger)
        Me.GrpSwaggerUsers.Controls.Add(Me.BtnSwagger)
        Me.GrpSwaggerUsers.Location = New System.Drawing.Point(450, 33)
        Me.GrpSwaggerUsers.Name = "GrpSwaggerUsers"
        Me.GrpSwaggerUsers.Size = New System.Drawing.Size(392, 313)
        Me.GrpSwaggerUsers.TabIndex = 44
        Me.GrpSwaggerUsers.TabStop = False
        Me.GrpSwaggerUsers.Text = "Usuarios Swagger"
        '
        'DgvUsersSw
        '
        Me.DgvUsersSw.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvUsersSw.Location = New System.Drawing.Point(6, 46)
        Me.DgvUsersSw.Name = "DgvUsersSw"
        Me.DgvUsersSw.Size = New System.Drawing.Size(160, 252)
        Me.DgvUsersSw.TabIndex = 34
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(172, 76)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(49, 13)
        Me.Label19.TabIndex = 29
        Me.Label19.Text = "Usuario"
        '
        'TxbUserNameSwagger
        '
        Me.TxbUserNameSwagger.Location = New System.Drawing.Point(224, 73)
        Me.TxbUserNameSwagger.MaxLength = 12
        Me.TxbUserNameSwagger.Name = "TxbUserNameSwagger"
        Me.TxbUserNameSwagger.Size = New System.Drawing.Size(89, 20)
        Me.TxbUserNameSwagger.TabIndex = 1
        '
        'LblCountRSwagger
        '
        Me.LblCountRSwagger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCountRSwagger.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCountRSwagger.Location = New System.Drawing.Point(175, 278)
        Me.LblCountRSwagger.Name = "LblCountRSwagger"
        Me.LblCountRSwagger.Size = New System.Drawing.Size(32, 20)
        Me.LblCountRSwagger.TabIndex = 33
        Me.LblCountRSwagger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnDelSwagger
        '
        Me.BtnDelSwagger.Location = New System.Drawing.Point(175, 227)
        Me.BtnDelSwagger.Name = "BtnDelSwagger"
        Me.BtnDelSwagger.Size = New System.Drawing.Size(88, 34)
        Me.BtnDelSwagger.TabIndex = 10
        Me.BtnDelSwagger.Text = "Borrar Usuario"
        Me.BtnDelSwagger.UseVisualStyleBackColor = True
        '
        'BtnResetPassSwagger
        '
        Me.BtnResetPassSwagger.Location = New System.Drawing.Point(281, 189)
        Me.BtnResetPassSwagger.Name = "BtnResetPassSwagger"
        Me.BtnResetPassSwagger.Size = New System.Drawing.Size(88, 34)
        Me.BtnResetPassSwagger.TabIndex = 9
        Me.BtnResetPassSwagger.Text = "Borrar Contraseña"
        Me.BtnResetPassSwagger.UseVisualStyleBackColor = True
        '
        'BtnSaveSwagger
        '
        Me.BtnSaveSwagger.Location = New System.Drawing.Point(282, 227)
        Me.BtnSaveSwagger.Name = "BtnSaveSwagger"
        Me.BtnSaveSwagger.Size = New System.Drawing.Size(88, 34)
        Me.BtnSaveSwagger.TabIndex = 6
        Me.BtnSaveSwagger.Text = "Grabar Nuevo Usuario"
        Me.BtnSaveSwagger.UseVisualStyleBackColor = True
        '
        'LblLastSwagger
        '
        Me.LblLastSwagger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblLastSwagger.Location = New System.Drawing.Point(174, 116)
        Me.LblLastSwagger.Name = "LblLastSwagger"
        Me.LblLastSwagger.Size = New System.Drawing.Size(212, 15)
        Me.LblLastSwagger.TabIndex = 32
        Me.LblLastSwagger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtnClearSwagger
        '
        Me.BtnClearSwagger.Location = New System.Drawing.Point(282, 46)
        Me.BtnClearSwagger.Name = "BtnClearSwagger"
        Me.BtnClearSwagger.Size = New System.Drawing.Size(73, 23)
        Me.BtnClearSwagger.TabIndex = 11
        Me.BtnClearSwagger.Text = "Limpiar"
        Me.BtnClearSwagger.UseVisualStyleBackColor = True
        '
        'BtnChangePassSwagger
        '
        Me.BtnChangePassSwagger.Location = New System.Drawing.Point(174, 189)
        Me.BtnChangePassSwagger.Name = "BtnChangePassSwagger"
        Me.BtnChangePassSwagger.Size = New System.Drawing.Size(88, 34)
        Me.BtnChangePassSwagger.TabIndex = 8
        Me.BtnChangePassSwagger.Text = "Cambiar Contraseña Usuario"
        Me.BtnChangePassSwagger.UseVisualStyleBackColor = True
        '
        'BtnAddNewSwagger
        '
        Me.BtnAddNewSwagger.Location = New System.Drawing.Point(174, 46)
        Me.BtnAddNewSwagger.Name = "BtnAddNewSwagger"
        Me.BtnAddNewSwagger.Size = New System.Drawing.Size(75, 23)
        Me.BtnAddNewSwagger.TabIndex = 0
        Me.BtnAddNewSwagger.Text = "Nuevo..."
        Me.BtnAddNewSwagger.UseVisualStyleBackColor = True
        '
        'ChkStatusSwagger
        '
        Me.ChkStatusSwagger.AutoSize = True
        Me.ChkStatusSwagger.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkStatusSwagger.Location = New System.Drawing.Point(176, 97)
        Me.ChkStatusSwagger.Name = "ChkStatusSwagger"
        Me.ChkStatusSwagger.Size = New System.Drawing.Size(62, 17)
        Me.ChkStatusSwagger.TabIndex = 5
        Me.ChkStatusSwagger.Text = "Activo"
        Me.ChkStatusSwagger.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkStatusSwagger.UseVisualStyleBackColor = True
        '
        'TxbUserIDSwagger
        '
        Me.TxbUserIDSwagger.Location = New System.Drawing.Point(342, 73)
        Me.TxbUserIDSwagger.MaxLength = 12
        Me.TxbUserIDSwagger.Name = "TxbUserIDSwagger"
        Me.TxbUserIDSwagger.ReadOnly = True
        Me.TxbUserIDSwagger.Size = New System.Drawing.Size(37, 20)
        Me.TxbUserIDSwagger.TabIndex = 38
        Me.TxbUserIDSwagger.Text = "1"
        Me.TxbUserIDSwagger.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkAccessControl
        '
        Me.ChkAccessControl.AutoSize = True
        Me.ChkAccessControl.Location = New System.Drawing.Point(6, 23)
        Me.ChkAccessControl.Name = "ChkAccessControl"
        Me.ChkAccessControl.Size = New System.Drawing.Size(194, 17)
        Me.ChkAccessControl.TabIndex = 45
        Me.ChkAccessControl.Text = "Habilitar Usuario/Contraseña"
        Me.ChkAccessControl.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(320, 76)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(19, 13)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "ID"
        '
        'LblStatusSwagger
        '
        Me.LblStatusSwagger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblStatusSwagger.Location = New System.Drawing.Point(174, 164)
        Me.LblStatusSwagger.Name = "LblStatusSwagger"
        Me.LblStatusSwagger.Size = New System.Drawing.Size(153, 15)
        Me.LblStatusSwagger.TabIndex = 40
        Me.LblStatusSwagger.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblIpAddrSwagger
        '
        Me.LblIpAddrSwagger.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblIpAddrSwagger.Location = New System.Drawing.Point(174, 140)
        Me.LblIpAddrSwagger.Name = "LblIpAddrSwagger"
        Me.LblIpAddrSwagger.Size = New System.Drawing.Size(191, 15)
        Me.LblIpAddrSwagger.TabIndex = 41
        Me.LblIpAddrSwagger.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblPath
        '
        Me.LblPath.AutoSize = True
        Me.LblPath.Location = New System.Drawing.Point(16, 15)
        Me.LblPath.Name = "LblPath"
        Me.LblPath.Size = New System.Drawing.Size(31, 13)
        Me.LblPath.TabIndex = 44
        Me.LblPath.Text = "Ruta"
        '
        'BtnRead
        '
        Me.BtnRead.Location = New System.Drawing.Point(412, 11)
        Me.BtnRead.Name = "BtnRead"
        Me.BtnRead.Size = New System.Drawing.Size(75, 22)
        Me.BtnRead.TabIndex = 0
        Me.BtnRead.Text = "Abrir"
        Me.BtnRead.UseVisualStyleBackColor = True
        '
        'BtnSaveCfg
        '
        Me.BtnSaveCfg.Location = New System.Drawing.Point(662, 307)
        Me.BtnSaveCfg.Name = "BtnSaveCfg"
        Me.BtnSaveCfg.Size = New System.Drawing.Size(88, 34)
        Me.BtnSaveCfg.TabIndex = 46
        Me.BtnSaveCfg.Text = "Grabar Cfg"
        Me.BtnSaveCfg.UseVisualStyleBackColor = True
        '
        'Swagger_Tabs
        '
        Me.Swagger_Tabs.Controls.Add(Me.TbUsers)
        Me.Swagger_Tabs.Controls.Add(Me.TbClients)
        Me.Swagger_Tabs.Controls.Add(Me.TbSuc)
        Me.Swagger_Tabs.Controls.Add(Me.TbSwagger)
        Me.Swagger_Tabs.Controls.Add(Me.TbJWT)
        Me.Swagger_Tabs.Controls.Add(Me.TbGrupos)
        Me.Swagger_Tabs.Location = New System.Drawing.Point(12, 47)
        Me.Swagger_Tabs.Name = "Swagger_Tabs"
        Me.Swagger_Tabs.SelectedIndex = 0
        Me.Swagger_Tabs.Size = New System.Drawing.Size(905, 476)
        Me.Swagger_Tabs.TabIndex = 66
        '
        'TbUsers
        '
        Me.TbUsers.Controls.Add(Me.GrpBoxUsers)
        Me.TbUsers.Location = New System.Drawing.Point(4, 22)
        Me.TbUsers.Name = "TbUsers"
        Me.TbUsers.Padding = New System.Windows.Forms.Padding(3)
        Me.TbUsers.Size = New System.Drawing.Size(897, 450)
        Me.TbUsers.TabIndex = 2
        Me.TbUsers.Text = "Usuarios"
        Me.TbUsers.UseVisualStyleBackColor = True
        '
        'TbClients
        '
        Me.TbClients.Controls.Add(Me.GrpBoxClients)
        Me.TbClients.Location = New System.Drawing.Point(4, 22)
        Me.TbClients.Name = "TbClients"
        Me.TbClients.Size = New System.Drawing.Size(897, 450)
        Me.TbClients.TabIndex = 3
        Me.TbClients.Text = "Clientes"
        Me.TbClients.UseVisualStyleBackColor = True
        '
        'GrpBoxClients
        '
        Me.GrpBoxClients.Controls.Add(Me.TxbCve)
        Me.GrpBoxClients.Controls.Add(Me.GroupBox2)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsSuc)
        Me.GrpBoxClients.Controls.Add(Me.BtnCleanLogo)
        Me.GrpBoxClients.Controls.Add(Me.BtnLogo)
        Me.GrpBoxClients.Controls.Add(Me.PictureBox1)
        Me.GrpBoxClients.Controls.Add(Me.TxbRep)
        Me.GrpBoxClients.Controls.Add(Me.TxbOrd)
        Me.GrpBoxClients.Controls.Add(Me.TxbFac)
        Me.GrpBoxClients.Controls.Add(Me.TxbRec)
        Me.GrpBoxClients.Controls.Add(Me.TxbCer)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsNomCom)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsNomFiscal)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsOffice)
        Me.GrpBoxClients.Controls.Add(Me.Label30)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsId)
        Me.GrpBoxClients.Controls.Add(Me.ChkRep)
        Me.GrpBoxClients.Controls.Add(Me.ChkOrd)
        Me.GrpBoxClients.Controls.Add(Me.ChkFac)
        Me.GrpBoxClients.Controls.Add(Me.ChkRec)
        Me.GrpBoxClients.Controls.Add(Me.ChkCer)
        Me.GrpBoxClients.Controls.Add(Me.Label31)
        Me.GrpBoxClients.Controls.Add(Me.Label28)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsZone)
        Me.GrpBoxClients.Controls.Add(Me.Label27)
        Me.GrpBoxClients.Controls.Add(Me.CboClientsPol)
        Me.GrpBoxClients.Controls.Add(Me.DGVClients)
        Me.GrpBoxClients.Controls.Add(Me.BtnClientsAddNew)
        Me.GrpBoxClients.Controls.Add(Me.BtnUpdateClient)
        Me.GrpBoxClients.Controls.Add(Me.BtnClientsClear)
        Me.GrpBoxClients.Controls.Add(Me.BtnDelClient)
        Me.GrpBoxClients.Controls.Add(Me.LblClientsCnt)
        Me.GrpBoxClients.Controls.Add(Me.Label34)
        Me.GrpBoxClients.Controls.Add(Me.Label35)
        Me.GrpBoxClients.Controls.Add(Me.TxbClientsRFC)
        Me.GrpBoxClients.Controls.Add(Me.Label36)
        Me.GrpBoxClients.Controls.Add(Me.Label40)
        Me.GrpBoxClients.Controls.Add(Me.ChkSort)
        Me.GrpBoxClients.Location = New System.Drawing.Point(29, 12)
        Me.GrpBoxClients.Name = "GrpBoxClients"
        Me.GrpBoxClients.Size = New System.Drawing.Size(839, 426)
        Me.GrpBoxClients.TabIndex = 4
        Me.GrpBoxClients.TabStop = False
        Me.GrpBoxClients.Text = "Clientes"
        '
        'TxbCve
        '
        Me.TxbCve.Location = New System.Drawing.Point(173, 199)
        Me.TxbCve.MaxLength = 5
        Me.TxbCve.Name = "TxbCve"
        Me.TxbCve.Size = New System.Drawing.Size(45, 20)
        Me.TxbCve.TabIndex = 1
        Me.TxbCve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TxbCountPdv)
        Me.GroupBox2.Controls.Add(Me.Label42)
        Me.GroupBox2.Controls.Add(Me.TxbCountArgus)
        Me.GroupBox2.Controls.Add(Me.Label41)
        Me.GroupBox2.Location = New System.Drawing.Point(554, 171)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(208, 44)
        Me.GroupBox2.TabIndex = 77
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sucursales"
        '
        'TxbCountPdv
        '
        Me.TxbCountPdv.Location = New System.Drawing.Point(152, 14)
        Me.TxbCountPdv.MaxLength = 13
        Me.TxbCountPdv.Name = "TxbCountPdv"
        Me.TxbCountPdv.Size = New System.Drawing.Size(43, 20)
        Me.TxbCountPdv.TabIndex = 75
        Me.TxbCountPdv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(106, 18)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(43, 13)
        Me.Label42.TabIndex = 76
        Me.Label42.Text = "SiePdv"
        '
        'TxbCountArgus
        '
        Me.TxbCountArgus.Location = New System.Drawing.Point(53, 14)
        Me.TxbCountArgus.MaxLength = 13
        Me.TxbCountArgus.Name = "TxbCountArgus"
        Me.TxbCountArgus.Size = New System.Drawing.Size(43, 20)
        Me.TxbCountArgus.TabIndex = 73
        Me.TxbCountArgus.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 18)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(37, 13)
        Me.Label41.TabIndex = 74
        Me.Label41.Text = "Argus"
        '
        'TxbClientsSuc
        '
        Me.TxbClientsSuc.Location = New System.Drawing.Point(443, 200)
        Me.TxbClientsSuc.MaxLength = 80
        Me.TxbClientsSuc.Name = "TxbClientsSuc"
        Me.TxbClientsSuc.Size = New System.Drawing.Size(54, 20)
        Me.TxbClientsSuc.TabIndex = 5
        Me.TxbClientsSuc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'BtnCleanLogo
        '
        Me.BtnCleanLogo.Location = New System.Drawing.Point(562, 332)
        Me.BtnCleanLogo.Name = "BtnCleanLogo"
        Me.BtnCleanLogo.Size = New System.Drawing.Size(59, 23)
        Me.BtnCleanLogo.TabIndex = 70
        Me.BtnCleanLogo.Text = "Limpiar"
        Me.BtnCleanLogo.UseVisualStyleBackColor = True
        '
        'BtnLogo
        '
        Me.BtnLogo.Location = New System.Drawing.Point(652, 332)
        Me.BtnLogo.Name = "BtnLogo"
        Me.BtnLogo.Size = New System.Drawing.Size(110, 23)
        Me.BtnLogo.TabIndex = 12
        Me.BtnLogo.Text = "Cargar Logo..."
        Me.BtnLogo.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(562, 226)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(200, 100)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 68
        Me.PictureBox1.TabStop = False
        '
        'TxbRep
        '
        Me.TxbRep.Enabled = False
        Me.TxbRep.Location = New System.Drawing.Point(107, 386)
        Me.TxbRep.MaxLength = 512
        Me.TxbRep.Name = "TxbRep"
        Me.TxbRep.Size = New System.Drawing.Size(390, 20)
        Me.TxbRep.TabIndex = 17
        '
        'TxbOrd
        '
        Me.TxbOrd.Enabled = False
        Me.TxbOrd.Location = New System.Drawing.Point(107, 359)
        Me.TxbOrd.MaxLength = 512
        Me.TxbOrd.Name = "TxbOrd"
        Me.TxbOrd.Size = New System.Drawing.Size(390, 20)
        Me.TxbOrd.TabIndex = 15
        '
        'TxbFac
        '
        Me.TxbFac.Enabled = False
        Me.TxbFac.Location = New System.Drawing.Point(107, 332)
        Me.TxbFac.MaxLength = 512
        Me.TxbFac.Name = "TxbFac"
        Me.TxbFac.Size = New System.Drawing.Size(390, 20)
        Me.TxbFac.TabIndex = 13
        '
        'TxbRec
        '
        Me.TxbRec.Enabled = False
        Me.TxbRec.Location = New System.Drawing.Point(107, 305)
        Me.TxbRec.MaxLength = 512
        Me.TxbRec.Name = "TxbRec"
        Me.TxbRec.Size = New System.Drawing.Size(390, 20)
        Me.TxbRec.TabIndex = 11
        '
        'TxbCer
        '
        Me.TxbCer.Enabled = False
        Me.TxbCer.Location = New System.Drawing.Point(107, 278)
        Me.TxbCer.MaxLength = 512
        Me.TxbCer.Name = "TxbCer"
        Me.TxbCer.Size = New System.Drawing.Size(390, 20)
        Me.TxbCer.TabIndex = 9
        '
        'TxbClientsNomCom
        '
        Me.TxbClientsNomCom.Location = New System.Drawing.Point(107, 253)
        Me.TxbClientsNomCom.MaxLength = 80
        Me.TxbClientsNomCom.Name = "TxbClientsNomCom"
        Me.TxbClientsNomCom.Size = New System.Drawing.Size(390, 20)
        Me.TxbClientsNomCom.TabIndex = 7
        '
        'TxbClientsNomFiscal
        '
        Me.TxbClientsNomFiscal.Location = New System.Drawing.Point(107, 226)
        Me.TxbClientsNomFiscal.MaxLength = 80
        Me.TxbClientsNomFiscal.Name = "TxbClientsNomFiscal"
        Me.TxbClientsNomFiscal.Size = New System.Drawing.Size(390, 20)
        Me.TxbClientsNomFiscal.TabIndex = 6
        '
        'TxbClientsOffice
        '
        Me.TxbClientsOffice.Location = New System.Drawing.Point(472, 171)
        Me.TxbClientsOffice.MaxLength = 3
        Me.TxbClientsOffice.Name = "TxbClientsOffice"
        Me.TxbClientsOffice.Size = New System.Drawing.Size(25, 20)
        Me.TxbClientsOffice.TabIndex = 4
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(175, 174)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(19, 13)
        Me.Label30.TabIndex = 67
        Me.Label30.Text = "ID"
        '
        'TxbClientsId
        '
        Me.TxbClientsId.Location = New System.Drawing.Point(200, 171)
        Me.TxbClientsId.MaxLength = 10
        Me.TxbClientsId.Name = "TxbClientsId"
        Me.TxbClientsId.Size = New System.Drawing.Size(45, 20)
        Me.TxbClientsId.TabIndex = 66
        Me.TxbClientsId.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkRep
        '
        Me.ChkRep.AutoSize = True
        Me.ChkRep.Location = New System.Drawing.Point(7, 388)
        Me.ChkRep.Name = "ChkRep"
        Me.ChkRep.Size = New System.Drawing.Size(74, 17)
        Me.ChkRep.TabIndex = 16
        Me.ChkRep.Text = "Reportes"
        Me.ChkRep.UseVisualStyleBackColor = True
        '
        'ChkOrd
        '
        Me.ChkOrd.AutoSize = True
        Me.ChkOrd.Location = New System.Drawing.Point(7, 361)
        Me.ChkOrd.Name = "ChkOrd"
        Me.ChkOrd.Size = New System.Drawing.Size(92, 17)
        Me.ChkOrd.TabIndex = 14
        Me.ChkOrd.Text = "Ordenes Web"
        Me.ChkOrd.UseVisualStyleBackColor = True
        '
        'ChkFac
        '
        Me.ChkFac.AutoSize = True
        Me.ChkFac.Location = New System.Drawing.Point(7, 334)
        Me.ChkFac.Name = "ChkFac"
        Me.ChkFac.Size = New System.Drawing.Size(92, 17)
        Me.ChkFac.TabIndex = 12
        Me.ChkFac.Text = "Facturacion"
        Me.ChkFac.UseVisualStyleBackColor = True
        '
        'ChkRec
        '
        Me.ChkRec.AutoSize = True
        Me.ChkRec.Location = New System.Drawing.Point(7, 307)
        Me.ChkRec.Name = "ChkRec"
        Me.ChkRec.Size = New System.Drawing.Size(92, 17)
        Me.ChkRec.TabIndex = 10
        Me.ChkRec.Text = "Recompensas"
        Me.ChkRec.UseVisualStyleBackColor = True
        '
        'ChkCer
        '
        Me.ChkCer.AutoSize = True
        Me.ChkCer.Location = New System.Drawing.Point(7, 280)
        Me.ChkCer.Name = "ChkCer"
        Me.ChkCer.Size = New System.Drawing.Size(98, 17)
        Me.ChkCer.TabIndex = 8
        Me.ChkCer.Text = "Certificados"
        Me.ChkCer.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(421, 175)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(49, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Oficina"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(357, 174)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(31, 13)
        Me.Label28.TabIndex = 48
        Me.Label28.Text = "Zona"
        '
        'TxbClientsZone
        '
        Me.TxbClientsZone.Location = New System.Drawing.Point(390, 171)
        Me.TxbClientsZone.MaxLength = 3
        Me.TxbClientsZone.Name = "TxbClientsZone"
        Me.TxbClientsZone.Size = New System.Drawing.Size(25, 20)
        Me.TxbClientsZone.TabIndex = 3
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(53, 202)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(49, 13)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "Cliente"
        '
        'CboClientsPol
        '
        Me.CboClientsPol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.CboClientsPol.DropDownWidth = 300
        Me.CboClientsPol.FormattingEnabled = True
        Me.CboClientsPol.Location = New System.Drawing.Point(109, 199)
        Me.CboClientsPol.Name = "CboClientsPol"
        Me.CboClientsPol.Size = New System.Drawing.Size(58, 21)
        Me.CboClientsPol.TabIndex = 0
        '
        'DGVClients
        '
        Me.DGVClients.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVClients.Location = New System.Drawing.Point(6, 19)
        Me.DGVClients.Name = "DGVClients"
        Me.DGVClients.Size = New System.Drawing.Size(827, 144)
        Me.DGVClients.TabIndex = 34
        '
        'BtnClientsAddNew
        '
        Me.BtnClientsAddNew.Location = New System.Drawing.Point(6, 169)
        Me.BtnClientsAddNew.Name = "BtnClientsAddNew"
        Me.BtnClientsAddNew.Size = New System.Drawing.Size(75, 23)
        Me.BtnClientsAddNew.TabIndex = 0
        Me.BtnClientsAddNew.Text = "Nuevo..."
        Me.BtnClientsAddNew.UseVisualStyleBackColor = True
        '
        'BtnUpdateClient
        '
        Me.BtnUpdateClient.Location = New System.Drawing.Point(674, 378)
        Me.BtnUpdateClient.Name = "BtnUpdateClient"
        Me.BtnUpdateClient.Size = New System.Drawing.Size(88, 34)
        Me.BtnUpdateClient.TabIndex = 18
        Me.BtnUpdateClient.Text = "Guardar Cliente"
        Me.BtnUpdateClient.UseVisualStyleBackColor = True
        '
        'BtnClientsClear
        '
        Me.BtnClientsClear.Location = New System.Drawing.Point(87, 169)
        Me.BtnClientsClear.Name = "BtnClientsClear"
        Me.BtnClientsClear.Size = New System.Drawing.Size(73, 23)
        Me.BtnClientsClear.TabIndex = 1
        Me.BtnClientsClear.Text = "Limpiar"
        Me.BtnClientsClear.UseVisualStyleBackColor = True
        '
        'BtnDelClient
        '
        Me.BtnDelClient.Location = New System.Drawing.Point(580, 378)
        Me.BtnDelClient.Name = "BtnDelClient"
        Me.BtnDelClient.Size = New System.Drawing.Size(88, 34)
        Me.BtnDelClient.TabIndex = 10
        Me.BtnDelClient.Text = "Borrar Cliente"
        Me.BtnDelClient.UseVisualStyleBackColor = True
        '
        'LblClientsCnt
        '
        Me.LblClientsCnt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblClientsCnt.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblClientsCnt.Location = New System.Drawing.Point(780, 171)
        Me.LblClientsCnt.Name = "LblClientsCnt"
        Me.LblClientsCnt.Size = New System.Drawing.Size(52, 20)
        Me.LblClientsCnt.TabIndex = 33
        Me.LblClientsCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(237, 202)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(25, 13)
        Me.Label34.TabIndex = 31
        Me.Label34.Text = "RFC"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(44, 229)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(61, 13)
        Me.Label35.TabIndex = 29
        Me.Label35.Text = "N. Fiscal"
        '
        'TxbClientsRFC
        '
        Me.TxbClientsRFC.Location = New System.Drawing.Point(264, 199)
        Me.TxbClientsRFC.MaxLength = 13
        Me.TxbClientsRFC.Name = "TxbClientsRFC"
        Me.TxbClientsRFC.Size = New System.Drawing.Size(89, 20)
        Me.TxbClientsRFC.TabIndex = 2
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(26, 256)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(79, 13)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "N. Comercial"
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(369, 197)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(73, 31)
        Me.Label40.TabIndex = 72
        Me.Label40.Text = "Sucursales Autorizadas"
        '
        'ChkSort
        '
        Me.ChkSort.AutoSize = True
        Me.ChkSort.Font = New System.Drawing.Font("Consolas", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSort.Location = New System.Drawing.Point(7, 202)
        Me.ChkSort.Name = "ChkSort"
        Me.ChkSort.Size = New System.Drawing.Size(49, 14)
        Me.ChkSort.TabIndex = 78
        Me.ChkSort.Text = "Clave"
        Me.ChkSort.UseVisualStyleBackColor = True
        '
        'TbSuc
        '
        Me.TbSuc.Controls.Add(Me.CboSystem)
        Me.TbSuc.Controls.Add(Me.BtnData98)
        Me.TbSuc.Controls.Add(Me.BtnData)
        Me.TbSuc.Controls.Add(Me.TxbCountPdv2)
        Me.TbSuc.Controls.Add(Me.Label43)
        Me.TbSuc.Controls.Add(Me.TxbCountArgus2)
        Me.TbSuc.Controls.Add(Me.Label44)
        Me.TbSuc.Controls.Add(Me.btnInfo)
        Me.TbSuc.Controls.Add(Me.LblCliId)
        Me.TbSuc.Controls.Add(Me.LblSucId)
        Me.TbSuc.Controls.Add(Me.BtnDel)
        Me.TbSuc.Controls.Add(Me.BtnAll)
        Me.TbSuc.Controls.Add(Me.LblCount)
        Me.TbSuc.Controls.Add(Me.Label39)
        Me.TbSuc.Controls.Add(Me.DGVCli)
        Me.TbSuc.Controls.Add(Me.Label38)
        Me.TbSuc.Controls.Add(Me.DGVSuc)
        Me.TbSuc.Location = New System.Drawing.Point(4, 22)
        Me.TbSuc.Name = "TbSuc"
        Me.TbSuc.Size = New System.Drawing.Size(897, 450)
        Me.TbSuc.TabIndex = 4
        Me.TbSuc.Text = "Sucursales"
        Me.TbSuc.UseVisualStyleBackColor = True
        '
        'BtnData98
        '
        Me.BtnData98.Location = New System.Drawing.Point(318, 420)
        Me.BtnData98.Name = "BtnData98"
        Me.BtnData98.Size = New System.Drawing.Size(51, 20)
        Me.BtnData98.TabIndex = 88
        Me.BtnData98.Text = "Data98"
        Me.BtnData98.UseVisualStyleBackColor = True
        '
        'BtnData
        '
        Me.BtnData.Location = New System.Drawing.Point(274, 420)
        Me.BtnData.Name = "BtnData"
        Me.BtnData.Size = New System.Drawing.Size(40, 20)
        Me.BtnData.TabIndex = 87
        Me.BtnData.Text = "Data"
        Me.BtnData.UseVisualStyleBackColor = True
        '
        'TxbCountPdv2
        '
        Me.TxbCountPdv2.Location = New System.Drawing.Point(527, 421)
        Me.TxbCountPdv2.MaxLength = 13
        Me.TxbCountPdv2.Name = "TxbCountPdv2"
        Me.TxbCountPdv2.Size = New System.Drawing.Size(43, 20)
        Me.TxbCountPdv2.TabIndex = 85
        Me.TxbCountPdv2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(481, 425)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(43, 13)
        Me.Label43.TabIndex = 86
        Me.Label43.Text = "SiePdv"
        '
        'TxbCountArgus2
        '
        Me.TxbCountArgus2.Location = New System.Drawing.Point(428, 421)
        Me.TxbCountArgus2.MaxLength = 13
        Me.TxbCountArgus2.Name = "TxbCountArgus2"
        Me.TxbCountArgus2.Size = New System.Drawing.Size(43, 20)
        Me.TxbCountArgus2.TabIndex = 83
        Me.TxbCountArgus2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(388, 425)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(37, 13)
        Me.Label44.TabIndex = 84
        Me.Label44.Text = "Argus"
        '
        'btnInfo
        '
        Me.btnInfo.Location = New System.Drawing.Point(743, 420)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(75, 20)
        Me.btnInfo.TabIndex = 82
        Me.btnInfo.Text = "Info"
        Me.btnInfo.UseVisualStyleBackColor = True
        '
        'LblCliId
        '
        Me.LblCliId.Location = New System.Drawing.Point(195, 424)
        Me.LblCliId.Name = "LblCliId"
        Me.LblCliId.Size = New System.Drawing.Size(25, 13)
        Me.LblCliId.TabIndex = 81
        '
        'LblSucId
        '
        Me.LblSucId.Location = New System.Drawing.Point(226, 424)
        Me.LblSucId.Name = "LblSucId"
        Me.LblSucId.Size = New System.Drawing.Size(25, 13)
        Me.LblSucId.TabIndex = 80
        '
        'BtnDel
        '
        Me.BtnDel.Location = New System.Drawing.Point(114, 420)
        Me.BtnDel.Name = "BtnDel"
        Me.BtnDel.Size = New System.Drawing.Size(75, 20)
        Me.BtnDel.TabIndex = 79
        Me.BtnDel.Text = "Borrar"
        Me.BtnDel.UseVisualStyleBackColor = True
        '
        'BtnAll
        '
        Me.BtnAll.Location = New System.Drawing.Point(10, 420)
        Me.BtnAll.Name = "BtnAll"
        Me.BtnAll.Size = New System.Drawing.Size(75, 20)
        Me.BtnAll.TabIndex = 78
        Me.BtnAll.Text = "---"
        Me.BtnAll.UseVisualStyleBackColor = True
        '
        'LblCount
        '
        Me.LblCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblCount.Location = New System.Drawing.Point(824, 421)
        Me.LblCount.Name = "LblCount"
        Me.LblCount.Size = New System.Drawing.Size(62, 13)
        Me.LblCount.TabIndex = 77
        Me.LblCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(8, 9)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(55, 13)
        Me.Label39.TabIndex = 76
        Me.Label39.Text = "Clientes"
        '
        'DGVCli
        '
        Me.DGVCli.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVCli.Location = New System.Drawing.Point(11, 25)
        Me.DGVCli.Name = "DGVCli"
        Me.DGVCli.Size = New System.Drawing.Size(875, 160)
        Me.DGVCli.TabIndex = 75
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(8, 188)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(67, 13)
        Me.Label38.TabIndex = 74
        Me.Label38.Text = "Sucursales"
        '
        'DGVSuc
        '
        Me.DGVSuc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVSuc.Location = New System.Drawing.Point(11, 204)
        Me.DGVSuc.Name = "DGVSuc"
        Me.DGVSuc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVSuc.Size = New System.Drawing.Size(875, 214)
        Me.DGVSuc.TabIndex = 73
        '
        'TbSwagger
        '
        Me.TbSwagger.Controls.Add(Me.BtnSaveCfgSwagger)
        Me.TbSwagger.Controls.Add(Me.GrpSwaggerUsers)
        Me.TbSwagger.Controls.Add(Me.GrpBoxSwagger)
        Me.TbSwagger.Location = New System.Drawing.Point(4, 22)
        Me.TbSwagger.Name = "TbSwagger"
        Me.TbSwagger.Padding = New System.Windows.Forms.Padding(3)
        Me.TbSwagger.Size = New System.Drawing.Size(897, 450)
        Me.TbSwagger.TabIndex = 1
        Me.TbSwagger.Text = "Swagger"
        Me.TbSwagger.UseVisualStyleBackColor = True
        '
        'BtnSaveCfgSwagger
        '
        Me.BtnSaveCfgSwagger.Location = New System.Drawing.Point(756, 366)
        Me.BtnSaveCfgSwagger.Name = "BtnSaveCfgSwagger"
        Me.BtnSaveCfgSwagger.Size = New System.Drawing.Size(88, 34)
        Me.BtnSaveCfgSwagger.TabIndex = 47
        Me.BtnSaveCfgSwagger.Text = "Grabar Cfg"
        Me.BtnSaveCfgSwagger.UseVisualStyleBackColor = True
        '
        'TbJWT
        '
        Me.TbJWT.Controls.Add(Me.BtnHideTabs)
        Me.TbJWT.Controls.Add(Me.GrpBoxWebConfig)
        Me.TbJWT.Controls.Add(Me.BtnSaveCfg)
        Me.TbJWT.Controls.Add(Me.BtnMainPassword)
        Me.TbJWT.Controls.Add(Me.BtnTokensAll)
        Me.TbJWT.Controls.Add(Me.BtnValidations)
        Me.TbJWT.Controls.Add(Me.BtnResetIIS)
        Me.TbJWT.Location = New System.Drawing.Point(4, 22)
        Me.TbJWT.Name = "TbJWT"
        Me.TbJWT.Padding = New System.Windows.Forms.Padding(3)
        Me.TbJWT.Size = New System.Drawing.Size(897, 450)
        Me.TbJWT.TabIndex = 0
        Me.TbJWT.Text = "JWT Parametros"
        Me.TbJWT.UseVisualStyleBackColor = True
        '
        'BtnHideTabs
        '
        Me.BtnHideTabs.Location = New System.Drawing.Point(176, 307)
        Me.BtnHideTabs.Name = "BtnHideTabs"
        Me.BtnHideTabs.Size = New System.Drawing.Size(88, 34)
        Me.BtnHideTabs.TabIndex = 67
        Me.BtnHideTabs.Text = "Oculta Tabs"
        Me.BtnHideTabs.UseVisualStyleBackColor = True
        '
        'TbGrupos
        '
        Me.TbGrupos.Controls.Add(Me.GroupBox3)
        Me.TbGrupos.Location = New System.Drawing.Point(4, 22)
        Me.TbGrupos.Name = "TbGrupos"
        Me.TbGrupos.Size = New System.Drawing.Size(897, 450)
        Me.TbGrupos.TabIndex = 5
        Me.TbGrupos.Text = "Grupos"
        Me.TbGrupos.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BtnGroupDel)
        Me.GroupBox3.Controls.Add(Me.TxbGroupId)
        Me.GroupBox3.Controls.Add(Me.BtnGroupAdd)
        Me.GroupBox3.Controls.Add(Me.TxbGroupDescripcion)
        Me.GroupBox3.Controls.Add(Me.DgvGrupos)
        Me.GroupBox3.Location = New System.Drawing.Point(176, 59)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(498, 325)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Grupos p/Control Usuarios"
        '
        'BtnGroupDel
        '
        Me.BtnGroupDel.Location = New System.Drawing.Point(406, 259)
        Me.BtnGroupDel.Name = "BtnGroupDel"
        Me.BtnGroupDel.Size = New System.Drawing.Size(75, 23)
        Me.BtnGroupDel.TabIndex = 80
        Me.BtnGroupDel.Text = "Borrar"
        Me.BtnGroupDel.UseVisualStyleBackColor = True
        '
        'TxbGroupId
        '
        Me.TxbGroupId.Location = New System.Drawing.Point(15, 290)
        Me.TxbGroupId.Name = "TxbGroupId"
        Me.TxbGroupId.Size = New System.Drawing.Size(37, 20)
        Me.TxbGroupId.TabIndex = 79
        '
        'BtnGroupAdd
        '
        Me.BtnGroupAdd.Location = New System.Drawing.Point(406, 288)
        Me.BtnGroupAdd.Name = "BtnGroupAdd"
        Me.BtnGroupAdd.Size = New System.Drawing.Size(75, 23)
        Me.BtnGroupAdd.TabIndex = 78
        Me.BtnGroupAdd.Text = "Agregar"
        Me.BtnGroupAdd.UseVisualStyleBackColor = True
        '
        'TxbGroupDescripcion
        '
        Me.TxbGroupDescripcion.Location = New System.Drawing.Point(58, 290)
        Me.TxbGroupDescripcion.Name = "TxbGroupDescripcion"
        Me.TxbGroupDescripcion.Size = New System.Drawing.Size(342, 20)
        Me.TxbGroupDescripcion.TabIndex = 77
        '
        'DgvGrupos
        '
        Me.DgvGrupos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvGrupos.Location = New System.Drawing.Point(15, 19)
        Me.DgvGrupos.Name = "DgvGrupos"
        Me.DgvGrupos.Size = New System.Drawing.Size(466, 263)
        Me.DgvGrupos.TabIndex = 76
        '
        'TxbSQLPolServer_
        '
        Me.TxbSQLPolServer_.Location = New System.Drawing.Point(597, 13)
        Me.TxbSQLPolServer_.MaxLength = 512
        Me.TxbSQLPolServer_.Name = "TxbSQLPolServer_"
        Me.TxbSQLPolServer_.ReadOnly = True
        Me.TxbSQLPolServer_.Size = New System.Drawing.Size(200, 20)
        Me.TxbSQLPolServer_.TabIndex = 67
        '
        'LblSQLPolServer
        '
        Me.LblSQLPolServer.AutoSize = True
        Me.LblSQLPolServer.Location = New System.Drawing.Point(492, 16)
        Me.LblSQLPolServer.Name = "LblSQLPolServer"
        Me.LblSQLPolServer.Size = New System.Drawing.Size(103, 13)
        Me.LblSQLPolServer.TabIndex = 68
        Me.LblSQLPolServer.Text = "BDPol SQL Server"
        '
        'TxbSQLLicence_
        '
        Me.TxbSQLLicence_.Location = New System.Drawing.Point(803, 39)
        Me.TxbSQLLicence_.MaxLength = 512
        Me.TxbSQLLicence_.Name = "TxbSQLLicence_"
        Me.TxbSQLLicence_.ReadOnly = True
        Me.TxbSQLLicence_.Size = New System.Drawing.Size(44, 20)
        Me.TxbSQLLicence_.TabIndex = 69
        '
        'LblSQLLicense
        '
        Me.LblSQLLicense.AutoSize = True
        Me.LblSQLLicense.Location = New System.Drawing.Point(800, 20)
        Me.LblSQLLicense.Name = "LblSQLLicense"
        Me.LblSQLLicense.Size = New System.Drawing.Size(55, 13)
        Me.LblSQLLicense.TabIndex = 70
        Me.LblSQLLicense.Text = "Licencia"
        '
        'LbliSum
        '
        Me.LbliSum.AutoSize = True
        Me.LbliSum.Location = New System.Drawing.Point(860, 7)
        Me.LbliSum.Name = "LbliSum"
        Me.LbliSum.Size = New System.Drawing.Size(0, 13)
        Me.LbliSum.TabIndex = 71
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TxbSQLSvcServer_
        '
        Me.TxbSQLSvcServer_.Location = New System.Drawing.Point(597, 39)
        Me.TxbSQLSvcServer_.MaxLength = 512
        Me.TxbSQLSvcServer_.Name = "TxbSQLSvcServer_"
        Me.TxbSQLSvcServer_.ReadOnly = True
        Me.TxbSQLSvcServer_.Size = New System.Drawing.Size(200, 20)
        Me.TxbSQLSvcServer_.TabIndex = 72
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(492, 42)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(103, 13)
        Me.Label33.TabIndex = 73
        Me.Label33.Text = "BDSvc SQL Server"
        '
        'CboSystem
        '
        Me.CboSystem.FormattingEnabled = True
        Me.CboSystem.Items.AddRange(New Object() {"Todos", "Argus", "SierraPdv", "Otros"})
        Me.CboSystem.Location = New System.Drawing.Point(599, 424)
        Me.CboSystem.Name = "CboSystem"
        Me.CboSystem.Size = New System.Drawing.Size(80, 21)
        Me.CboSystem.TabIndex = 89
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(929, 535)
        Me.Controls.Add(Me.TxbSQLSvcServer_)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.LbliSum)
        Me.Controls.Add(Me.LblSQLLicense)
        Me.Controls.Add(Me.TxbSQLLicence_)
        Me.Controls.Add(Me.TxbSQLPolServer_)
        Me.Controls.Add(Me.LblSQLPolServer)
        Me.Controls.Add(Me.Swagger_Tabs)
        Me.Controls.Add(Me.BtnRead)
        Me.Controls.Add(Me.LblPath)
        Me.Controls.Add(Me.BtnGetPath)
        Me.Controls.Add(Me.TxbPath)
        Me.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Usuarios API"
        CType(Me.DgvUsers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBoxUsers.ResumeLayout(False)
        Me.GrpBoxUsers.PerformLayout()
        Me.GrpBoxWebConfig.ResumeLayout(False)
        Me.GrpBoxWebConfig.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpBoxSwagger.ResumeLayout(False)
        Me.GrpBoxSwagger.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GrpSwaggerUsers.ResumeLayout(False)
        Me.GrpSwaggerUsers.PerformLayout()
        CType(Me.DgvUsersSw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Swagger_Tabs.ResumeLayout(False)
        Me.TbUsers.ResumeLayout(False)
        Me.TbClients.ResumeLayout(False)
        Me.GrpBoxClients.ResumeLayout(False)
        Me.GrpBoxClients.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVClients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbSuc.ResumeLayout(False)
        Me.TbSuc.PerformLayout()
        CType(Me.DGVCli, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVSuc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TbSwagger.ResumeLayout(False)
        Me.TbJWT.ResumeLayout(False)
        Me.TbGrupos.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.DgvGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnChangeUserPass As Button
    Friend WithEvents LblLast As Label
    Friend WithEvents BtnResetUserPass As Button
    Friend WithEvents LblCountR As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents TxbUserEmail As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TxbUserFullName As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TxbUserName As TextBox
    Friend WithEvents BtnDelUser As Button
    Friend WithEvents BtnSaveUsr As Button
    Friend WithEvents BtnUsersClear As Button
    Friend WithEvents BtnUserCardex As Button
    Friend WithEvents BtnUsersAddNew As Button
    Friend WithEvents DgvUsers As DataGridView
    Friend WithEvents TxbPath As TextBox
    Friend WithEvents BtnGetPath As Button
    Friend WithEvents GrpBoxUsers As GroupBox
    Friend WithEvents GrpBoxWebConfig As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TxbExpireMinutes As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TxbSQLPolServer As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TxbIssuerToken As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TxbAudienceToken As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TxbSecretKey As TextBox
    Friend WithEvents BtnSaveJwt As Button
    Friend WithEvents TxbSQLitePassword As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ChkWebCfg As CheckBox
    Friend WithEvents BtnDefaultJWT As Button
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents Label10 As Label
    Friend WithEvents CboUserRoles As ComboBox
    Friend WithEvents ChkUserStatus As CheckBox
    Friend WithEvents BtnTokensUser As Button
    Friend WithEvents BtnMainPassword As Button
    Friend WithEvents Label11 As Label
    Friend WithEvents TxbUserID As TextBox
    Friend WithEvents BtnValidations As Button
    Friend WithEvents BtnTokensAll As Button
    Friend WithEvents LblIpAddr As Label
    Friend WithEvents BtnSwagger As Button
    Friend WithEvents GrpBoxSwagger As GroupBox
    Friend WithEvents LblIpAddrSwagger As Label
    Friend WithEvents LblStatusSwagger As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents TxbUserIDSwagger As TextBox
    Friend WithEvents ChkStatusSwagger As CheckBox
    Friend WithEvents DgvUsersSw As DataGridView
    Friend WithEvents BtnAddNewSwagger As Button
    Friend WithEvents BtnChangePassSwagger As Button
    Friend WithEvents BtnClearSwagger As Button
    Friend WithEvents LblLastSwagger As Label
    Friend WithEvents BtnSaveSwagger As Button
    Friend WithEvents BtnResetPassSwagger As System.Windows.Forms.Button
    Friend WithEvents BtnDelSwagger As System.Windows.Forms.Button
    Friend WithEvents LblCountRSwagger As System.Windows.Forms.Label
    Friend WithEvents TxbUserNameSwagger As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ChkAccessControl As System.Windows.Forms.CheckBox
    Friend WithEvents LblPath As System.Windows.Forms.Label
    Friend WithEvents BtnRead As Button
    Friend WithEvents TxbUserRolId As TextBox
    Friend WithEvents ChkSwagModels As CheckBox
    Friend WithEvents BtnGenRandomBytes As Button
    Friend WithEvents TxbSwaggerTitle As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TxbSwaggerApiVersion As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents TxbSwaggerTermsOfServiceUrl As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TxbSwaggerDescription As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents TxbSwaggerContactEmail As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents TxbSwaggerContactURL As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents TxbSwaggerContactName As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TxbSwaggerDocumentTitle As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents TxbSwaggerTokenUrl As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents BtnSaveCfg As Button
    Friend WithEvents ChkDebug As CheckBox
    Friend WithEvents BtnResetIIS As Button
    Friend WithEvents GrpSwaggerUsers As GroupBox
    Friend WithEvents Swagger_Tabs As System.Windows.Forms.TabControl
    Friend WithEvents TbUsers As System.Windows.Forms.TabPage
    Friend WithEvents TbSwagger As TabPage
    Friend WithEvents TbJWT As TabPage
    Friend WithEvents TxbUserClientName As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents CboUserClients As ComboBox
    Friend WithEvents TxbSQLPolServer_ As TextBox
    Friend WithEvents LblSQLPolServer As Label
    Friend WithEvents TbClients As TabPage
    Friend WithEvents GrpBoxClients As GroupBox
    Friend WithEvents TxbClientsNomCom As TextBox
    Friend WithEvents Label27 As Label
    Friend WithEvents CboClientsPol As ComboBox
    Friend WithEvents DGVClients As DataGridView
    Friend WithEvents BtnClientsAddNew As Button
    Friend WithEvents BtnUpdateClient As Button
    Friend WithEvents BtnClientsClear As Button
    Friend WithEvents BtnDelClient As Button
    Friend WithEvents LblClientsCnt As Label
    Friend WithEvents TxbClientsNomFiscal As TextBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents TxbClientsRFC As TextBox
    Friend WithEvents Label36 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents TxbClientsOffice As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents TxbClientsZone As TextBox
    Friend WithEvents ChkRep As CheckBox
    Friend WithEvents ChkOrd As CheckBox
    Friend WithEvents ChkFac As CheckBox
    Friend WithEvents ChkRec As CheckBox
    Friend WithEvents ChkCer As CheckBox
    Friend WithEvents TxbRep As TextBox
    Friend WithEvents TxbOrd As TextBox
    Friend WithEvents TxbFac As TextBox
    Friend WithEvents TxbRec As TextBox
    Friend WithEvents TxbCer As TextBox
    Friend WithEvents TxbSQLPolLicense As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents TxbClientsId As TextBox
    Friend WithEvents LblSQLLicense As Label
    Friend WithEvents TxbSQLLicence_ As TextBox
    Friend WithEvents BtnHideTabs As Button
    Friend WithEvents LbliSum As Label
    Friend WithEvents BtnLogo As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents BtnCleanLogo As Button
    Friend WithEvents TxbSQLSvcServer As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TxbSQLSvcServer_ As TextBox
    Friend WithEvents Label33 As Label
    Friend WithEvents ChkCloudReps As CheckBox
    Friend WithEvents TxbWebApiSvrUri As TextBox
    Friend WithEvents Label37 As Label
    Friend WithEvents TbSuc As TabPage
    Friend WithEvents Label39 As Label
    Friend WithEvents DGVCli As DataGridView
    Friend WithEvents Label38 As Label
    Friend WithEvents DGVSuc As DataGridView
    Friend WithEvents LblCount As Label
    Friend WithEvents BtnAll As Button
    Friend WithEvents TxbClientsSuc As TextBox
    Friend WithEvents Label40 As Label
    Friend WithEvents BtnDel As Button
    Friend WithEvents LblSucId As Label
    Friend WithEvents LblCliId As Label
    Friend WithEvents ChkPdfGen As CheckBox
    Friend WithEvents btnInfo As Button
    Friend WithEvents Label42 As Label
    Friend WithEvents TxbCountPdv As TextBox
    Friend WithEvents Label41 As Label
    Friend WithEvents TxbCountArgus As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TxbCountPdv2 As TextBox
    Friend WithEvents Label43 As Label
    Friend WithEvents TxbCountArgus2 As TextBox
    Friend WithEvents Label44 As Label
    Friend WithEvents ChkSort As CheckBox
    Friend WithEvents TxbCve As TextBox
    Friend WithEvents BtnData98 As Button
    Friend WithEvents BtnData As Button
    Friend WithEvents BtnSucAdicionales As Button
    Friend WithEvents LblSucAd As Label
    Friend WithEvents TxbMinutes As TextBox
    Friend WithEvents ChkOnlyToday As CheckBox
    Friend WithEvents ChkMinutes As CheckBox
    Friend WithEvents Label46 As Label
    Friend WithEvents BtnApiUsers As Button
    Friend WithEvents ChkApiUsers As CheckBox
    Friend WithEvents CboGpos As ComboBox
    Friend WithEvents TbGrupos As TabPage
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TxbGroupId As TextBox
    Friend WithEvents BtnGroupAdd As Button
    Friend WithEvents TxbGroupDescripcion As TextBox
    Friend WithEvents DgvGrupos As DataGridView
    Friend WithEvents BtnGroupDel As Button
    Friend WithEvents BtnSaveCfgSwagger As Button
    Friend WithEvents CboSystem As ComboBox

End Class
