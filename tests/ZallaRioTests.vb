Imports Newtonsoft.Json.Linq

''' <summary>
''' ZallaRio's Manager functions, called as the web API calls them, against the SQL Server stand-in.
''' </summary>
Public Class ZallaRioTests

    Private ReadOnly api As New Manager

    ''' <summary>
    ''' Each Manager method returns its response as JSON text. CStr and JObject.Parse turn it into a
    ''' tree, so the assertions can index status, count and the result arrays. Text that is not
    ''' valid JSON makes Parse throw, which fails the test.
    ''' </summary>
    Private Function Call_(json As Object) As JObject
        Return JObject.Parse(CStr(json))
    End Function

    ''' <summary>
    ''' The body is built by concatenation, so cve and nombre go in unescaped, and a quote in either
    ''' would break the JSON. nombre becomes the commercial name and nombre &amp; " SA" the legal
    ''' name, which is why the PATCH test expects "Tienda SA" to remain. Only reportes is 1, and its
    ''' URL ends with the client number, which the services test reads back.
    ''' </summary>
    Private Function PostClient(cve As String, Optional nombre As String = "Tienda") As JObject
        Return Call_(api.POSTClient("{""numeroCliente"":""" & cve & """,""nombre"":""" & nombre & " SA"",""nombreComercial"":""" & nombre & """,""rfc"":""RFC" & cve & """,""zona"":""01"",""oficina"":""02"",""certificados"":0,""certificadosURL"":"""",""recompensas"":0,""recompensasURL"":"""",""facturacion"":0,""facturacionURL"":"""",""ordenesWeb"":0,""ordenesWebURL"":"""",""reportes"":1,""reportesURL"":""https://r/" & cve & """}", "127.0.0.1", "g", "/api/clients", "1", "tester", "POST"))
    End Function

    ''' <summary>
    ''' A Nothing password leaves out the password field entirely, and the create test then finds
    ''' the stored hash matching the client number. status defaults to 1; passing 0 makes the user
    ''' the disabled case that GetServices answers with 206.
    ''' </summary>
    Private Function PostUser(user As String, cve As String, Optional status As Integer = 1, Optional password As String = Nothing) As JObject
        Dim pass As String = If(password Is Nothing, "", ",""password"":""" & Compressed(password) & """")
        Return Call_(api.PostUserApi("{""username"":""" & user & """,""name"":""Ana"",""email"":""ana@x.test"",""role"":""users"",""roleId"":2,""cliente_cve"":""" & cve & """,""status"":" & status & ",""apiUsers"":0" & pass & "}", "127.0.0.1", "g", "/api/users", "1", "tester", "POST"))
    End Function

    ''' <summary>
    ''' A password as the API sends it: compressed and in Base64.
    ''' </summary>
    Private Function Compressed(password As String) As String
        ' gz is read only after the Using block disposes the GZipStream, because disposing writes
        ' the last compressed bytes and the gzip footer. MemoryStream.ToArray still works after
        ' the stream is closed.
        Dim gz As New MemoryStream()
        Using z As New IO.Compression.GZipStream(gz, IO.Compression.CompressionMode.Compress)
            Dim b = Text.Encoding.UTF8.GetBytes(password)
            z.Write(b, 0, b.Length)
        End Using
        Return Convert.ToBase64String(gz.ToArray())
    End Function

    ''' <summary>
    ''' The hash is read directly from Usuarios because the API responses asserted below carry no
    ''' password.
    ''' </summary>
    Private Function StoredHashOfAna() As String
        Return CStr(Sql("SELECT password FROM Usuarios WHERE usuario = 'ana'"))
    End Function

    ''' <summary>
    ''' The kardex is counted through SqliteScalar, not Sql, so these checks read a different
    ''' connection from the one the client and user rows are checked on.
    ''' </summary>
    Private Function KardexRows() As Long
        Return CLng(SqliteScalar("SELECT COUNT(*) FROM kardex"))
    End Function

    <Fact>
    Public Sub POSTClient_creates_the_client_and_writes_the_kardex()
        ' Every test starts from TestEnv.Fresh, so the exact row counts asserted below depend on
        ' nothing left by an earlier test.
        TestEnv.Fresh()
        Dim r = PostClient("000101")
        Assert.Equal("201", r("status").ToString)
        Assert.Equal("Tienda", r("clients")(0)("nombreComercial").ToString)
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM servicios WHERE cliente_cve = '000101'")))
        ' One successful POST writes exactly one kardex row.
        Assert.Equal(1L, KardexRows())
    End Sub

    <Fact>
    Public Sub POSTClient_twice_answers_303_and_keeps_one_row()
        TestEnv.Fresh()
        PostClient("000101")
        ' Reusing the client number with a different name must be refused with 303. Counting all
        ' of servicios proves no second row was added under any key.
        Dim r = PostClient("000101", "Otra")
        Assert.Equal("303", r("status").ToString)
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM servicios")))
    End Sub

    <Fact>
    Public Sub GETClientsList_lists_every_client_with_logo_on_request()
        TestEnv.Fresh()
        PostClient("000101")
        PostClient("000102", "Segunda")
        ' The blob is written straight into the table, so the list response has to encode it
        ' itself.
        Sql("UPDATE servicios SET logo = X'0102' WHERE cliente_cve = '000102'")
        Dim r = Call_(api.GETClientsList("1", "127.0.0.1", "g", "/api/clients", "1", "tester", "GET"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal(2, CInt(r("count")))
        ' Index 1 relies on the second posted client being listed second. Its logo64 must be the
        ' Base64 form of the two bytes written above.
        Assert.Equal("AQI=", r("clients")(1)("logo64").ToString)
    End Sub

    <Fact>
    Public Sub GetClient_answers_that_client_only_or_404()
        TestEnv.Fresh()
        PostClient("000101")
        PostClient("000102", "Segunda")
        ' The count of 1 shows the lookup filters by the client number in the path rather than
        ' returning the whole list.
        Dim r = Call_(api.GetClient("000102", "127.0.0.1", "g", "/api/clients/000102", "1", "tester", "GET"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal(1, CInt(r("count")))
        Assert.Equal("Segunda", r("clients")(0)("nombreComercial").ToString)
        r = Call_(api.GetClient("999999", "127.0.0.1", "g", "/api/clients/999999", "1", "tester", "GET"))
        Assert.Equal("404", r("status").ToString)
    End Sub

    <Fact>
    Public Sub PATCHClient_changes_the_given_fields_and_keeps_the_rest()
        TestEnv.Fresh()
        PostClient("000101")
        ' The body names only the key, nombreComercial and facturacion. Every other field must
        ' keep the value PostClient gave it.
        Dim r = Call_(api.PATCHClient("{""numeroCliente"":""000101"",""nombreComercial"":""Nueva"",""facturacion"":1}", "127.0.0.1", "g", "/api/clients", "1", "tester", "PATCH"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal("Nueva", r("clients")(0)("nombreComercial").ToString)
        Assert.Equal("Tienda SA", r("clients")(0)("nombre").ToString)
        ' facturacion is checked in the table, since the assertions above only read the response.
        Assert.Equal(1, CInt(Sql("SELECT facturacion FROM servicios WHERE cliente_cve = '000101'")))
        ' A body whose client number does not exist is answered with 404, not 200 or 201.
        r = Call_(api.PATCHClient("{""numeroCliente"":""999999""}", "127.0.0.1", "g", "/api/clients", "1", "tester", "PATCH"))
        Assert.Equal("404", r("status").ToString)
    End Sub

    <Fact>
    Public Sub PostUserApi_creates_the_user_and_twice_answers_303()
        TestEnv.Fresh()
        Dim r = PostUser("ana", "000101")
        Assert.Equal("201", r("status").ToString)
        Assert.Equal("ana", r("users")(0)("username").ToString)
        ' With no password in the body, the stored hash verifies against the client number 000101.
        Assert.True(SimpleHash.VerifyHash("000101", "SHA256", StoredHashOfAna()))
        r = PostUser("ana", "000101")
        Assert.Equal("303", r("status").ToString)
        ' The repeated username gets 303 and leaves the table at a single user.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM Usuarios")))
    End Sub

    <Fact>
    Public Sub PostUserApi_stores_the_given_password_and_neither_answers_nor_logs_it()
        TestEnv.Fresh()
        Dim r = PostUser("ana", "000101", password:="Inicial#1")
        Assert.Equal("201", r("status").ToString)
        Assert.True(SimpleHash.VerifyHash("Inicial#1", "SHA256", StoredHashOfAna()))
        ' A missing key makes the JObject indexer return Nothing, so this proves the response
        ' omits password rather than blanking it.
        Assert.Null(r("users")(0)("password"))
        ' After a single call the kardex holds one row, so the scalar read is that call's logged
        ' body.
        Dim detail As String = CStr(SqliteScalar("SELECT detalle FROM kardex"))
        ' The logged body must show the password masked as *** and must not contain its compressed
        ' Base64 form.
        Assert.Contains("""password"":""***""", detail)
        Assert.DoesNotContain(Compressed("Inicial#1"), detail)
    End Sub

    <Fact>
    Public Sub GetUser_and_GetUsers_read_the_users()
        TestEnv.Fresh()
        PostUser("ana", "000101")
        PostUser("beto", "000102")
        Dim r = Call_(api.GetUser("beto", "127.0.0.1", "g", "/api/users/beto", "1", "tester", "GET"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal("000102", r("users")(0)("cliente_cve").ToString)
        r = Call_(api.GetUsers("127.0.0.1", "g", "/api/users", "1", "tester", "GET"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal(2, CInt(r("count")))
        r = Call_(api.GetUser("nadie", "127.0.0.1", "g", "/api/users/nadie", "1", "tester", "GET"))
        Assert.Equal("404", r("status").ToString)
    End Sub

    <Fact>
    Public Sub PatchUserApi_changes_fields_and_takes_a_compressed_password()
        TestEnv.Fresh()
        PostUser("ana", "000101")
        ' The password is sent compressed and in Base64, as PostUser does, and minutesRange is a
        ' field the create body never set.
        Dim r = Call_(api.PatchUserApi("ana", "{""name"":""Ana Maria"",""minutesRange"":30,""password"":""" & Compressed("Nueva#1") & """}", "127.0.0.1", "g", "/api/users/ana", "1", "tester", "PATCH"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal("Ana Maria", r("users")(0)("name").ToString)
        Assert.Equal(30, CInt(r("users")(0)("minutesRange")))
        Assert.Null(r("users")(0)("password"))
        ' The algorithm name is given in lowercase here, which VerifyHash must accept.
        Assert.True(SimpleHash.VerifyHash("Nueva#1", "sha256", StoredHashOfAna()))
        ' ORDER BY id DESC LIMIT 1 picks the newest kardex row, the one written by this PATCH.
        Assert.DoesNotContain(Compressed("Nueva#1"), CStr(SqliteScalar("SELECT detalle FROM kardex ORDER BY id DESC LIMIT 1")))
    End Sub

    <Fact>
    Public Sub PatchUserApi_changes_the_user_of_the_uri_whatever_id_the_body_names()
        TestEnv.Fresh()
        PostUser("ana", "000101")
        PostUser("beto", "000102")
        Dim betoId As Integer = CInt(Sql("SELECT id FROM Usuarios WHERE usuario = 'beto'"))
        ' The body carries the second user's id, but the user named in the URI must be the only
        ' one changed. The second user keeps the name PostUser gave it.
        Dim r = Call_(api.PatchUserApi("ana", "{""userId"":" & betoId & ",""name"":""Ana Maria""}", "127.0.0.1", "g", "/api/users/ana", "1", "tester", "PATCH"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal("Ana Maria", CStr(Sql("SELECT nombre FROM Usuarios WHERE usuario = 'ana'")))
        Assert.Equal("Ana", CStr(Sql("SELECT nombre FROM Usuarios WHERE usuario = 'beto'")))
    End Sub

    <Fact>
    Public Sub PatchUserIos_changes_email_and_hashes_the_password()
        TestEnv.Fresh()
        PostUser("ana", "000101")
        ' Unlike PatchUserApi, this route takes the password as plain text, yet it must still be
        ' stored hashed and kept out of the kardex row.
        Dim r = Call_(api.PatchUserIos("ana", "{""email"":""nueva@x.test"",""password"":""Clave#2""}", "127.0.0.1", "g", "/api/ios/ana", "1", "tester", "PATCH"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal("nueva@x.test", r("users")(0)("email").ToString)
        Assert.True(SimpleHash.VerifyHash("Clave#2", "SHA256", StoredHashOfAna()))
        Assert.DoesNotContain("Clave#2", CStr(SqliteScalar("SELECT detalle FROM kardex ORDER BY id DESC LIMIT 1")))
    End Sub

    <Fact>
    Public Sub DeleteUserApi_removes_the_user()
        TestEnv.Fresh()
        PostUser("ana", "000101")
        Dim r = Call_(api.DeleteUserApi("ana", "127.0.0.1", "g", "/api/users/ana", "1", "tester", "DELETE"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM Usuarios")))
    End Sub

    <Fact>
    Public Sub GetServices_answers_the_client_of_an_enabled_user()
        TestEnv.Fresh()
        PostClient("000101")
        PostUser("ana", "000101")
        ' The answer comes in a data object rather than a clients array, holding the client linked
        ' to the user through cliente_cve.
        Dim r = Call_(api.GetServices("ana", "127.0.0.1", "g", "/api/services", "1", "tester", "GET"))
        Assert.Equal("200", r("status").ToString)
        Assert.Equal("000101", r("data")("numeroCliente").ToString)
        Assert.Equal("https://r/000101", r("data")("reportesURL").ToString)
    End Sub

    <Fact>
    Public Sub GetServices_refuses_unknown_and_disabled_users()
        TestEnv.Fresh()
        PostClient("000101")
        ' Created with status 0, the user exists but is disabled.
        PostUser("ana", "000101", status:=0)
        ' An unknown user gets 404, and the disabled one below gets 206, so the two refusals stay
        ' distinguishable.
        Dim r = Call_(api.GetServices("nadie", "127.0.0.1", "g", "/api/services", "1", "tester", "GET"))
        Assert.Equal("404", r("status").ToString)
        r = Call_(api.GetServices("ana", "127.0.0.1", "g", "/api/services", "1", "tester", "GET"))
        Assert.Equal("206", r("status").ToString)
    End Sub

    <Fact>
    Public Sub A_missing_JWT_file_answers_500_with_its_message()
        ' Without the JWT parameters file, the call must still answer in JSON, with 500 and a
        ' message naming the file, instead of throwing.
        TestEnv.Fresh(withJwtFile:=False)
        Dim r = Call_(api.GetUsers("127.0.0.1", "g", "/api/users", "1", "tester", "GET"))
        Assert.Equal("500", r("status").ToString)
        Assert.Contains("JWT_Parameters.json", r("msg").ToString)
    End Sub

    <Fact>
    Public Sub SimpleHash_is_salted_and_matches_the_algorithm_name_in_any_case()
        ' With Nothing as the salt, each call picks its own, so two hashes of the same text differ
        ' and yet both verify. A wrong password and an empty hash both give False rather than an
        ' exception.
        Dim h1 = SimpleHash.ComputeHash("clave", "SHA256", Nothing)
        Assert.NotEqual(h1, SimpleHash.ComputeHash("clave", "SHA256", Nothing))
        Assert.True(SimpleHash.VerifyHash("clave", "sha256", h1))
        Assert.False(SimpleHash.VerifyHash("otra", "SHA256", h1))
        Assert.False(SimpleHash.VerifyHash("", "SHA256", ""))
    End Sub

End Class
