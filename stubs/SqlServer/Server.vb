' SQL Server stand-in: a TDS server on 127.0.0.1 that keeps each database as one SQLite file and
' hands each statement to SQLite; it translates only the T-SQL this project sends.
'
'   mono SqlServer.exe <port> <dataFolder>      prints "listening 127.0.0.1:<port>", serves until killed
'   Dim s = SqlServer.Server.Start(port, folder) ... s.Stop()      the same, in-process
'
' Files: Server.vb (listener), Session.vb (TDS messages of one client), TokenWriter.vb (reply
' tokens), Database.vb (SQLite side and the T-SQL translation).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class Server
    Private ReadOnly listener As TcpListener
    Private ReadOnly clients As New List(Of TcpClient)
    Private ReadOnly folder As String
    Private stopping As Boolean

    Private Sub New(port As Integer, dataFolder As String)
        folder = Path.GetFullPath(dataFolder)
        Directory.CreateDirectory(folder)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
    End Sub

    ''' Listens on 127.0.0.1:port and returns; clients are served on background threads.
    Public Shared Function Start(port As Integer, dataFolder As String) As Server
        Dim s As New Server(port, dataFolder)
        s.listener.Start()
        Dim t As New Thread(AddressOf s.AcceptLoop) With {.IsBackground = True}
        t.Start()
        Return s
    End Function

    ''' Stops listening and drops every client connection.
    Public Sub [Stop]()
        stopping = True
        listener.Stop()
        SyncLock clients
            For Each c In clients
                c.Close()
            Next
            clients.Clear()
        End SyncLock
    End Sub

    Private Sub AcceptLoop()
        While Not stopping
            Dim client As TcpClient
            Try
                client = listener.AcceptTcpClient()
            Catch ex As Exception
                If stopping Then Return
                Continue While
            End Try
            SyncLock clients
                clients.Add(client)
            End SyncLock
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        End While
    End Sub

    Private Sub Serve(client As TcpClient)
        Try
            client.NoDelay = True
            Using session As New Session(client.GetStream(), folder)
                session.Run()
            End Using
        Catch ex As Exception
            ' The client went away or the server is stopping.
        Finally
            client.Close()
            SyncLock clients
                clients.Remove(client)
            End SyncLock
        End Try
    End Sub
End Class

Module Program
    Sub Main(args As String())
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: mono SqlServer.exe <port> <dataFolder>")
            Environment.Exit(2)
        End If
        Dim port = Integer.Parse(args(0))
        Server.Start(port, args(1))
        Console.WriteLine("listening 127.0.0.1:" & port)
        Console.Out.Flush()
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
