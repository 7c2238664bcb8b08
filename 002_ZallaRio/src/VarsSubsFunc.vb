Imports System.IO.Compression
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Text
Imports System.Data.SQLite
Imports Newtonsoft.Json

Partial Public Module VarsSubsFunc

    Public mStrSQLiteDBFileName As String = "PdvData.db"

    Public mStrSwaggerApiVersion As String
    Public mStrSwaggerContactEmail As String
    Public mStrSwaggerContactName As String
    Public mStrSwaggerContactURL As String
    Public mStrSwaggerDescription As String
    Public mStrSwaggerDocumentTitle As String
    Public mStrSwaggerTermsOfServiceUrl As String
    Public mStrSwaggerTitle As String
    Public mStrSwaggerTokenUrl As String
    ''' <summary>
    ''' These switches stay False until ReadSQLiteParams finds the params row; with no SQLite file
    ''' they keep that value.
    ''' </summary>
    Public mBolSwagAuth As Boolean
    ''' <summary>
    ''' -1 is also the swagModel default of the params table, so the value is the same whether or
    ''' not the params row is read.
    ''' </summary>
    Public mIntSwagModel As Integer = -1
    Public mBolCloudReps As Boolean
    Public mBolPdfGen As Boolean

    Public mStrPolSQLServer As String
    Public mStrSvcSQLServer As String
    Public mStrSQLLicense As String
    Public mStrWebApiServerUri As String
    Public mStrDBPassword As String
    Public mStrSecretKey As String
    Public mStrIssuerURL As String
    Public mStrAudience As String
    Public mIntMinutes As Integer

    ''' <summary>
    ''' reportsData and reportsStats live in the BDSvc database.
    ''' </summary>
    Public mStrBDDatConn As String
    Public mStrBDStatCon As String

    ''' <summary>
    ''' Reads mStrJWTParametersFile into JWT_Paratemers_Data, builds the SQL Server connection strings
    ''' and loads the SQLite params row. False, with mDllMsg set, when the file cannot be read.
    ''' </summary>
    Public Function ReadJWTParameters() As Boolean
        ' Any exception ends in the Catch below, including one from ReadSQLiteParams, which has no
        ' handler of its own; so False can come back after the connection strings were already
        ' built.
        Try
            If Not File.Exists(mStrJWTParametersFile) Then
                mDllMsg = "No existe archivo de parametros JWT: " & mStrJWTParametersFile
                Return False
            End If
            ' A file that holds only the JSON null deserializes to Nothing, and the next line then
            ' throws a NullReferenceException that the Catch reports.
            JWT_Paratemers_Data = JsonConvert.DeserializeObject(Of JWT_Data)(File.ReadAllText(mStrJWTParametersFile))
            mStrSQLPolServer = JWT_Paratemers_Data.JWT_SQLPOL_SERVER
            mStrSQLSvcServer = JWT_Paratemers_Data.JWT_SQLSVC_SERVER
            mStrSQLLicense = JWT_Paratemers_Data.JWT_SQL_LICENSE
            mStrBDPolConn = SqlConnString(mStrSQLPolServer, mStrSQLBDPolName)
            mStrBDSvcConn = SqlConnString(mStrSQLSvcServer, mStrSQLBDSvcName)
            ' These are plain copies of the string: assigning mStrBDSvcConn again later leaves
            ' both of them holding the old value.
            mStrBDDatConn = mStrBDSvcConn
            mStrBDStatCon = mStrBDSvcConn
            ' Runs last, so the Swagger and feature switches load only after the JSON file has
            ' parsed.
            ReadSQLiteParams()
            Return True
        Catch ex As Exception
            mDllMsg = "Error en archivo de parametros JWT: " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pieces are joined as they are: server srv and database BD give Server=srv;Database=BD;User
    ''' ID=, then mStrAPIUser, then ;Password=, then mStrAPIPasswd and a closing semicolon.
    ''' </summary>
    Private Function SqlConnString(strServer As String, strDatabase As String) As String
        Return "Server=" & strServer & ";Database=" & strDatabase & ";User ID=" & mStrAPIUser & ";Password=" & mStrAPIPasswd & ";"
    End Function

    Private Sub ReadSQLiteParams()
        ' Without the file nothing is read or created, and every switch keeps its declared
        ' default.
        If Not File.Exists(mStrSQLiteDataDBFile) Then Exit Sub
        Using cnn As New SQLiteConnection(mStrSQLiteDataDBConnString)
            Using cmd As New SQLiteCommand("SELECT * FROM params WHERE id = 1", cnn)
                cnn.Open()
                Using dr As SQLiteDataReader = cmd.ExecuteReader()
                    ' Only the row with id 1 is read, which is the one Create_db inserts; if that
                    ' row is missing the defaults stay.
                    If dr.Read() Then
                        ' CBool maps 0 to False and any other number to True; a NULL here would
                        ' make CBool or CInt throw, and that exception reaches the Catch in
                        ' ReadJWTParameters.
                        mBolSwagAuth = CBool(dr("swagAuth"))
                        mIntSwagModel = CInt(dr("swagModel"))
                        mBolDebug = CBool(dr("debug"))
                        mBolCloudReps = CBool(dr("cloudReps"))
                        mBolPdfGen = CBool(dr("pdfGen"))
                        ' ToString of a NULL (DBNull) gives an empty string, so the text columns
                        ' need no null check.
                        mStrSwaggerApiVersion = dr("SwaggerApiVersion").ToString
                        mStrSwaggerContactEmail = dr("SwaggerContactEmail").ToString
                        mStrSwaggerContactName = dr("SwaggerContactName").ToString
                        mStrSwaggerContactURL = dr("SwaggerContactURL").ToString
                        mStrSwaggerDescription = dr("SwaggerDescription").ToString
                        mStrSwaggerDocumentTitle = dr("SwaggerDocumentTitle").ToString
                        mStrSwaggerTermsOfServiceUrl = dr("SwaggerTermsOfServiceUrl").ToString
                        mStrSwaggerTitle = dr("SwaggerTitle").ToString
                        mStrSwaggerTokenUrl = dr("SwaggerTokenUrl").ToString
                    End If
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Creates the SQLite file and its tables where missing; bolNew first deletes the file.
    ''' params keeps swagAuth and swagModel at the column indexes 1 and 2.
    ''' </summary>
    Public Sub Create_db(bolNew As Boolean)
        ' Without bolNew an existing file is kept, and because every statement below uses IF NOT
        ' EXISTS or OR IGNORE, existing tables keep their columns and rows.
        If bolNew AndAlso File.Exists(mStrSQLiteDataDBFile) Then File.Delete(mStrSQLiteDataDBFile)
        ' GetDirectoryName of a bare file name is empty and CreateDirectory throws on that, so
        ' mStrSQLiteDataDBFile needs a folder part.
        Directory.CreateDirectory(Path.GetDirectoryName(mStrSQLiteDataDBFile))
        ' INSERT OR IGNORE keeps a single params row with id 1 across runs: the first run adds it
        ' with the column defaults, and later runs leave it and its values alone.
        Dim strDDL As String = "
CREATE TABLE IF NOT EXISTS params (id INTEGER PRIMARY KEY, swagAuth INTEGER NOT NULL DEFAULT 0, swagModel INTEGER NOT NULL DEFAULT -1,
 debug INTEGER NOT NULL DEFAULT 0, cloudReps INTEGER NOT NULL DEFAULT 0, pdfGen INTEGER NOT NULL DEFAULT 0,
 SwaggerApiVersion TEXT DEFAULT '', SwaggerContactEmail TEXT DEFAULT '', SwaggerContactName TEXT DEFAULT '', SwaggerContactURL TEXT DEFAULT '',
 SwaggerDescription TEXT DEFAULT '', SwaggerDocumentTitle TEXT DEFAULT '', SwaggerTermsOfServiceUrl TEXT DEFAULT '', SwaggerTitle TEXT DEFAULT '', SwaggerTokenUrl TEXT DEFAULT '');
INSERT OR IGNORE INTO params (id) VALUES (1);
CREATE TABLE IF NOT EXISTS users (id INTEGER PRIMARY KEY AUTOINCREMENT, username TEXT NOT NULL, password TEXT DEFAULT '', email TEXT DEFAULT '',
 role TEXT DEFAULT '', roleid INTEGER DEFAULT 0, status INTEGER DEFAULT 1, lastaccess DATETIME, laststatus TEXT DEFAULT '', lastipaddr TEXT DEFAULT '');
CREATE TABLE IF NOT EXISTS swagger (id INTEGER PRIMARY KEY AUTOINCREMENT, username TEXT NOT NULL, password TEXT DEFAULT '', status INTEGER DEFAULT 1,
 lastaccess DATETIME, laststatus TEXT DEFAULT '', lastipaddr TEXT DEFAULT '');
CREATE TABLE IF NOT EXISTS tokens (id INTEGER PRIMARY KEY AUTOINCREMENT, userid INTEGER, ipaddr TEXT, refresh_token TEXT, status INTEGER DEFAULT 1, date DATETIME);
CREATE TABLE IF NOT EXISTS kardex (id INTEGER PRIMARY KEY AUTOINCREMENT, fecha DATETIME, uri TEXT, metodo TEXT, status TEXT, mensaje TEXT,
 userid TEXT, username TEXT, detalle TEXT);"
        ' The whole script goes in one command, and System.Data.SQLite runs its statements one
        ' after another.
        Using cnn As New SQLiteConnection(mStrSQLiteDataDBConnString)
            Using cmd As New SQLiteCommand(strDDL, cnn)
                cnn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A request body as the Kardex keeps it: the value of its password, if it has one, hidden.
    ''' </summary>
    Public Function HidePassword(body As String) As String
        ' {"Password" : "a\"b", "user":"x"} becomes {"password":"***", "user":"x"}. The key match
        ' ignores case, the replacement writes the key in lower case without spaces, and an
        ' escaped quote stays inside the match. Only string values are hidden, so "password": 123
        ' is kept. A null body gives an empty string.
        Return RegularExpressions.Regex.Replace(If(body, ""), """password""\s*:\s*""(?:[^""\\]|\\.)*""", """password"":""***""", RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' One Kardex entry per API call, in the SQLite file that the admin tool's viewer reads.
    ''' </summary>
    Public Sub AddToCardex(uri As String, method As String, status As String, msg As String, userid As String, username As String, detail As String)
        ' Every failure is caught and only logged, so writing an entry never makes the API call it
        ' records fail.
        Try
            ' The first entry on a machine without the file creates the file and all its tables.
            ' An existing file is not checked for the kardex table, and an insert into a file
            ' without that table ends in the log.
            If Not File.Exists(mStrSQLiteDataDBFile) Then Create_db(False)
            Using cnn As New SQLiteConnection(mStrSQLiteDataDBConnString)
                Using cmd As New SQLiteCommand("INSERT INTO kardex (fecha, uri, metodo, status, mensaje, userid, username, detalle) VALUES (@fecha, @uri, @metodo, @status, @mensaje, @userid, @username, @detalle)", cnn)
                    ' Local time of the call; the viewer sorts by id, not by this column.
                    cmd.Parameters.AddWithValue("@fecha", DateTime.Now)
                    cmd.Parameters.AddWithValue("@uri", uri)
                    cmd.Parameters.AddWithValue("@metodo", method)
                    cmd.Parameters.AddWithValue("@status", status)
                    cmd.Parameters.AddWithValue("@mensaje", msg)
                    cmd.Parameters.AddWithValue("@userid", userid)
                    cmd.Parameters.AddWithValue("@username", username)
                    cmd.Parameters.AddWithValue("@detalle", detail)
                    cnn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            WriteErrorLog("Kardex: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one line to Log\ErrorLog.txt under the API folder.
    ''' </summary>
    Public Sub WriteErrorLog(strMsg As String)
        ' mPathDocsPdv is joined to Log without a separator, so it must end with a backslash:
        ' X:\Api\ gives X:\Api\Log\ErrorLog.txt. A write failure is swallowed, so logging never
        ' throws, even inside another Catch.
        Try
            Directory.CreateDirectory(mPathDocsPdv & "Log")
            ' The request context on each line is taken from the globals mIp, mMethod, mStrUri and
            ' mStrGUID, whatever they hold at the moment of the call.
            File.AppendAllText(mPathDocsPdv & "Log\ErrorLog.txt", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & mIp & " " & mMethod & " " & mStrUri & " " & mStrGUID & " - " & strMsg & Environment.NewLine)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Trims every string cell in place and returns the same table; read-only columns and NULL
    ''' cells are left as they are.
    ''' </summary>
    Public Function Trim_Datatable(dt As DataTable) As DataTable
        For Each row As DataRow In dt.Rows
            For Each col As DataColumn In dt.Columns
                If col.DataType Is GetType(String) AndAlso Not col.ReadOnly AndAlso Not IsDBNull(row(col)) Then
                    row(col) = CStr(row(col)).Trim
                End If
            Next
        Next
        Return dt
    End Function

    <Extension()>
    Public Function ReadString(sdr As SqlDataReader, idx As Integer) As String
        ' NULL reads as an empty string, so a caller cannot tell NULL from an empty value.
        If sdr.IsDBNull(idx) Then Return String.Empty
        Return sdr.GetValue(idx).ToString
    End Function

    <Extension()>
    Public Function ReadInteger(sdr As SqlDataReader, idx As Integer) As Integer
        ' NULL reads as 0. CInt rounds a decimal half to even, so 2.5 gives 2, and it throws
        ' OverflowException for a bigint outside the Integer range.
        If sdr.IsDBNull(idx) Then Return 0
        Return CInt(sdr.GetValue(idx))
    End Function

    ''' <summary>
    ''' Text sent compressed: GZip bytes.
    ''' </summary>
    Public Function DecompressString(bytes As Byte()) As String
        ' The bytes must form a complete GZip stream; bad data throws while reading, and nothing
        ' here catches it.
        Using gz As New GZipStream(New MemoryStream(bytes), CompressionMode.Decompress)
            Using sr As New StreamReader(gz, Encoding.UTF8)
                Return sr.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Text sent compressed and in Base64, such as the password PostUserApi and PatchUserDataApi receive.
    ''' </summary>
    Public Function Decompress(strBase64 As String) As String
        ' Invalid Base64 throws FormatException before any decompression.
        Return DecompressString(Convert.FromBase64String(strBase64))
    End Function

    ''' <summary>
    ''' Each byte becomes two upper-case hex digits: BitConverter writes 4 bytes as 9F-03-A1-C2, and
    ''' removing the dashes leaves 8 characters; 0 bytes give an empty string.
    ''' </summary>
    Public Function GenerateRandomBytesToHex(intBytes As Integer) As String
        Dim bytes(intBytes - 1) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        Return BitConverter.ToString(bytes).Replace("-", "")
    End Function

    ''' <summary>
    ''' Whether the point-of-sale server (mStrBDPolConn) has the database.
    ''' </summary>
    Public Function DatabaseExists(strDatabase As String) As Boolean
        If String.IsNullOrEmpty(mStrBDPolConn) Then Return False
        Try
            ' The query runs against master with the same server and credentials, so the check
            ' works even when the database named in mStrBDPolConn is absent.
            Dim csb As New SqlConnectionStringBuilder(mStrBDPolConn) With {.InitialCatalog = "master"}
            Using cnn As New SqlConnection(csb.ConnectionString)
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM sys.databases WHERE name = @name", cnn)
                    cmd.Parameters.Add("@name", SqlDbType.VarChar).Value = strDatabase
                    cnn.Open()
                    Return CInt(cmd.ExecuteScalar()) > 0
                End Using
            End Using
        Catch ex As Exception
            ' Any failure, such as an unreachable server or a rejected login, reads as the
            ' database not existing.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the BDSvc database on mStrSQLSvcServer and its tables where missing.
    ''' Usuarios keeps cliente_cve and estado at the indexes 7 and 8, servicios keeps logo at 17.
    ''' Nothing to do while the JWT file has not been read.
    ''' </summary>
    Public Sub Create_MSSQL_Db()
        If String.IsNullOrEmpty(mStrBDSvcConn) Then Exit Sub
        ' Each value is the column list of a CREATE TABLE; existing tables are never altered, so a
        ' column added here reaches only a newly created table.
        Dim tables As New Dictionary(Of String, String) From {
            {"Usuarios", "id INT IDENTITY(1,1) PRIMARY KEY, usuario NVARCHAR(100) NOT NULL, password NVARCHAR(200) NOT NULL DEFAULT '', nombre NVARCHAR(200) NOT NULL DEFAULT '',
 email NVARCHAR(200) NOT NULL DEFAULT '', rol NVARCHAR(50) NOT NULL DEFAULT '', rol_id INT NOT NULL DEFAULT 0, cliente_cve NVARCHAR(20) NOT NULL DEFAULT '',
 estado INT NOT NULL DEFAULT 1, ultimoAcceso DATETIME NOT NULL DEFAULT GETDATE(), ultimoIpaddr NVARCHAR(50) NOT NULL DEFAULT '', soloDatosHoy INT NOT NULL DEFAULT 0,
 usarRangoMinutos INT NOT NULL DEFAULT 0, rangoMinutos INT NOT NULL DEFAULT 0, apiUsuariosMod INT NOT NULL DEFAULT 0, apiGrupoId INT NOT NULL DEFAULT -1"},
            {"servicios", "id INT IDENTITY(1,1) PRIMARY KEY, cliente_cve NVARCHAR(20) NOT NULL, nombre NVARCHAR(200) NOT NULL DEFAULT '', nombreComercial NVARCHAR(200) NOT NULL DEFAULT '',
 rfc NVARCHAR(20) NOT NULL DEFAULT '', zona NVARCHAR(10) NOT NULL DEFAULT '', oficina NVARCHAR(10) NOT NULL DEFAULT '', certificados INT NOT NULL DEFAULT 0,
 certificadosURL NVARCHAR(300) NOT NULL DEFAULT '', recompensas INT NOT NULL DEFAULT 0, recompensasURL NVARCHAR(300) NOT NULL DEFAULT '', facturacion INT NOT NULL DEFAULT 0,
 facturacionURL NVARCHAR(300) NOT NULL DEFAULT '', ordenesWeb INT NOT NULL DEFAULT 0, ordenesWebURL NVARCHAR(300) NOT NULL DEFAULT '', reportes INT NOT NULL DEFAULT 0,
 reportesURL NVARCHAR(300) NOT NULL DEFAULT '', logo VARBINARY(MAX) NULL, reportesSuc INT NOT NULL DEFAULT 1"},
            {"Grupos", "id INT IDENTITY(1,1) PRIMARY KEY, Descripcion NVARCHAR(100) NOT NULL DEFAULT ''"},
            {"GruposClientes", "id INT IDENTITY(1,1) PRIMARY KEY, usuarioId INT NOT NULL, usuario NVARCHAR(100) NOT NULL DEFAULT '', grupoId INT NOT NULL,
 descripcionGrupo NVARCHAR(100) NOT NULL DEFAULT '', clienteId NVARCHAR(20) NOT NULL, descripcionCliente NVARCHAR(200) NOT NULL DEFAULT ''"},
            {"UsuariosSucursales", "id INT IDENTITY(1,1) PRIMARY KEY, usuarioId INT NOT NULL, cliente NVARCHAR(20) NOT NULL DEFAULT '', sucursales INT NOT NULL DEFAULT 0, SU INT NOT NULL DEFAULT 0"},
            {"reportsData", "id INT IDENTITY(1,1) PRIMARY KEY, cliente NVARCHAR(20) NOT NULL, sucursal NVARCHAR(10) NOT NULL, descripcion NVARCHAR(200) NOT NULL DEFAULT '',
 sistema NVARCHAR(20) NOT NULL DEFAULT '', ipAddress NVARCHAR(50) NOT NULL DEFAULT '', osVersion NVARCHAR(100) NOT NULL DEFAULT '', netVersion NVARCHAR(50) NOT NULL DEFAULT '',
 pdvVersion NVARCHAR(50) NOT NULL DEFAULT '', generateReportsVersion NVARCHAR(50) NOT NULL DEFAULT '', horaCreacion DATETIME NOT NULL DEFAULT GETDATE(),
 ultimaActualizacion DATETIME NOT NULL DEFAULT GETDATE()"},
            {"reportsStats", "id INT IDENTITY(1,1) PRIMARY KEY, cliente NVARCHAR(20) NOT NULL, sucursal NVARCHAR(10) NOT NULL, nombreComercial NVARCHAR(200) NOT NULL DEFAULT '',
 descripcion NVARCHAR(200) NOT NULL DEFAULT '', fecha DATETIME NOT NULL, dato NVARCHAR(MAX) NULL, dato2 NVARCHAR(MAX) NULL, dato3 NVARCHAR(MAX) NULL,
 sistema NVARCHAR(20) NOT NULL DEFAULT '', ultimaActualizacion DATETIME NOT NULL DEFAULT GETDATE()"}}
        Try
            ' CREATE DATABASE runs from master because the BDSvc database may not exist yet, and
            ' connecting to it directly would fail.
            Dim csb As New SqlConnectionStringBuilder(mStrBDSvcConn) With {.InitialCatalog = "master"}
            Using cnn As New SqlConnection(csb.ConnectionString)
                ' A database name cannot be a parameter in CREATE DATABASE, so it is
                ' bracket-quoted with ] doubled, turning a]b into [a]]b]; @name serves only the
                ' existence test.
                Using cmd As New SqlCommand("IF NOT EXISTS (SELECT * FROM sys.databases WHERE name = @name) CREATE DATABASE [" & mStrSQLBDSvcName.Replace("]", "]]") & "]", cnn)
                    cmd.Parameters.Add("@name", SqlDbType.VarChar).Value = mStrSQLBDSvcName
                    cnn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            ' Reconnects with the original catalog, which now exists, so sys.tables and CREATE
            ' TABLE apply to BDSvc.
            Using cnn As New SqlConnection(mStrBDSvcConn)
                cnn.Open()
                For Each tbl In tables
                    ' sys.tables lists the tables of every schema, so a table of that name in
                    ' another schema also skips creation of the dbo one.
                    Using cmd As New SqlCommand("IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = @name) CREATE TABLE dbo." & tbl.Key & " (" & tbl.Value & ")", cnn)
                        cmd.Parameters.Add("@name", SqlDbType.VarChar).Value = tbl.Key
                        cmd.ExecuteNonQuery()
                    End Using
                Next
            End Using
        Catch ex As Exception
            ' A failure stops the loop: tables created before it stay, and the later ones wait for
            ' the next call.
            mDllMsg = "Error al crear BD " & mStrSQLBDSvcName & ": " & ex.Message
            WriteErrorLog(mDllMsg)
        End Try
    End Sub

End Module

''' <summary>
''' Salted hash: Base64 of hash(text + salt) followed by the salt. The algorithm name is matched
''' without regard to case.
''' </summary>
Public Class SimpleHash

    ''' <summary>
    ''' Names are compared upper-cased; Nothing, an empty string or any unknown name, such as
    ''' SHA-256, falls back to SHA256.
    ''' </summary>
    Private Shared Function Algorithm(hashAlgorithm As String) As HashAlgorithm
        Select Case If(hashAlgorithm, "").ToUpperInvariant()
            Case "SHA1" : Return New SHA1Managed()
            Case "SHA384" : Return New SHA384Managed()
            Case "SHA512" : Return New SHA512Managed()
            Case "MD5" : Return New MD5CryptoServiceProvider()
            Case Else : Return New SHA256Managed()
        End Select
    End Function

    Public Shared Function ComputeHash(plainText As String, hashAlgorithm As String, saltBytes As Byte()) As String
        If saltBytes Is Nothing Then
            ' Without a given salt, 8 random bytes are made; VerifyHash passes the stored salt
            ' back in instead.
            saltBytes = New Byte(7) {}
            Using rng As New RNGCryptoServiceProvider()
                rng.GetBytes(saltBytes)
            End Using
        End If
        Dim plain As Byte() = Encoding.UTF8.GetBytes(If(plainText, ""))
        Dim hash As Byte()
        Using alg As HashAlgorithm = Algorithm(hashAlgorithm)
            ' The hash input is the UTF-8 text followed by the salt, and the output appends the
            ' same salt after the hash: for SHA256 that is 32 + 8 = 40 bytes, which Base64 writes
            ' as 56 characters.
            hash = alg.ComputeHash(plain.Concat(saltBytes).ToArray())
        End Using
        Return Convert.ToBase64String(hash.Concat(saltBytes).ToArray())
    End Function

    Public Shared Function VerifyHash(plainText As String, hashAlgorithm As String, hashValue As String) As Boolean
        Try
            Dim hashWithSalt As Byte() = Convert.FromBase64String(hashValue)
            Dim hashSize As Integer
            Using alg As HashAlgorithm = Algorithm(hashAlgorithm)
                ' HashSize is in bits, so SHA256's 256 gives 32 bytes, the offset where the salt
                ' starts.
                hashSize = alg.HashSize \ 8
            End Using
            ' A value with no byte past the hash has no salt to reuse, for example exactly 32
            ' bytes for SHA256.
            If hashWithSalt.Length <= hashSize Then Return False
            ' The salt is everything after the hash, so any salt length works.
            Dim saltBytes As Byte() = hashWithSalt.Skip(hashSize).ToArray()
            ' True only when the same algorithm, salt and text rebuild the exact stored Base64.
            Return ComputeHash(plainText, hashAlgorithm, saltBytes) = hashValue
        Catch ex As Exception
            ' Invalid Base64 or any other failure reads as a wrong password.
            Return False
        End Try
    End Function

End Class
