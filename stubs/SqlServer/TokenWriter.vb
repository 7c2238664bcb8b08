' Builds the tokens of one TDS reply (see /work/shared/TDS-NOTES.md); Session sends them in packets.
Imports System.IO
Imports System.Text

Friend Class TokenWriter
    Inherits BinaryWriter ' little-endian, as TDS tokens are

    ' Column kinds of a result set, each one TDS type.
    Public Const KInt = 1, KBig = 2, KBit = 3, KFloat = 4, KDate = 5, KText = 6, KBin = 7
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New()
        MyBase.New(New MemoryStream)
    End Sub

    Public Function ToArray() As Byte()
        Return CType(BaseStream, MemoryStream).ToArray()
    End Function

    Public Sub U8(v As Integer)
        Write(CByte(v))
    End Sub
    Public Sub U16(v As Integer)
        Write(CUShort(v))
    End Sub

    ''' B_VARCHAR (1-byte character count + UTF-16) for a String, B_VARBYTE for a Byte().
    Public Sub BValue(v As Object)
        If TypeOf v Is String Then v = Left(CStr(v), 255)
        Dim b = If(TypeOf v Is String, Encoding.Unicode.GetBytes(CStr(v)), CType(v, Byte()))
        U8(If(TypeOf v Is String, CStr(v).Length, b.Length))
        Write(b)
    End Sub

    ' A token with a 2-byte length: Begin writes the type and a placeholder, Finish fills it in.
    Private Function Begin(type As Integer) As Long
        U8(type) : U16(0)
        Return BaseStream.Position
    End Function

    Private Sub Finish(start As Long)
        Dim len = BaseStream.Position - start
        BaseStream.Position = start - 2
        U16(CInt(len))
        BaseStream.Position = BaseStream.Length
    End Sub

    Public Sub EnvChange(type As Integer, newValue As Object, oldValue As Object)
        Dim p = Begin(&HE3)
        U8(type) : BValue(newValue) : BValue(oldValue)
        Finish(p)
    End Sub

    Public Sub LoginAck()
        Dim p = Begin(&HAD)
        U8(1) : Write(New Byte() {&H74, 0, 0, 4}) : BValue("SqlServer stand-in") : Write(New Byte() {15, 0, 7, &HD0})
        Finish(p)
    End Sub

    Public Sub [Error](number As Integer, severity As Integer, message As String)
        Dim p = Begin(&HAA)
        Write(number) : U8(1) : U8(severity) ' number, state, class
        U16(message.Length) : Write(Encoding.Unicode.GetBytes(message))
        BValue("SqlServer") : BValue("") : Write(1) ' server, procedure, line
        Finish(p)
    End Sub

    ''' DONE (0xFD), DONEINPROC (0xFF) or DONEPROC (0xFE).
    Public Sub Done(token As Integer, status As Integer, command As Integer, count As Long)
        U8(token) : U16(status) : U16(command) : Write(count)
    End Sub

    Public Sub TypeInfo(kind As Integer)
        Select Case kind
            Case KInt : Write(New Byte() {&H26, 4})
            Case KBig : Write(New Byte() {&H26, 8})
            Case KBit : Write(New Byte() {&H68, 1})
            Case KFloat : Write(New Byte() {&H6D, 8})
            Case KDate : Write(New Byte() {&H6F, 8})
            Case KBin : Write(New Byte() {&HA5, &HFF, &HFF})
            Case Else : Write(New Byte() {&HE7, &HFF, &HFF}) : Write(Collation)
        End Select
    End Sub

    ''' One value of a ROW; v is Nothing or already of the kind's .NET type.
    Public Sub Value(kind As Integer, v As Object)
        If v Is Nothing Then
            If kind = KText OrElse kind = KBin Then Write(-1L) Else U8(0)
            Return
        End If
        Select Case kind
            Case KInt : U8(4) : Write(CInt(v))
            Case KBig : U8(8) : Write(CLng(v))
            Case KBit : U8(1) : U8(If(CBool(v), 1, 0))
            Case KFloat : U8(8) : Write(CDbl(v))
            Case KDate ' days since 1900-01-01, then 1/300 seconds
                Dim d = CDate(v)
                Dim days = (d.Date - New DateTime(1900, 1, 1)).Days
                Dim t300 = CInt(Math.Round(d.TimeOfDay.Ticks * 300.0 / TimeSpan.TicksPerSecond))
                If t300 >= 300 * 86400 Then days += 1 : t300 = 0
                U8(8) : Write(days) : Write(t300)
            Case Else ' PLP: total length, one chunk, terminator
                Dim b = If(kind = KBin, CType(v, Byte()), Encoding.Unicode.GetBytes(CStr(v)))
                Write(CLng(b.Length))
                If b.Length > 0 Then Write(b.Length) : Write(b)
                Write(0)
        End Select
    End Sub
End Class
