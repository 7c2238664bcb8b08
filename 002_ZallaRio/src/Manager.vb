Imports System.Data.SqlClient
Imports Newtonsoft.Json

''' <summary>
''' Serves the client-service and user endpoints. Each public method copies the request context into
''' the shared m* variables and calls a private worker. The worker checks ReadJWTParameters, then
''' reads or writes the servicios or Usuarios table through mStrBDSvcConn. The public method returns
''' the worker's response object serialized as indented JSON. Workers report their outcome both in
''' the response and in mDllMsg and mDllStatus, which most public methods then pass to AddToCardex.
''' </summary>
Public Class Manager

#Region "Servicios"

    ''' <summary>
    ''' Returns, as JSON, the services row of the client linked to a login user; cliente is matched
    ''' against Usuarios.usuario, not against a client key. The context assignments must come before
    ''' GetClientStatus because the worker reads them. AddToCardex must come after it, since it
    ''' records the mDllStatus and mDllMsg the worker left.
    ''' </summary>
    Function GetServices(ByVal cliente As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As ServicesResponse

        'Inicializa Variables de reporte de errores
        mGC = cliente
        ' mIp becomes ultimoIpaddr when InsertNewUserApi creates a user. mMethod is echoed into
        ' the request field of client and user responses.
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = GetClientStatus(cliente)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Cliente: " & cliente)

        ' The declared return type is Object, but the value is the JSON string. The response
        ' class's property names become the JSON keys.
        Return JsonConvert.SerializeObject(response, Formatting.Indented)

    End Function

    ''' <summary>
    ''' Lists every servicios row as JSON. logo goes straight to GetClients, where only the exact
    ''' string "1" adds each client's Base64 logo; "0" or an empty string leaves logos out. mGC gets
    ''' the fixed text "Clients" because no single client is involved.
    ''' </summary>
    Function GETClientsList(ByVal logo As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As ClientsResponse

        'Inicializa Variables de reporte de errores
        mGC = "Clients"
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = GetClients(logo)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Cliente: % ")

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Returns one client by its key as JSON. The single-argument call below resolves to the
    ''' private GetClient overload, which filters the full list that GetClients returns with logos
    ''' included.
    ''' </summary>
    Function GetClient(ByVal client As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As ClientsResponse

        'Inicializa Variables de reporte de errores
        mGC = client
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = GetClient(client)

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Creates a client from a JSON body. The body is deserialized here only to take numeroCliente
    ''' for mGC before the worker runs. A body that is not valid JSON throws from that line, outside
    ''' any worker's Try, so the exception reaches the caller instead of a JSON error reply.
    ''' </summary>
    Function POSTClient(ByVal body As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As ClientsResponse

        'Inicializa Variables de reporte de errores
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        Dim postdata As Client_PostData = JsonConvert.DeserializeObject(Of Client_PostData)(body)
        ' The Kardex entry below builds its detail text from mGC, so it names the client key taken
        ' from the body.
        mGC = postdata.numeroCliente

        ' InsertNewClient receives the raw body string and parses it again itself.
        response = InsertNewClient(body)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Cliente: " & mGC)

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Applies a partial update to the client whose numeroCliente appears in the body. mGC stays
    ''' "Clients" because the key is only read inside UpdateClient.
    ''' </summary>
    Function PATCHClient(ByVal body As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As ClientsResponse

        'Inicializa Variables de reporte de errores
        mGC = "Clients"
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        ' On success the reply holds the client as stored after the update. When the key matches
        ' no client, the reply is the 404 from GetClient.
        response = UpdateClient(body)

        Return JsonConvert.SerializeObject(response, Formatting.Indented)

    End Function

#End Region

#Region "Usuarios"

    ''' <summary>
    ''' Updates a user's cliente_cve, email, password and name from a User_PatchDataIos body; the
    ''' user named in user is the one updated. The Kardex detail passes the body through
    ''' HidePassword before recording it.
    ''' </summary>
    Function PatchUserIos(ByVal user As String, ByVal body As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As UsersResponseIos

        'Inicializa Variables de reporte de errores
        mGC = user
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        ' Malformed JSON throws here, before the worker's Try, so no JSON error reply is produced.
        Dim postdata As User_PatchDataIos = JsonConvert.DeserializeObject(Of User_PatchDataIos)(body)

        response = PatchUserDataIos(user, body)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Usuario: " & user & " - Body: " & HidePassword(body))

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Lists users as JSON, optionally only those of one API group. group defaults to an empty
    ''' string, which GetUsersData turns into the LIKE pattern "%".
    ''' </summary>
    Function GetUsers(ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String, Optional ByVal group As String = "") As Object
        Dim response As UsersResponse

        'Inicializa Variables de reporte de errores
        mGC = "Clients"
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = GetUsersData(group)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Usuario: %")

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Returns one user by login name as JSON. The response's users list holds zero or one entries,
    ''' and status 404 marks the empty case.
    ''' </summary>
    Function GetUser(ByVal usuario As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As UsersResponse

        'Inicializa Variables de reporte de errores
        mGC = usuario
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = GetUserData(usuario)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Usuario: " & usuario)

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Creates a user from a JSON body in the Userdata shape. username is read from the body into
    ''' mGC before the worker runs; malformed JSON throws here, outside the worker's Try. Kardex
    ''' receives the body only after HidePassword.
    ''' </summary>
    Function PostUserApi(ByVal body As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As UsersResponse

        'Inicializa Variables de reporte de errores
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        Dim postdata As Userdata = JsonConvert.DeserializeObject(Of Userdata)(body)
        mGC = postdata.username

        response = InsertNewUserApi(body)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Cliente: " & mGC & " - Body: " & HidePassword(body))

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Partially updates the user named in user from a Userdata body. Text fields left out keep
    ''' their stored values; integer fields keep theirs only when they carry -5 (see
    ''' PatchUserDataApi).
    ''' </summary>
    Function PatchUserApi(ByVal user As String, ByVal body As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As UsersResponse

        'Inicializa Variables de reporte de errores
        mGC = user
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = PatchUserDataApi(user, body)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Usuario: " & user & " - Body: " & HidePassword(body))

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

    ''' <summary>
    ''' Deletes the user named in user and logs the attempt to Kardex with the status the worker
    ''' set.
    ''' </summary>
    Function DeleteUserApi(ByVal user As String, ByVal ip As String, ByVal stGUID As String, ByVal uri As String, ByVal userid As String, ByVal username As String, ByVal method As String) As Object
        Dim response As UsersResponse

        'Inicializa Variables de reporte de errores
        mGC = user
        mIp = ip
        mStrGUID = stGUID
        mStrUri = uri
        mStrUserid = userid
        mStrUsername = username
        mMethod = method

        response = DeleteUserDataApi(user)

        'Escribe en Kardex
        AddToCardex(uri, method, mDllStatus, mDllMsg, userid, username, "Usuario: " & user)

        Return JsonConvert.SerializeObject(response, Formatting.Indented)
    End Function

#End Region

#Region "Servicios Private"

    ''' <summary>
    ''' Two-step lookup. It finds the login in Usuarios to get its client key and state, then reads
    ''' that key's row from servicios into one ClientData. Every exit sets mDllMsg and mDllStatus
    ''' first, so the caller's Kardex entry matches the reply. Statuses: 404 no user, 206 disabled
    ''' user or no key, 200 found, 400 no services row, 500 token failure or exception. sucess is
    ''' set True for each handled outcome, including 404 and 206.
    ''' </summary>
    Private Function GetClientStatus(ByVal strUsuario As String) As ServicesResponse
        'Devuelve todos los servicios contratados por el cliente

        Dim objData As New ServicesResponse
        Dim flError As Boolean
        Dim ClientData As New ClientData
        Dim mClienteLogin As String = String.Empty
        Dim nEstado As Integer = 0

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus
            Return objData
        End If

        Try
            ' flError stays False only when the Usuarios query returns at least one row.
            flError = False

            'Buscar información de Usuario
            Using cnt As New SqlConnection(mStrBDSvcConn)
                ' SELECT * is read by column position: ordinal 7 is taken as the client key and
                ' ordinal 8 as the state. Reordering the Usuarios columns changes what is read.
                Using cmd As New SqlCommand("SELECT * FROM Usuarios WHERE usuario = @usuario", cnt)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = strUsuario
                    cnt.Open()
                    Using sdr As SqlDataReader = cmd.ExecuteReader()
                        If (sdr.HasRows) Then
                            ' If several rows share the login, the loop keeps the last row's
                            ' values.
                            While sdr.Read()
                                mClienteLogin = sdr.ReadString(7).Trim
                                nEstado = sdr.ReadInteger(8)
                            End While
                        Else
                            flError = True
                        End If
                    End Using
                End Using
            End Using

            If flError = True Then
                mDllMsg = "No existe Usuario."
                objData.msg = mDllMsg
                mDllStatus = "404"
                objData.status = mDllStatus
                objData.sucess = True

                Return objData
            End If

            ' A state of 0 means disabled and ends here with 206; any other integer counts as
            ' enabled.
            If nEstado = 0 Then
                mDllMsg = "Usuario en estado inhabilitado."
                objData.msg = mDllMsg
                mDllStatus = "206"
                objData.status = mDllStatus
                objData.sucess = True

                Return objData
            End If

            If IsNothing(mClienteLogin) Then
                mDllMsg = "Error en datos de cliente."
                objData.msg = mDllMsg
                mDllStatus = "206"
                objData.status = mDllStatus
                objData.sucess = True

                Return objData
            End If

            'Buscar información de Cliente
            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT * FROM servicios WHERE cliente_cve = @cliente_cve", cnt)
                    cmd.CommandType = CommandType.Text
                    ' The key read from the user row, not the requested login, selects the
                    ' services row.
                    cmd.Parameters.Add("@cliente_cve", SqlDbType.VarChar).Value = mClienteLogin
                    cnt.Open()
                    Using sdr As SqlDataReader = cmd.ExecuteReader()

                        If (sdr.HasRows) Then
                            ' When several servicios rows share the key, each one overwrites the
                            ' same ClientData, so the last row read is returned.
                            While sdr.Read()
                                ' Ordinals 0 to 17 must follow the servicios column order. After
                                ' the six text columns, each of the five services is an integer
                                ' flag followed by its URL column, and ordinal 17 is the binary
                                ' logo.
                                ClientData.id = sdr.ReadInteger(0)
                                ClientData.numeroCliente = sdr.ReadString(1).Trim
                                ClientData.nombre = sdr.ReadString(2).Trim
                                ClientData.nombreComercial = sdr.ReadString(3).Trim
                                ClientData.rfc = sdr.ReadString(4).Trim
                                ClientData.zona = sdr.ReadString(5).Trim
                                ClientData.oficina = sdr.ReadString(6).Trim
                                ClientData.certificados = sdr.ReadInteger(7)
                                ClientData.certificadosURL = sdr.ReadString(8).Trim
                                ClientData.recompensas = sdr.ReadInteger(9)
                                ClientData.recompensasURL = sdr.ReadString(10).Trim
                                ClientData.facturacion = sdr.ReadInteger(11)
                                ClientData.facturacionURL = sdr.ReadString(12).Trim
                                ClientData.ordenesWeb = sdr.ReadInteger(13)
                                ClientData.ordenesWebURL = sdr.ReadString(14).Trim
                                ClientData.reportes = sdr.ReadInteger(15)
                                ClientData.reportesURL = sdr.ReadString(16).Trim
                                If (Not IsDBNull(sdr.Item(17))) Then
                                    ' The binary logo leaves as Base64 text. A NULL logo leaves
                                    ' logo64 unset.
                                    ClientData.logo64 = Convert.ToBase64String(sdr.Item(17))
                                End If
                            End While

                            mDllMsg = "Datos del cliente."
                            mDllStatus = "200"
                            ' data is attached only when a row was found, so a 400 reply carries
                            ' no client data.
                            objData.data = ClientData
                        Else
                            mDllMsg = "Cliente sin datos."
                            mDllStatus = "400"
                        End If

                    End Using
                End Using
            End Using
            ' These assignments also run on the 400 path, so a missing services row still returns
            ' sucess True.
            objData.msg = mDllMsg
            objData.status = mDllStatus
            objData.sucess = True

        Catch ex As Exception
            ' The exception text goes into mDllMsg, so the reply and the caller's Kardex entry
            ' both carry it. The log line appends ex.Message after mDllMsg, which already contains
            ' it.
            mDllMsg = "Error en lectura de datos." & ex.Message()
            mDllStatus = "500"

            objData.msg = mDllMsg
            objData.sucess = False
            objData.status = mDllStatus

            'Registra error en archivo LOG
            WriteErrorLog(mDllMsg & " - " & ex.Message)
        End Try

        Return objData

    End Function

    ''' <summary>
    ''' Inserts a servicios row only when its cliente_cve is new, then reads the row back by key to
    ''' build the reply. A single SQL batch both checks and inserts, and its SELECT 1 or SELECT 0
    ''' tells which branch ran. Statuses: 201 inserted, 303 key already present, 401 on any
    ''' exception, 500 on token failure. On 303 the reply shows the existing row, not the posted
    ''' values.
    ''' </summary>
    Private Function InsertNewClient(ByVal body As String) As ClientsResponse
        Dim strClientName As String = String.Empty
        Dim nombre As String = String.Empty
        Dim nombreComercial As String = String.Empty
        Dim rfc As String = String.Empty
        Dim zona As String = String.Empty
        Dim Oficina As String = String.Empty
        Dim certificados As Integer = 0
        Dim certificadosURL As String = String.Empty
        Dim recompensas As Integer = 0
        Dim recompensasURL As String = String.Empty
        Dim facturacion As Integer = 0
        Dim facturacionURL As String = String.Empty
        Dim ordenesweb As Integer = 0
        Dim ordenesWebURL As String = String.Empty
        Dim reportes As Integer = 0
        Dim reportesURL As String = String.Empty
        Dim objData As New ClientsResponse

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus
            Return objData
        End If

        Try

            Dim nAccion As Integer = 0

            ' Parsed inside the Try, so a malformed body here becomes a 401 reply. In practice,
            ' POSTClient would already have thrown on the same body.
            Dim postdata As Client_PostData = JsonConvert.DeserializeObject(Of Client_PostData)(body)
            strClientName = postdata.numeroCliente
            nombre = postdata.nombre
            nombreComercial = postdata.nombreComercial
            rfc = postdata.rfc
            zona = postdata.zona
            Oficina = postdata.oficina
            certificados = postdata.certificados
            certificadosURL = postdata.certificadosURL
            recompensas = postdata.recompensas
            recompensasURL = postdata.recompensasURL
            facturacion = postdata.facturacion
            facturacionURL = postdata.facturacionURL
            ordenesweb = postdata.ordenesWeb
            ordenesWebURL = postdata.ordenesWebURL
            reportes = postdata.reportes
            reportesURL = postdata.reportesURL

            'Definir Action Query
            Dim sAction As String = "
IF NOT EXISTS (SELECT * FROM servicios WHERE cliente_cve = @cliente_cve)
BEGIN
INSERT INTO servicios (cliente_cve, nombre, nombreComercial, rfc, zona, oficina, certificados, certificadosURL,
recompensas, recompensasURL, facturacion, facturacionURL, ordenesWeb, ordenesWebURL, reportes, reportesURL)
VALUES (@cliente_cve, @nombre, @nombreComercial, @rfc, @zona, @oficina, @certificados, @certificadosURL, @recompensas,
@recompensasURL, @facturacion, @facturacionURL, @ordenesWeb, @ordenesWebURL, @reportes, @reportesURL);
SELECT 1;
END
ELSE
SELECT 0"

            ' The existence check and the INSERT run in one batch on one connection. ExecuteScalar
            ' returns the first column of the first result: 1 when the row was inserted, 0 when a
            ' row with this cliente_cve already existed.
            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand()
                    With cmd
                        .Connection = cnt
                        .CommandType = CommandType.Text
                        .CommandText = sAction
                        .Parameters.Add("@cliente_cve", SqlDbType.Char).Value = strClientName
                        .Parameters.Add("@nombre", SqlDbType.Char).Value = nombre
                        .Parameters.Add("@nombreComercial", SqlDbType.Char).Value = nombreComercial
                        .Parameters.Add("@rfc", SqlDbType.Char).Value = rfc
                        .Parameters.Add("@zona", SqlDbType.Char).Value = zona
                        .Parameters.Add("@oficina", SqlDbType.Char).Value = Oficina
                        .Parameters.Add("@certificados", SqlDbType.Int).Value = certificados
                        .Parameters.Add("@certificadosURL", SqlDbType.Char).Value = certificadosURL
                        .Parameters.Add("@recompensas", SqlDbType.Int).Value = recompensas
                        .Parameters.Add("@recompensasURL", SqlDbType.Char).Value = recompensasURL
                        .Parameters.Add("@facturacion", SqlDbType.Int).Value = facturacion
                        .Parameters.Add("@facturacionURL", SqlDbType.Char).Value = facturacionURL
                        .Parameters.Add("@ordenesWeb", SqlDbType.Int).Value = ordenesweb
                        .Parameters.Add("@ordenesWebURL", SqlDbType.Char).Value = ordenesWebURL
                        .Parameters.Add("@reportes", SqlDbType.Int).Value = reportes
                        .Parameters.Add("@reportesURL", SqlDbType.Char).Value = reportesURL
                        cnt.Open()
                        ' nAccion decides between 201 and 303 below. The re-read happens in both
                        ' cases.
                        nAccion = CInt(cmd.ExecuteScalar())
                        cmd.Parameters.Clear()
                    End With
                End Using
            End Using

            'leer el registro agregado para generar el Response
            Dim clients As New List(Of ClientData)
            ' The row is read back instead of echoing the body, so the reply shows what the table
            ' holds, including id, which the INSERT does not supply.
            Dim dtCltesServicios As New DataTable
            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT * FROM servicios WHERE cliente_cve = @cliente_cve", cnt)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@cliente_cve", SqlDbType.VarChar).Value = strClientName
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtCltesServicios)
                    End Using
                End Using
            End Using

            If (dtCltesServicios.Rows.Count > 0) Then
                ' Trim_Datatable returns the table that the fields are then read from, so every
                ' value passes through it.
                dtCltesServicios = Trim_Datatable(dtCltesServicios)

                clients.Clear()
                ' The mapping matches GetClients except that no logo is read.
                For Each dt In dtCltesServicios.Rows
                    Dim cliente As New ClientData
                    cliente.nombreComercial = dt("nombreComercial").ToString()
                    cliente.nombre = dt("nombre").ToString()
                    cliente.numeroCliente = dt("cliente_cve").ToString()
                    cliente.oficina = dt("oficina").ToString()
                    cliente.zona = dt("zona").ToString()

                    ' Integer columns are assigned from the raw cell by late-bound conversion. A
                    ' NULL cell throws here and sends the whole request to the catch.
                    cliente.certificados = dt("certificados")
                    cliente.certificadosURL = dt("certificadosURL").ToString()
                    cliente.ordenesWeb = CInt(dt("ordenesWeb"))
                    cliente.ordenesWebURL = dt("ordenesWebURL")
                    cliente.facturacion = CInt(dt("facturacion"))
                    cliente.facturacionURL = dt("facturacionURL").ToString()
                    cliente.recompensas = dt("recompensas")
                    cliente.recompensasURL = dt("recompensasURL").ToString()
                    cliente.reportes = dt("reportes")
                    cliente.reportesURL = dt("reportesURL").ToString()
                    cliente.rfc = dt("rfc")
                    cliente.id = CInt(dt("id"))
                    clients.Add(cliente)
                Next
            End If

            'Check result of ExecuteScalar
            If nAccion = 1 Then
                mDllMsg = "Alta de cliente Exitoso. Cliente:" & strClientName
                mDllStatus = "201"

            Else
                mDllMsg = "Cuenta ya existente. Cliente:" & strClientName
                mDllStatus = "303"
            End If

            objData.msg = mDllMsg
            objData.status = mDllStatus
            ' count is 1 in both the 201 and 303 cases; it is not the size of clients.
            objData.count = 1
            objData.request = mMethod
            objData.number = strClientName
            objData.clients = clients


        Catch ex As Exception
            ' The catch sets count and status but not msg. The error text reaches the caller
            ' through mDllMsg, which the wrapper writes to Kardex.
            objData.count = 0
            objData.status = "401"

            mDllMsg = "Client POST Error!! N: " & strClientName & " //>> " & ex.Message()
            mDllStatus = "401"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData

    End Function

    ''' <summary>
    ''' Reuses GetClients("1"), including its token check, and filters the list in memory, so each
    ''' lookup reads the whole servicios table. count follows the filtered list: 0 gives 404, and a
    ''' match keeps the 200 that GetClients set. When GetClients left no list, its reply comes back
    ''' unchanged.
    ''' </summary>
    Private Function GetClient(ByVal strId As String) As ClientsResponse
        'Los datos del cliente como los lee GetClients, logo incluido
        Dim objData As ClientsResponse = GetClients("1")

        If objData.clients IsNot Nothing Then
            ' The trimmed strId is compared with keys that GetClients has already passed through
            ' Trim_Datatable, so padding on either side does not prevent a match.
            objData.clients = objData.clients.FindAll(Function(c) c.numeroCliente = strId.Trim)
            objData.count = objData.clients.Count
            objData.number = strId
            If objData.count = 0 Then
                mDllMsg = "Cliente no encontrado. Cliente:" & strId
                mDllStatus = "404"
            Else
                ' mDllStatus is not reassigned here; it keeps the 200 that GetClients just set.
                mDllMsg = "Datos del cliente."
            End If
            objData.msg = mDllMsg
            objData.status = mDllStatus
        End If

        Return objData
    End Function

    ''' <summary>
    ''' Reads the whole servicios table into a DataTable and maps each row to a ClientData. On
    ''' success the status is 200 and count equals the row count, including 0 rows with an empty
    ''' list. Exceptions give 401 and a token failure gives 500.
    ''' </summary>
    Private Function GetClients(ByVal logo As String) As ClientsResponse
        Dim objData As New ClientsResponse

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus
            Return objData
        End If

        Try

            Dim clients As New List(Of ClientData)

            Dim dtCltesServicios As New DataTable
            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT * FROM servicios", cnt)
                    cmd.CommandType = CommandType.Text
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtCltesServicios)
                    End Using
                End Using
            End Using

            ' With no rows the list stays empty, but the reply is still 200 "Consulta exitosa.".
            If (dtCltesServicios.Rows.Count > 0) Then
                dtCltesServicios = Trim_Datatable(dtCltesServicios)

                clients.Clear()
                For Each dt In dtCltesServicios.Rows
                    Dim cliente As New ClientData
                    cliente.nombreComercial = dt("nombreComercial").ToString()
                    cliente.nombre = dt("nombre").ToString()
                    cliente.numeroCliente = dt("cliente_cve").ToString()
                    cliente.oficina = dt("oficina").ToString()
                    cliente.zona = dt("zona").ToString()

                    cliente.certificados = dt("certificados")
                    cliente.certificadosURL = dt("certificadosURL").ToString()
                    cliente.ordenesWeb = CInt(dt("ordenesWeb"))
                    cliente.ordenesWebURL = dt("ordenesWebURL")
                    cliente.facturacion = CInt(dt("facturacion"))
                    cliente.facturacionURL = dt("facturacionURL").ToString()
                    cliente.recompensas = dt("recompensas")
                    cliente.recompensasURL = dt("recompensasURL").ToString()
                    cliente.reportes = dt("reportes")
                    cliente.reportesURL = dt("reportesURL").ToString()
                    cliente.rfc = dt("rfc")
                    cliente.id = CInt(dt("id"))
                    ' Only the exact string "1" adds logos. GetClient always passes "1", so
                    ' UpdateClient starts from the stored logo.
                    If logo = "1" Then
                        'logo
                        If (Not IsDBNull(dt("logo"))) Then
                            cliente.logo64 = Convert.ToBase64String(dt("logo"))
                        End If
                    End If
                    clients.Add(cliente)
                Next
            End If


            mDllMsg = "Consulta exitosa."
            mDllStatus = "200"

            objData.msg = mDllMsg
            objData.status = mDllStatus
            objData.count = dtCltesServicios.Rows.Count
            objData.request = mMethod
            ' number holds "%" to mark a list reply rather than a single key.
            objData.number = "%"
            objData.clients = clients


        Catch ex As Exception
            ' An exception discards the partly built list. The reply carries count 0 and status
            ' 401, and the text goes to mDllMsg and the error log.
            objData.count = 0
            objData.status = "401"

            mDllMsg = "Client GET Error!! N: % //>> " & ex.Message()
            mDllStatus = "401"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData

    End Function

    ''' <summary>
    ''' Partial update. The body's numeroCliente picks the client, and GetClient supplies its
    ''' current record (with logo and the token check). JsonConvert.PopulateObject then overwrites
    ''' only the properties present in the body, and every column is written back by id. Example:
    ''' stored zona "N" and oficina "X"; body {"numeroCliente":"A1","zona":"S"} writes zona "S" and
    ''' leaves oficina "X". The reply is a fresh GetClient read with status 200.
    ''' </summary>
    Private Function UpdateClient(ByVal body As String) As ClientsResponse
        ' This runs outside the Try, so a malformed body throws to the caller rather than
        ' producing a 401 reply.
        Dim postdata As Client_PostData = JsonConvert.DeserializeObject(Of Client_PostData)(body)
        Dim objData As ClientsResponse = GetClient(postdata.numeroCliente)

        'Sin cliente (o con error) responde lo que respondio GetClient
        If objData.count <> 1 Then
            Return objData
        End If

        Try
            'Los campos que no trae el body conservan su valor
            Dim cliente As ClientData = objData.clients(0)
            ' PopulateObject writes into the same ClientData that objData.clients holds.
            ' Properties named in the body replace stored values, and the others keep what was
            ' just read. An id in the body also replaces the id used in the WHERE clause.
            JsonConvert.PopulateObject(body, cliente)

            ' numeroCliente is not in the SET list, so this update cannot change the key.
            Dim StrQuery As String = "UPDATE servicios SET nombre = @nombre, nombreComercial = @nombreComercial, rfc = @rfc, zona = @zona, oficina = @oficina,
certificados = @certificados, certificadosURL = @certificadosURL, recompensas = @recompensas, recompensasURL = @recompensasURL, facturacion = @facturacion,
facturacionURL = @facturacionURL, ordenesWeb = @ordenesWeb, ordenesWebURL = @ordenesWebURL, reportes = @reportes, reportesURL = @reportesURL, logo = @logo WHERE id = @id"

            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand(StrQuery, cnt)
                    With cmd.Parameters
                        .Add("@nombre", SqlDbType.VarChar).Value = cliente.nombre
                        .Add("@nombreComercial", SqlDbType.VarChar).Value = cliente.nombreComercial
                        .Add("@rfc", SqlDbType.VarChar).Value = cliente.rfc
                        .Add("@zona", SqlDbType.VarChar).Value = cliente.zona
                        .Add("@oficina", SqlDbType.VarChar).Value = cliente.oficina
                        .Add("@certificados", SqlDbType.Int).Value = cliente.certificados
                        .Add("@certificadosURL", SqlDbType.VarChar).Value = cliente.certificadosURL
                        .Add("@recompensas", SqlDbType.Int).Value = cliente.recompensas
                        .Add("@recompensasURL", SqlDbType.VarChar).Value = cliente.recompensasURL
                        .Add("@facturacion", SqlDbType.Int).Value = cliente.facturacion
                        .Add("@facturacionURL", SqlDbType.VarChar).Value = cliente.facturacionURL
                        .Add("@ordenesWeb", SqlDbType.Int).Value = cliente.ordenesWeb
                        .Add("@ordenesWebURL", SqlDbType.VarChar).Value = cliente.ordenesWebURL
                        .Add("@reportes", SqlDbType.Int).Value = cliente.reportes
                        .Add("@reportesURL", SqlDbType.VarChar).Value = cliente.reportesURL
                        ' logo64 is decoded from Base64 back to bytes, and Nothing writes NULL.
                        ' Because GetClient read with logos on, an untouched logo is written back
                        ' unchanged. A logo64 in the body must be valid Base64, or
                        ' FromBase64String throws into the catch.
                        .Add("@logo", SqlDbType.VarBinary, -1).Value = If(cliente.logo64 Is Nothing, DBNull.Value, Convert.FromBase64String(cliente.logo64))
                        .Add("@id", SqlDbType.Int).Value = cliente.id
                    End With
                    cnt.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            ' Re-reading through GetClient repeats the token check and reloads the table, so the
            ' reply shows the row as stored after the update.
            objData = GetClient(cliente.numeroCliente)
            mDllMsg = "Cliente modificado. Cliente:" & cliente.numeroCliente
            mDllStatus = "200"
            objData.msg = mDllMsg
            objData.status = mDllStatus
            objData.request = mMethod

        Catch ex As Exception
            objData.count = 0
            objData.status = "401"

            ' postdata is still in scope here because it was declared before the Try.
            mDllMsg = "Client PATCH Error!! N: " & postdata.numeroCliente & " //>> " & ex.Message()
            mDllStatus = "401"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData
    End Function

#End Region

#Region "Usuarios Private"

    ''' <summary>
    ''' Updates four columns of one Usuarios row (cliente_cve, email, password and nombre) and keeps
    ''' stored values for fields absent from the body, then reads the whole row back. A new password
    ''' is hashed with SimpleHash.ComputeHash and "SHA256"; otherwise the stored hash is copied
    ''' back. Statuses: 200 after the update, 204 when the login does not exist, 401 on exception,
    ''' 500 on token failure.
    ''' </summary>
    Public Function PatchUserDataIos(ByVal usuario As String, ByVal body As String) As UsersResponseIos
        Dim objData As New UsersResponseIos
        Dim users As New UserdataIos
        Dim arrUsers As New List(Of UserdataIos)
        Dim dtUsuarios As New DataTable

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus

            Return objData
        End If


        Try

            'Buscar información de Usuario
            Using cnt As New SqlConnection(mStrBDSvcConn)
                ' This first read fetches only the four columns that may be kept, so unchanged
                ' fields can be written back with their current values.
                Using cmd As New SqlCommand("SELECT email, password, cliente_cve, nombre FROM Usuarios WHERE usuario = @usuario", cnt)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtUsuarios)
                    End Using
                End Using
            End Using

            If (dtUsuarios.Rows.Count > 0) Then
                dtUsuarios = Trim_Datatable(dtUsuarios)
                Dim postdata As User_PatchDataIos = JsonConvert.DeserializeObject(Of User_PatchDataIos)(body)

                Dim sClieCve As String = postdata.cliente_cve
                Dim sEmail As String = postdata.email
                Dim sPassword As String = postdata.password
                Dim sName As String = postdata.name

                Dim sNewClieCve As String
                Dim sNewEmail As String
                Dim sNewPass As String
                Dim sNewName As String

                ' VB's = treats a Nothing string as equal to an empty one. So an absent and an
                ' empty cliente_cve both keep the stored value, and the same holds for the three
                ' checks below.
                If (sClieCve = Nothing) Then
                    sNewClieCve = dtUsuarios.Rows(0)("cliente_cve").ToString()
                Else
                    sNewClieCve = sClieCve
                End If

                If (sEmail = Nothing) Then
                    sNewEmail = dtUsuarios.Rows(0)("email").ToString()
                Else
                    sNewEmail = sEmail
                End If

                If (sPassword = Nothing) Then
                    sNewPass = dtUsuarios.Rows(0)("password").ToString()
                Else
                    ' The password is hashed as received, whereas PatchUserDataApi passes it
                    ' through Decompress first.
                    sNewPass = SimpleHash.ComputeHash(sPassword, "SHA256", Nothing)
                End If

                If (sName = Nothing) Then
                    sNewName = dtUsuarios.Rows(0)("nombre").ToString()
                Else
                    sNewName = sName
                End If

                'Aquí se ejecuta el Upload
                Dim StrQuery As String = "UPDATE Usuarios SET cliente_cve = @cliente_cve, email = @email, password = @password, nombre = @nombre WHERE usuario = @usuario"
                ' The UPDATE is keyed on usuario, the login from the uri, so the body cannot
                ' rename the user.
                Using cnt As New SqlConnection(mStrBDSvcConn)
                    Using cmd As New SqlCommand(StrQuery, cnt)
                        cmd.Parameters.Add("@cliente_cve", SqlDbType.VarChar).Value = sNewClieCve
                        cmd.Parameters.Add("@email", SqlDbType.VarChar).Value = sNewEmail
                        cmd.Parameters.Add("@password", SqlDbType.VarChar).Value = sNewPass
                        cmd.Parameters.Add("@nombre", SqlDbType.VarChar).Value = sNewName
                        cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
                        cnt.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using

                'Buscar y llenar los datos del usuario actualizado
                dtUsuarios = New DataTable
                arrUsers.Clear()
                Using cnt As New SqlConnection(mStrBDSvcConn)
                    ' The second read uses SELECT * because the reply needs columns the first read
                    ' left out, such as ultimoAcceso, rol and estado.
                    Using cmd As New SqlCommand("SELECT * FROM Usuarios WHERE usuario = @usuario", cnt)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dtUsuarios)
                        End Using
                    End Using
                End Using

                If (dtUsuarios.Rows.Count > 0) Then
                    dtUsuarios = Trim_Datatable(dtUsuarios)

                    users.cliente_cve = dtUsuarios.Rows(0)("cliente_cve").ToString()
                    users.email = dtUsuarios.Rows(0)("email").ToString()
                    ' ultimoAcceso goes through ToString before CDate, so the date text must parse
                    ' under the current culture. A NULL gives an empty string, and CDate then
                    ' throws into the catch after the update has already been written.
                    users.lastAccess = CDate(dtUsuarios.Rows(0)("ultimoAcceso").ToString())
                    users.lastIpaddr = dtUsuarios.Rows(0)("ultimoIpaddr").ToString()
                    users.userId = CInt(dtUsuarios.Rows(0)("id"))
                    users.role = dtUsuarios.Rows(0)("rol").ToString()
                    users.roleId = CInt(dtUsuarios.Rows(0)("rol_id"))
                    users.status = CInt(dtUsuarios.Rows(0)("estado"))
                    users.username = dtUsuarios.Rows(0)("usuario").ToString()
                    users.name = dtUsuarios.Rows(0)("nombre").ToString()
                    arrUsers.Add(users)

                    mDllMsg = "Datos de usuario modificados."
                    mDllStatus = "200"
                End If
            Else
                mDllMsg = "Usuario no encontrado."
                mDllStatus = "204"
            End If

            objData.msg = mDllMsg
            objData.status = mDllStatus
            ' count is 1 even on the 204 path, where users is empty.
            objData.count = 1
            objData.request = mMethod
            objData.username = usuario
            objData.users = arrUsers


        Catch ex As Exception
            objData.count = 0
            objData.status = "401"

            mDllMsg = "User PATCH Error!! N: " & usuario & " //>> " & ex.Message()
            mDllStatus = "401"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData
    End Function

    ''' <summary>
    ''' Lists Usuarios rows whose apiGrupoId matches grupo with LIKE. An empty or missing grupo
    ''' becomes "%", which matches every row with a non-NULL apiGrupoId. A plain value such as "3"
    ''' matches only 3, while a wildcard such as "1%" matches 1, 10, 12 and so on. Each row becomes
    ''' a Userdata that includes the password column. Statuses: 200 with rows, 204 without, 500 on
    ''' exception or token failure.
    ''' </summary>
    Private Function GetUsersData(Optional ByVal grupo As String = "") As UsersResponse
        Dim objData As New UsersResponse
        Dim arrUsers As New List(Of Userdata)
        Dim dtUsuarios As New DataTable

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus

            Return objData
        End If

        If String.IsNullOrEmpty(grupo) Then
            grupo = "%"
        End If

        Try

            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT * FROM Usuarios WHERE apiGrupoId LIKE @grupo", cnt)
                    cmd.CommandType = CommandType.Text
                    ' AddWithValue infers the parameter type from the String, so grupo is sent as
                    ' text and applied as a pattern.
                    cmd.Parameters.AddWithValue("@grupo", grupo)
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtUsuarios)
                    End Using
                End Using
            End Using

            ' The message is the same whether or not rows were found; only the status tells 200
            ' from 204.
            mDllMsg = "Busqueda de Usuarios exitosa."

            If (dtUsuarios.Rows.Count > 0) Then
                dtUsuarios = Trim_Datatable(dtUsuarios)
                arrUsers.Clear()
                For Each dt In dtUsuarios.Rows
                    Dim users As New Userdata
                    users.cliente_cve = dt("cliente_cve").ToString()
                    users.email = dt("email").ToString()
                    ' Non-string columns are assigned from the raw cell. A NULL in any of them
                    ' throws and turns the whole list into a 500 reply.
                    users.lastAccess = CDate(dt("ultimoAcceso"))
                    users.lastIpaddr = dt("ultimoIpaddr").ToString()
                    users.userId = dt("id")
                    users.role = dt("rol").ToString()
                    users.roleId = dt("rol_id")
                    users.status = dt("estado")
                    users.username = dt("usuario").ToString()
                    users.name = dt("nombre").ToString()
                    users.apiUsers = dt("apiUsuariosMod")
                    users.apiGroupId = dt("apiGrupoId")
                    users.onlyTodayData = dt("soloDatosHoy")
                    users.useMinutesRange = dt("usarRangoMinutos")
                    users.minutesRange = dt("rangoMinutos")
                    users.password = dt("password")

                    arrUsers.Add(users)
                Next

                mDllStatus = "200"
            Else
                mDllStatus = "204"
            End If
            ' count is the number of rows read, 0 when the group matched nothing.
            objData.count = dtUsuarios.Rows.Count
            objData.msg = mDllMsg
            objData.status = mDllStatus
            objData.request = mMethod
            objData.username = "%"
            objData.users = arrUsers
        Catch ex As Exception
            objData.count = 0
            objData.status = "500"

            mDllMsg = "Users GET Error!! N: % //>> " & ex.Message()
            mDllStatus = "500"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData
    End Function

    ''' <summary>
    ''' Creates a Usuarios row only when the login is new, using a check-and-insert batch like
    ''' InsertNewClient, then reads the row back. An absent or empty password becomes the
    ''' cliente_cve, and an empty apiGroupId becomes -1. soloDatosHoy is always 1, and ultimoIpaddr
    ''' is the request's mIp. Statuses: 201 inserted, 303 login taken, 401 exception, 500 token
    ''' failure.
    ''' </summary>
    Private Function InsertNewUserApi(ByVal body As String) As UsersResponse
        Dim objData As New UsersResponse
        Dim NewUser As String = String.Empty
        Dim NewPass As String = String.Empty
        Dim NewName As String = String.Empty
        Dim NewRole As String = String.Empty
        Dim NewEmail As String = String.Empty
        Dim NewClientCve As String = String.Empty

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus

            Return objData
        End If

        Try

            Dim nAccion As Integer = 0

            Dim postdata As Userdata = JsonConvert.DeserializeObject(Of Userdata)(body)
            NewUser = postdata.username
            NewClientCve = postdata.cliente_cve
            NewEmail = postdata.email
            NewName = postdata.name
            Dim NewGroupId As Object
            ' NewGroupId is declared As Object so it can hold either the integer -1 or the body's
            ' value. The Int parameter converts it when the command runs, and a non-numeric value
            ' then throws into the catch.
            If (String.IsNullOrEmpty(postdata.apiGroupId)) Then
                NewGroupId = -1
            Else
                NewGroupId = postdata.apiGroupId
            End If
            NewRole = postdata.role
            Dim NewRoleId As Integer = postdata.roleId
            ' Any nonzero status means enabled: 0 becomes False and any other value True. The Int
            ' parameter stores this as 0 or 1.
            Dim NewStatus As Boolean = postdata.status <> 0
            ' Without a password, the cliente_cve becomes the initial password. A given password
            ' passes through Decompress before hashing, so the body must carry it in the form
            ' Decompress accepts.
            If (postdata.password = Nothing) Then
                NewPass = postdata.cliente_cve
            Else
                NewPass = Decompress(postdata.password)
            End If
            Dim flApiUsers As Boolean = postdata.apiUsers <> 0

            'Definir Action Query
            Dim sAction As String = "
