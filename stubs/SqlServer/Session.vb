' One client connection: reads TDS messages, answers PRELOGIN and LOGIN7, and hands SQL batches,
' sp_executesql RPCs and transaction requests to its Database (see /work/shared/TDS-NOTES.md).
Imports System.IO
Imports System.Text

Friend Class Session
    Implements IDisposable

    Private Const PacketSize As Integer = 8000
    Private Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)
    Private ReadOnly stream As Stream
    Private ReadOnly db As Database
    Private loginDb As String = "master"
    Private tranId As Long

    Public Sub New(stream As Stream, folder As String)
        Me.stream = stream
        db = New Database(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    Public Sub Run()
        Do
            Dim type, status As Integer
            Dim msg = ReadMessage(type, status)
            If msg Is Nothing Then Return
            Select Case type
                Case &H12 ' PRELOGIN: VERSION 15.0.2000, ENCRYPTION 2 (not supported)
                    Send({0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 7, &HD0, 0, 0, 2})
                Case &H10
                    If Not Login(msg) Then Return
                Case &H6 ' attention: acknowledge (every request has been answered in full)
                    Dim w As New TokenWriter
                    w.Done(&HFD, &H20, 0, 0)
                    Send(w.ToArray())
                Case &H1, &H3, &HE
                    If (status And 8) <> 0 Then db.Reset(loginDb)
                    Send(Request(type, msg))
                Case Else
                    Return
            End Select
        Loop
    End Sub

    Private Function Login(msg As Byte()) As Boolean
        ' Only the database name is taken from LOGIN7. The user name and password are never
        ' checked, so any login succeeds here, whereas SQL Server authenticates them.
        Dim name = Encoding.Unicode.GetString(msg, BitConverter.ToUInt16(msg, 68), BitConverter.ToUInt16(msg, 70) * 2)
        If name = "" Then name = "master"
        Dim w As New TokenWriter
        If Not db.Exists(name) Then
            ' 18456 rather than 4060: the client retries other numbers for about 10 s.
            w.Error(18456, 14, "Cannot open database """ & name & """ requested by the login. The login failed.")
            w.Done(&HFD, 2, 0, 0)
            Send(w.ToArray())
            Return False
        End If
        db.Open(name)
        loginDb = name
        w.EnvChange(1, name, "master")
        w.EnvChange(7, TokenWriter.Collation, New Byte() {})
        ' The packet size is always 8000, whatever the client asked for in LOGIN7; SQL Server
        ' answers with the size the client requested.
        w.EnvChange(4, PacketSize.ToString(), "4096")
        w.LoginAck()
        w.Done(&HFD, 0, 0, 0)
        Send(w.ToArray())
        Return True
    End Function

    Private Function Request(type As Integer, msg As Byte()) As Byte()
        Dim w As New TokenWriter
        Dim r As New ByteReader(msg) With {.Pos = BitConverter.ToInt32(msg, 0)} ' skip ALL_HEADERS
        Try
            If type = &H1 Then
                Dim ok = db.Run(Encoding.Unicode.GetString(msg, r.Pos, msg.Length - r.Pos), Nothing, w, &HFD)
                w.Done(&HFD, If(ok, 0, 2), 0, 0)
            ElseIf type = &H3 Then
                Rpc(r, w)
            Else
                ' Only the two-byte request type is read. The isolation level and name that a
                ' begin request carries are ignored, so every transaction starts as SQLite BEGIN
                ' IMMEDIATE rather than at the requested level.
                Transaction(r.U16(), w)
            End If
        Catch ex As Exception
            w = New TokenWriter
            ' Every failure becomes error 50000, severity 16, with the .NET exception message,
            ' unlike SQL Server, which reports its own error number for each fault.
            w.Error(50000, 16, ex.Message)
            w.Done(If(type = 3, &HFE, &HFD), 2, 0, 0)
        End Try
        Return w.ToArray()
    End Function

    ' RPC: only sp_executesql; its first parameter is the statement, the second the declarations.
    Private Sub Rpc(r As ByteReader, w As TokenWriter)
        Dim nameLen = r.U16()
        Dim proc = If(nameLen = &HFFFF, If(r.U16() = 10, "sp_executesql", "#"), r.Text(nameLen))
        If proc.ToLowerInvariant() <> "sp_executesql" Then Throw New NotSupportedException("only sp_executesql is supported, not " & proc)
        r.U16() ' option flags
        Dim sql As String = Nothing
        Dim ps As New Dictionary(Of String, Object)
        Dim index = 0
        While r.Pos < r.Data.Length AndAlso r.Data(r.Pos) <> &HFF AndAlso r.Data(r.Pos) <> &H80
            Dim name = r.Text(r.U8())
            r.U8() ' status
            Dim value = ReadValue(r)
            If index = 0 Then sql = CStr(value)
            ' The declarations string in the second parameter is skipped, and the values go to the
            ' database exactly as read; SQL Server checks each value against its declaration and
            ' converts it to the declared type.
            If index > 1 Then ps(If(name.StartsWith("@"), name, "@" & name)) = value
            index += 1
        End While
        Dim ok = db.Run(sql, ps, w, &HFF)
        If ok Then w.U8(&H79) : w.Write(0) ' return status 0
        w.Done(&HFE, If(ok, 0, 2), 0, 0)
    End Sub

    ' TYPE_INFO + value of one RPC parameter; Nothing for NULL.
    Private Shared Function ReadValue(r As ByteReader) As Object
        Dim type = r.U8()
        Select Case type
            Case &H26, &H68, &H6D, &H6F ' int/bigint, bit, float, datetime: max length, then length + bytes
                r.U8()
                Dim n = r.U8()
                If n = 0 Then Return Nothing
                Dim b = r.Bytes(n)
                If type = &H68 Then Return b(0) <> 0
                If type = &H6D Then Return If(n = 4, BitConverter.ToSingle(b, 0), BitConverter.ToDouble(b, 0))
                If type = &H6F Then ' days since 1900-01-01, 1/300 seconds
                    Dim ms = CLng(Math.Round(BitConverter.ToInt32(b, 4) * 10.0 / 3.0))
                    Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddTicks(ms * TimeSpan.TicksPerMillisecond)
                End If
                If n = 1 Then Return CLng(b(0))
                If n = 2 Then Return CLng(BitConverter.ToInt16(b, 0))
                Return If(n = 4, BitConverter.ToInt32(b, 0), BitConverter.ToInt64(b, 0))
            Case &HA7, &HAF, &HE7, &HA5 ' varchar, char, nvarchar, varbinary; max length FFFF = PLP
                Dim max = r.U16()
                If type <> &HA5 Then r.Bytes(5) ' collation
                Dim data As Byte()
                If max = &HFFFF Then
                    data = r.Plp()
                Else
                    Dim n = r.U16()
                    data = If(n = &HFFFF, Nothing, r.Bytes(n))
                End If
                If data Is Nothing OrElse type = &HA5 Then Return data
                Return If(type = &HE7, Encoding.Unicode, Ansi).GetString(data)
            Case &H63 ' ntext (a statement over 4000 characters): max length, collation, length + bytes
                r.Bytes(9)
                Dim n = r.I32()
                Return If(n = -1, Nothing, Encoding.Unicode.GetString(r.Bytes(n)))
        End Select
        Throw New NotSupportedException("parameter type 0x" & Hex(type) & " is not supported")
    End Function

    ' Transaction manager request: 5 begin, 7 commit, 8 rollback.
    Private Sub Transaction(request As Integer, w As TokenWriter)
        Dim none As Byte() = {}
        If request = 5 Then
            db.Exec("BEGIN IMMEDIATE") ' IMMEDIATE: two writers never deadlock
            tranId += 1
            w.EnvChange(8, BitConverter.GetBytes(tranId), none)
        ElseIf request = 7 OrElse request = 8 Then
            If request = 7 Then db.Exec("COMMIT") Else db.Rollback()
            w.EnvChange(If(request = 7, 9, 10), none, BitConverter.GetBytes(tranId))
        Else
            Throw New NotSupportedException("transaction request " & request & " is not supported")
        End If
        w.Done(&HFD, 0, 0, 0)
    End Sub

    ' One message: packets joined until the one whose status has bit 0x01; status bits are OR-ed.
    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim body As New MemoryStream
        Dim hdr(7) As Byte
        status = 0
        Do
            If Not ReadExact(hdr) Then Return Nothing
            type = hdr(0)
            status = status Or hdr(1)
            Dim data(hdr(2) * 256 + hdr(3) - 9) As Byte
            If Not ReadExact(data) Then Return Nothing
            body.Write(data, 0, data.Length)
        Loop While (hdr(1) And 1) = 0
        Return body.ToArray()
    End Function

    Private Function ReadExact(buffer As Byte()) As Boolean
        Dim got = 0
        While got < buffer.Length
            Dim n = stream.Read(buffer, got, buffer.Length - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ' A reply (type 0x04) split into packets of PacketSize bytes.
    Private Sub Send(data As Byte())
        Dim pos = 0, id = 1
        Do
            Dim n = Math.Min(PacketSize - 8, data.Length - pos)
            Dim packet(n + 7) As Byte
            packet(0) = 4
            packet(1) = If(pos + n >= data.Length, 1, 0)
            packet(2) = CByte((n + 8) >> 8)
            packet(3) = CByte((n + 8) And 255)
            packet(6) = CByte(id And 255)
            Array.Copy(data, pos, packet, 8, n)
            stream.Write(packet, 0, packet.Length)
            pos += n
            id += 1
        Loop While pos < data.Length
        stream.Flush()
    End Sub
End Class

''' Reads the little-endian fields of a request.
Friend Class ByteReader
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(data As Byte())
        Me.Data = data
    End Sub

    Public Function Bytes(n As Integer) As Byte()
        If n < 0 OrElse Pos + n > Data.Length Then Throw New InvalidDataException("truncated request")
        Dim b(n - 1) As Byte
        Array.Copy(Data, Pos, b, 0, n)
        Pos += n
        Return b
    End Function
    Public Function U8() As Integer
        Return Bytes(1)(0)
    End Function
    Public Function U16() As Integer
        Return BitConverter.ToUInt16(Bytes(2), 0)
    End Function
    Public Function I32() As Integer
        Return BitConverter.ToInt32(Bytes(4), 0)
    End Function
    Public Function Text(chars As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(chars * 2))
    End Function

    ''' PLP: 8-byte total length (all FF = NULL), chunks of 4-byte length + bytes, a 0 length ends it.
    Public Function Plp() As Byte()
        If BitConverter.ToInt64(Bytes(8), 0) = -1 Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim n = I32()
            If n = 0 Then Return ms.ToArray()
            ms.Write(Bytes(n), 0, n)
        Loop
    End Function
End Class
