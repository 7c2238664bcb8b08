''' <summary>
''' The web API's part, and no more: calls the Manager function named on the command line with the
''' key or JSON body given there, as a request from 127.0.0.1, and prints the JSON it answers.
''' Usage: Example.exe Function [key] [body]
''' </summary>
Module Program

    Function Main(args As String()) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("Usage: Example.exe GetServices|GETClientsList|GetClient|POSTClient|PATCHClient|PatchUserIos|GetUsers|GetUser|PostUserApi|PatchUserApi|DeleteUserApi [key] [body]")
            Return 2
        End If
        ' As the API does when it starts: its database and tables where missing.
        If ReadJWTParameters() Then Create_MSSQL_Db()
        Dim api As New Manager
        Dim ip As String = "127.0.0.1"
        Dim guid As String = System.Guid.NewGuid.ToString
        Dim uri As String = "/api/" & args(0)
        Dim userid As String = "1"
        Dim username As String = "example"
        Dim a1 As String = If(args.Length > 1, args(1), "")
        Dim a2 As String = If(args.Length > 2, args(2), "")
        Dim response As Object
        Select Case args(0)
            Case "GetServices" : response = api.GetServices(a1, ip, guid, uri, userid, username, "GET")
            Case "GETClientsList" : response = api.GETClientsList(a1, ip, guid, uri, userid, username, "GET")
            Case "GetClient" : response = api.GetClient(a1, ip, guid, uri, userid, username, "GET")
            Case "POSTClient" : response = api.POSTClient(a1, ip, guid, uri, userid, username, "POST")
            Case "PATCHClient" : response = api.PATCHClient(a1, ip, guid, uri, userid, username, "PATCH")
            Case "PatchUserIos" : response = api.PatchUserIos(a1, a2, ip, guid, uri, userid, username, "PATCH")
            Case "GetUsers" : response = api.GetUsers(ip, guid, uri, userid, username, "GET", a1)
            Case "GetUser" : response = api.GetUser(a1, ip, guid, uri, userid, username, "GET")
            Case "PostUserApi" : response = api.PostUserApi(a1, ip, guid, uri, userid, username, "POST")
            Case "PatchUserApi" : response = api.PatchUserApi(a1, a2, ip, guid, uri, userid, username, "PATCH")
            Case "DeleteUserApi" : response = api.DeleteUserApi(a1, ip, guid, uri, userid, username, "DELETE")
            Case Else
                Console.Error.WriteLine("Unknown function: " & args(0))
                Return 2
        End Select
        Console.WriteLine(response)
        Return 0
    End Function

End Module