IF NOT EXISTS (SELECT * FROM usuarios WHERE usuario = @usuario)
BEGIN
INSERT INTO usuarios (usuario, password, nombre, email, rol, rol_id, cliente_cve, estado, ultimoIpaddr, soloDatosHoy, apiGrupoId, apiUsuariosMod)
VALUES (@usuario, @password, @nombre, @email, @rol, @rol_id, @cliente_cve, @estado, @ultimoIpaddr, @soloDatosHoy, @apiGrupoId, @apiUsuariosMod);
SELECT 1;
END
ELSE
SELECT 0"

            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand()
                    With cmd
                        .Connection = cnt
                        .CommandType = CommandType.Text
                        .CommandText = sAction
                        .Parameters.Add("@usuario", SqlDbType.Char).Value = NewUser
                        ' Only the SHA256 result of SimpleHash.ComputeHash is sent to the table;
                        ' NewPass itself is not stored.
                        .Parameters.Add("@password", SqlDbType.Char).Value = SimpleHash.ComputeHash(NewPass, "SHA256", Nothing)
                        .Parameters.Add("@nombre", SqlDbType.Char).Value = NewName
                        .Parameters.Add("@email", SqlDbType.Char).Value = NewEmail
                        .Parameters.Add("@rol", SqlDbType.Char).Value = NewRole
                        .Parameters.Add("@rol_id", SqlDbType.Int).Value = NewRoleId
                        .Parameters.Add("@cliente_cve", SqlDbType.Char).Value = NewClientCve
                        .Parameters.Add("@estado", SqlDbType.Int).Value = NewStatus
                        .Parameters.Add("@ultimoIpaddr", SqlDbType.Char).Value = mIp
                        ' usarRangoMinutos and rangoMinutos are not in the INSERT, so the new row
                        ' takes whatever the table supplies for them.
                        .Parameters.Add("@soloDatosHoy", SqlDbType.Int).Value = 1
                        .Parameters.Add("@apiGrupoId", SqlDbType.Int).Value = NewGroupId
                        .Parameters.Add("@apiUsuariosMod", SqlDbType.Int).Value = flApiUsers
                        cnt.Open()
                        ' A result of 0 means nothing was written, and the re-read then returns
                        ' the existing user's row.
                        nAccion = CInt(cmd.ExecuteScalar())
                        cmd.Parameters.Clear()
                    End With
                End Using
            End Using

            'leer el registro agregado para generar el Response

            Dim users As New Userdata
            Dim arrUsers As New List(Of Userdata)
            Dim dtUsuarios As New DataTable
            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT * FROM Usuarios WHERE usuario = @usuario", cnt)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = NewUser
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtUsuarios)
                    End Using
                End Using
            End Using

            If (dtUsuarios.Rows.Count > 0) Then
                dtUsuarios = Trim_Datatable(dtUsuarios)
                users.cliente_cve = dtUsuarios.Rows(0)("cliente_cve").ToString()
                users.email = dtUsuarios.Rows(0)("email").ToString()
                ' ultimoAcceso is not part of the INSERT, so it holds whatever the table gives the
                ' new row. An exception here leaves the row inserted even though the reply says
                ' 401.
                users.lastAccess = CDate(dtUsuarios.Rows(0)("ultimoAcceso"))
                users.lastIpaddr = dtUsuarios.Rows(0)("ultimoIpaddr").ToString()
                users.userId = dtUsuarios.Rows(0)("id")
                users.role = dtUsuarios.Rows(0)("rol").ToString()
                users.roleId = dtUsuarios.Rows(0)("rol_id")
                users.status = dtUsuarios.Rows(0)("estado")
                users.username = dtUsuarios.Rows(0)("usuario").ToString()
                users.name = dtUsuarios.Rows(0)("nombre").ToString()
                users.apiUsers = dtUsuarios.Rows(0)("apiUsuariosMod")
                users.apiGroupId = dtUsuarios.Rows(0)("apiGrupoId")
                users.onlyTodayData = dtUsuarios.Rows(0)("soloDatosHoy")
                users.useMinutesRange = dtUsuarios.Rows(0)("usarRangoMinutos")
                users.minutesRange = dtUsuarios.Rows(0)("rangoMinutos")
                users.password = dtUsuarios.Rows(0)("password").ToString()

            End If
            ' This Add sits outside the If, so users always holds exactly one entry: an empty
            ' Userdata when the re-read found nothing.
            arrUsers.Add(users)

            'Check result of ExecuteScalar
            If nAccion = 1 Then
                mDllMsg = "Alta de usuario Exitosa. Usuario: " & NewUser & "."
                mDllStatus = "201"
            Else
                mDllMsg = "Cuenta ya existente. Usuario: " & NewUser & "."
                mDllStatus = "303"
            End If

            objData.count = 1
            objData.msg = mDllMsg
            objData.request = mMethod
            objData.status = mDllStatus
            objData.username = NewUser
            objData.users = arrUsers

        Catch ex As Exception
            ' The exception text is left out of mDllMsg and reaches only the error log.
            mDllMsg = "User POST Error!! N: " & NewUser
            mDllStatus = "401"
            WriteErrorLog(mDllMsg & " //>> " & ex.Message)
            objData.count = 0
        End Try

        ' These assignments run after both the success path and the catch, so an error reply still
        ' carries msg, request, status 401 and username.
        objData.msg = mDllMsg
        objData.request = mMethod
        objData.status = mDllStatus
        objData.username = NewUser

        Return objData
    End Function

    ''' <summary>
    ''' Reads one Usuarios row by login into a Userdata, including the password column. users holds
    ''' one entry when the login is found and none otherwise, and count equals that number.
    ''' Statuses: 200 found, 404 missing, 401 exception, 500 token failure.
    ''' </summary>
    Public Function GetUserData(ByVal username As String) As UsersResponse
        Dim objData As New UsersResponse
        Dim users As New Userdata
        Dim arrUsers As New List(Of Userdata)
        Dim dtUsuarios As New DataTable

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus

            Return objData
        End If

        Try

            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand("SELECT * FROM Usuarios WHERE usuario = @usuario", cnt)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = username
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtUsuarios)
                    End Using
                End Using
            End Using

            If (dtUsuarios.Rows.Count > 0) Then
                dtUsuarios = Trim_Datatable(dtUsuarios)
                users.cliente_cve = dtUsuarios.Rows(0)("cliente_cve").ToString()
                users.email = dtUsuarios.Rows(0)("email").ToString()
                users.lastAccess = CDate(dtUsuarios.Rows(0)("ultimoAcceso"))
                users.lastIpaddr = dtUsuarios.Rows(0)("ultimoIpaddr").ToString()
                users.userId = dtUsuarios.Rows(0)("id")
                users.role = dtUsuarios.Rows(0)("rol").ToString()
                users.roleId = dtUsuarios.Rows(0)("rol_id")
                users.status = dtUsuarios.Rows(0)("estado")
                users.username = dtUsuarios.Rows(0)("usuario").ToString()
                users.name = dtUsuarios.Rows(0)("nombre").ToString()
                users.apiUsers = dtUsuarios.Rows(0)("apiUsuariosMod")
                users.apiGroupId = dtUsuarios.Rows(0)("apiGrupoId")
                users.onlyTodayData = dtUsuarios.Rows(0)("soloDatosHoy")
                users.useMinutesRange = dtUsuarios.Rows(0)("usarRangoMinutos")
                users.minutesRange = dtUsuarios.Rows(0)("rangoMinutos")
                users.password = dtUsuarios.Rows(0)("password").ToString()

                mDllMsg = "Busqueda de Usuario exitosa."
                mDllStatus = "200"
            Else
                mDllMsg = "Usuario no encontrado."
                mDllStatus = "404"
            End If

            ' The same row check decides the list contents, so count is 0 on 404.
            If (dtUsuarios.Rows.Count > 0) Then arrUsers.Add(users)
            objData.count = arrUsers.Count
            objData.msg = mDllMsg

            objData.status = mDllStatus
            objData.request = mMethod
            objData.username = username
            objData.users = arrUsers

        Catch ex As Exception
            objData.count = 0
            objData.status = "401"

            mDllMsg = "User GET Error!! N: " & username & " //>> " & ex.Message()
            mDllStatus = "401"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData
    End Function

    ''' <summary>
    ''' Partial update of one user keyed by the uri login. Text fields that are absent or empty in
    ''' the body keep the stored value. An integer field keeps its stored value only when its
    ''' deserialized value is -5, so 0 is a real value that gets written. The row is updated by its
    ''' stored id and then re-read with SELECT *. Statuses: 200, 404, and 500 for exceptions and
    ''' token failure.
    ''' </summary>
    Public Function PatchUserDataApi(ByVal usuario As String, ByVal body As String) As UsersResponse
        Dim objData As New UsersResponse
        Dim users As New Userdata
        Dim arrUsers As New List(Of Userdata)
        Dim dtUsuarios As New DataTable

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus

            Return objData
        End If

        Try

            'Buscar información de Usuario
            Using cnt As New SqlConnection(mStrBDSvcConn)
                ' This first read supplies the stored value for every column that may be kept,
                ' plus id for the UPDATE key.
                Using cmd As New SqlCommand("SELECT id, email, password, cliente_cve, nombre, rol, rol_id, cliente_cve, estado, apiUsuariosMod, apiGrupoId, soloDatosHoy, usarRangoMinutos, rangoMinutos FROM Usuarios WHERE usuario = @usuario", cnt)
                    cmd.CommandType = CommandType.Text
                    cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
                    Using sda As New SqlDataAdapter(cmd)
                        sda.Fill(dtUsuarios)
                    End Using
                End Using
            End Using

            If (dtUsuarios.Rows.Count > 0) Then
                dtUsuarios = Trim_Datatable(dtUsuarios)
                Dim postdata As Userdata = JsonConvert.DeserializeObject(Of Userdata)(body)

                Dim NewClieCve As String = postdata.cliente_cve
                Dim NewEmail As String = postdata.email
                Dim NewPassword As String = postdata.password
                Dim NewName As String = postdata.name
                Dim NewRole As String = postdata.role
                Dim NewRoleId As Integer = postdata.roleId
                Dim NewGroups As Integer = postdata.apiGroupId
                Dim NewMinsRang As Integer = postdata.minutesRange
                Dim NewStatus As Integer = postdata.status
                Dim NewOnlyToday As Integer = postdata.onlyTodayData
                Dim NewUsMinsRng As Integer = postdata.useMinutesRange
                Dim NewApiUsers As Integer = postdata.apiUsers

                Dim sNewUserId As Integer
                Dim sNewEmail As String
                Dim sNewPass As String
                Dim sNewName As String
                Dim sNewRole As String
                Dim sNewClieCve As String
                Dim sNewRoleId As Integer
                Dim sNewGroups As Integer
                Dim sNewMinsRang As Integer
                Dim sNewStatus As Integer
                Dim sNewOnlyToday As Integer
                Dim sNewUsMinsRng As Integer
                Dim sNewApiUsers As Integer

                'El UPDATE es siempre el del usuario de la uri, traiga el body el id que traiga
                sNewUserId = dtUsuarios.Rows(0)("id")

                If (NewPassword = Nothing) Then
                    sNewPass = dtUsuarios.Rows(0)("password").ToString()
                Else
                    ' A password in the body passes through Decompress before SHA256 hashing, as
                    ' in InsertNewUserApi. With no password, the stored hash is written back as
                    ' is.
                    sNewPass = SimpleHash.ComputeHash(Decompress(NewPassword), "SHA256", Nothing)
                End If

                If (NewName = Nothing) Then
                    sNewName = dtUsuarios.Rows(0)("nombre").ToString()
                Else
                    sNewName = NewName
                End If

                If (NewEmail = Nothing) Then
                    sNewEmail = dtUsuarios.Rows(0)("email").ToString()
                Else
                    sNewEmail = NewEmail
                End If

                If (NewRole = Nothing) Then
                    sNewRole = dtUsuarios.Rows(0)("rol").ToString()
                Else
                    sNewRole = NewRole
                End If

                ' -5 keeps the stored rol_id, and any other number is written as given. Example:
                ' with a stored 3, a body value of 7 gives 7, 3 gives 3, and -5 gives 3. The same
                ' rule applies to the five integer fields below.
                If (NewRoleId = -5) Then
                    sNewRoleId = dtUsuarios.Rows(0)("rol_id")
                Else
                    If (NewRoleId = dtUsuarios.Rows(0)("rol_id")) Then
                        sNewRoleId = dtUsuarios.Rows(0)("rol_id")
                    Else
                        sNewRoleId = NewRoleId
                    End If
                End If

                If (NewClieCve = Nothing) Then
                    sNewClieCve = dtUsuarios.Rows(0)("cliente_cve").ToString()
                Else
                    sNewClieCve = NewClieCve
                End If

                If (NewStatus = -5) Then
                    sNewStatus = dtUsuarios.Rows(0)("estado")
                Else
                    If (NewStatus = dtUsuarios.Rows(0)("estado")) Then
                        sNewStatus = dtUsuarios.Rows(0)("estado")
                    Else
                        sNewStatus = NewStatus
                    End If
                End If

                If (NewOnlyToday = -5) Then
                    sNewOnlyToday = dtUsuarios.Rows(0)("soloDatosHoy")
                Else
                    If (NewOnlyToday = dtUsuarios.Rows(0)("soloDatosHoy")) Then
                        sNewOnlyToday = dtUsuarios.Rows(0)("soloDatosHoy")
                    Else
                        sNewOnlyToday = NewOnlyToday
                    End If
                End If

                If (NewMinsRang = -5) Then
                    sNewMinsRang = dtUsuarios.Rows(0)("rangoMinutos")
                Else
                    If (NewMinsRang = dtUsuarios.Rows(0)("rangoMinutos")) Then
                        sNewMinsRang = dtUsuarios.Rows(0)("rangoMinutos")
                    Else
                        sNewMinsRang = NewMinsRang
                    End If
                End If

                If (NewUsMinsRng = -5) Then
                    sNewUsMinsRng = dtUsuarios.Rows(0)("usarRangoMinutos")
                Else
                    If (NewUsMinsRng = dtUsuarios.Rows(0)("usarRangoMinutos")) Then
                        sNewUsMinsRng = dtUsuarios.Rows(0)("usarRangoMinutos")
                    Else
                        sNewUsMinsRng = NewUsMinsRng
                    End If
                End If

                If (NewApiUsers = -5) Then
                    sNewApiUsers = dtUsuarios.Rows(0)("apiUsuariosMod")
                Else
                    If (NewApiUsers = dtUsuarios.Rows(0)("apiUsuariosMod")) Then
                        sNewApiUsers = dtUsuarios.Rows(0)("apiUsuariosMod")
                    Else
                        sNewApiUsers = NewApiUsers
                    End If
                End If

                ' -5 keeps the group. A -1, which InsertNewUserApi stores when no group is given,
                ' is written like any other value.
                If (NewGroups = -5) Then
                    sNewGroups = dtUsuarios.Rows(0)("apiGrupoId")
                Else
                    If (NewGroups = dtUsuarios.Rows(0)("apiGrupoId")) Then
                        sNewGroups = dtUsuarios.Rows(0)("apiGrupoId")
                    Else
                        sNewGroups = NewGroups
                    End If
                End If

                'Aquí se ejecuta el Upload
                Dim StrQuery As String = "UPDATE Usuarios SET email = @email, password = @password, nombre = @nombre, estado = @estado, apiUsuariosMod = @apiUsuariosMod, apiGrupoId = @apiGrupoId, cliente_cve = @cliente_cve, soloDatosHoy = @soloDatosHoy, usarRangoMinutos = @usarRangoMinutos, rangoMinutos = @rangoMinutos, rol = @rol, rol_id = @rol_id WHERE id = @id"

                'Ejecutar UPLOAD
                Using cnt As New SqlConnection(mStrBDSvcConn)
                    ' All twelve columns are written every time, keyed by the stored id. Columns
                    ' the body leaves alone are written back with the values from the first read.
                    Using cmd As New SqlCommand(StrQuery, cnt)
                        cmd.Parameters.Add("@email", SqlDbType.VarChar).Value = sNewEmail
                        cmd.Parameters.Add("@password", SqlDbType.VarChar).Value = sNewPass
                        cmd.Parameters.Add("@nombre", SqlDbType.VarChar).Value = sNewName
                        cmd.Parameters.Add("@estado", SqlDbType.Int).Value = sNewStatus
                        cmd.Parameters.Add("@apiUsuariosMod", SqlDbType.Int).Value = sNewApiUsers
                        cmd.Parameters.Add("@apiGrupoId", SqlDbType.Int).Value = sNewGroups
                        cmd.Parameters.Add("@cliente_cve", SqlDbType.VarChar).Value = sNewClieCve
                        cmd.Parameters.Add("@soloDatosHoy", SqlDbType.Int).Value = sNewOnlyToday
                        cmd.Parameters.Add("@usarRangoMinutos", SqlDbType.Int).Value = sNewUsMinsRng
                        cmd.Parameters.Add("@rangoMinutos", SqlDbType.Int).Value = sNewMinsRang
                        cmd.Parameters.Add("@rol", SqlDbType.VarChar).Value = sNewRole
                        cmd.Parameters.Add("@rol_id", SqlDbType.Int).Value = sNewRoleId
                        cmd.Parameters.Add("@id", SqlDbType.Int).Value = sNewUserId
                        cnt.Open()
                        cmd.ExecuteNonQuery()
                    End Using
                End Using

                'Buscar y llenar los datos del usuario actualizado
                dtUsuarios = New DataTable
                arrUsers.Clear()
                ' Re-reading by login after the update makes the reply show stored values,
                ' including the new hash.
                Using cnt As New SqlConnection(mStrBDSvcConn)
                    Using cmd As New SqlCommand("SELECT * FROM Usuarios WHERE usuario = @usuario", cnt)
                        cmd.CommandType = CommandType.Text
                        cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
                        Using sda As New SqlDataAdapter(cmd)
                            sda.Fill(dtUsuarios)
                        End Using
                    End Using
                End Using

                If (dtUsuarios.Rows.Count > 0) Then
                    dtUsuarios = Trim_Datatable(dtUsuarios)
                    users.cliente_cve = dtUsuarios.Rows(0)("cliente_cve").ToString()
                    users.email = dtUsuarios.Rows(0)("email").ToString()
                    users.lastAccess = CDate(dtUsuarios.Rows(0)("ultimoAcceso"))
                    users.lastIpaddr = dtUsuarios.Rows(0)("ultimoIpaddr").ToString()
                    users.userId = dtUsuarios.Rows(0)("id")
                    users.role = dtUsuarios.Rows(0)("rol").ToString()
                    users.roleId = dtUsuarios.Rows(0)("rol_id")
                    users.status = dtUsuarios.Rows(0)("estado")
                    users.username = dtUsuarios.Rows(0)("usuario").ToString()
                    users.name = dtUsuarios.Rows(0)("nombre").ToString()
                    users.apiUsers = dtUsuarios.Rows(0)("apiUsuariosMod")
                    users.apiGroupId = dtUsuarios.Rows(0)("apiGrupoId")
                    users.onlyTodayData = dtUsuarios.Rows(0)("soloDatosHoy")
                    users.useMinutesRange = dtUsuarios.Rows(0)("usarRangoMinutos")
                    users.minutesRange = dtUsuarios.Rows(0)("rangoMinutos")
                    users.password = dtUsuarios.Rows(0)("password").ToString()

                    arrUsers.Add(users)

                    mDllMsg = "Datos de usuario modificados. " & usuario
                    mDllStatus = "200"
                End If
            Else
                mDllMsg = "Usuario no encontrado. " & usuario
                mDllStatus = "404"
            End If

            objData.msg = mDllMsg
            objData.status = mDllStatus
            ' count is 1 on the 404 path as well, where users is empty.
            objData.count = 1
            objData.users = arrUsers
            objData.request = mMethod
            objData.username = usuario

        Catch ex As Exception
            objData.count = 0
            objData.status = "500"

            mDllMsg = "User PATCH Error!! N: " & usuario & " //>> " & ex.Message()
            mDllStatus = "500"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData

    End Function

    ''' <summary>
    ''' Deletes the Usuarios rows with the given login in one DELETE. The affected-row count from
    ''' ExecuteNonQuery is not read, so an unknown login also gets status 200 and the same message.
    ''' users is returned as an empty list, and exceptions and token failures both give 500.
    ''' </summary>
    Public Function DeleteUserDataApi(ByVal usuario As String) As UsersResponse
        Dim objData As New UsersResponse
        Dim arrUsers As New List(Of Userdata)

        'Valida mAuthorityId Correcto
        'Si NO es correcto --> Sale con error
        If (ReadJWTParameters() = False) Then
            objData.msg = mDllMsg
            mDllStatus = "500"
            objData.status = mDllStatus

            Return objData
        End If

        Try

            Dim strDeleteQuery As String = "DELETE FROM Usuarios WHERE usuario = @usuario"

            'Ejecutar DELETE
            Using cnt As New SqlConnection(mStrBDSvcConn)
                Using cmd As New SqlCommand(strDeleteQuery, cnt)
                    cmd.Parameters.Add("@usuario", SqlDbType.VarChar).Value = usuario
                    cnt.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Using

            mDllMsg = "Usuario eliminado. " & usuario
            mDllStatus = "200"

            objData.msg = mDllMsg
            objData.status = mDllStatus
            objData.count = 1
            objData.users = arrUsers
            objData.request = mMethod
            objData.username = usuario

        Catch ex As Exception
            ' On failure, count is 0 and status 500, and the exception text goes to mDllMsg for
            ' the caller's Kardex entry.
            objData.count = 0
            objData.status = "500"

            mDllMsg = "User DELETE Error!! N: " & usuario & " //>> " & ex.Message()
            mDllStatus = "500"
            WriteErrorLog(mDllMsg & ex.Message)
        End Try

        Return objData
    End Function


#End Region

End Class
