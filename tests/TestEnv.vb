Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets its own world: the SQL Server stand-in on a free port with its own data folder,
''' and an API folder with its own JWT file, SQLite file and cfg.json (whose password is the hash
''' of an empty one, so FrmMain opens without the login dialog).
''' </summary>
Public Module TestEnv

    Private server As SqlServer.Server
    Public Port As Integer
    Public ApiFolder As String
    Public DataFolder As String

    Public Sub Fresh(Optional withJwtFile As Boolean = True, Optional withTables As Boolean = True)
        SqlConnection.ClearAllPools()
        If server IsNot Nothing Then server.Stop()
        Dim root As String = Path.Combine(Path.GetTempPath(), "backend-tests", Guid.NewGuid.ToString("N"))
        ApiFolder = Path.Combine(root, "api") & "/"
        DataFolder = Path.Combine(root, "sql")
        Directory.CreateDirectory(ApiFolder & "Cfg")
        Directory.CreateDirectory(ApiFolder & "Data")
        Port = FreePort()
        server = SqlServer.Server.Start(Port, DataFolder)

        mPathDocsPdv = ApiFolder
        mPathWEBAPI = ApiFolder
        mPathCfgFile = ApiFolder & "Cfg/cfg.json"
        mStrJWTParametersFile = ApiFolder & "Cfg/JWT_Parameters.json"
        mStrSQLiteDataDBFile = ApiFolder & "Data/PdvData.db"
        mStrSQLiteDataDBConnString = "Data Source=" & mStrSQLiteDataDBFile & ";Version=3;New=False;Compress=True;"
        mStrBDSvcConn = Nothing
        mStrBDPolConn = Nothing
        mStrBDDatConn = Nothing
        mStrBDStatCon = Nothing
        File.WriteAllText(mPathCfgFile, JsonConvert.SerializeObject(New CfgData With {
            .Path = ApiFolder, .DBFile = "PdvData.db", .Password = SimpleHash.ComputeHash("", "SHA256", Nothing),
            .Roles = New List(Of String) From {"readonly", "users", "reports", "mods", "admins"}, .LastUser = "admin"}))
        If withJwtFile Then
            File.WriteAllText(mStrJWTParametersFile, JsonConvert.SerializeObject(New JWT_Data With {
                .JWT_SQLPOL_SERVER = "127.0.0.1," & Port, .JWT_SQLSVC_SERVER = "127.0.0.1," & Port,
                .JWT_SQL_LICENSE = "LIC", .JWT_SECRET_KEY = "secret", .JWT_ISSUER_TOKEN = "https://localhost",
                .JWT_AUDIENCE_TOKEN = "https://localhost", .JWT_EXPIRE_MINUTES = 5, .JWT_WEBAPI_SERVER_URI = "https://api.test/api"}))
            ReadJWTParameters()
            If withTables Then Create_MSSQL_Db()
        End If
    End Sub

    Private Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim p As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return p
    End Function

    ''' <summary>
    ''' Runs a statement on a database of the stand-in (BDSvc unless named).
    ''' </summary>
    Public Function Sql(statement As String, Optional database As String = "BDSvc") As Object
        Dim csb As New SqlConnectionStringBuilder(mStrBDSvcConn) With {.InitialCatalog = database}
        Using cnn As New SqlConnection(csb.ConnectionString)
            Using cmd As New SqlCommand(statement, cnn)
                cnn.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function SqliteScalar(statement As String) As Object
        Using cnn As New System.Data.SQLite.SQLiteConnection(mStrSQLiteDataDBConnString)
            Using cmd As New System.Data.SQLite.SQLiteCommand(statement, cnn)
                cnn.Open()
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' FrmMain as the program starts it: created, shown (its Load runs) and pumped.
    ''' </summary>
    Public Function OpenMain() As FrmMain
        Dim frm As New FrmMain()
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Runs the action; each modal dialog (message boxes included) that it opens is handed to
    ''' inspect, when it is of type T, and then closed.
    ''' </summary>
    Public Sub WithDialogs(Of T As Form)(action As Action, Optional inspect As Action(Of T) = Nothing)
        Dim seen As New List(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        ' Each dialog is handled from the message loop, so that it may open message boxes itself.
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Modal AndAlso Not seen.Contains(f) Then
                                           seen.Add(f)
                                           Dim dlg As Form = f
                                           dlg.BeginInvoke(New MethodInvoker(
                                               Sub()
                                                   If TypeOf dlg Is T AndAlso inspect IsNot Nothing Then inspect(CType(CObj(dlg), T))
                                                   If dlg.Visible Then dlg.Close()
                                               End Sub))
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
    End Sub

End Module

Public Module UiActions

    ''' <summary>
    ''' A click on a control that has no PerformClick, such as a label.
    ''' </summary>
    Public Sub ClickOn(ctrl As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctrl, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

End Module

Public Module UiTabs

    ''' <summary>
    ''' The JWT, Swagger and Groups tabs, shown as a user shows them (three label clicks).
    ''' </summary>
    Public Sub ShowHiddenTabs(frm As FrmMain, tab As TabPage)
        ClickOn(frm.LblPath)
        ClickOn(frm.LblSQLPolServer)
        ClickOn(frm.LblSQLLicense)
        frm.Swagger_Tabs.SelectedTab = tab
        Application.DoEvents()
    End Sub

End Module
