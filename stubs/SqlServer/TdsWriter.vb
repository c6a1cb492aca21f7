' Part of the SQL Server stand-in (stubs/SqlServer): builds a TDS 7.4 response from tokens and
' sends it cut into packets.

Friend Enum ColKind
    Bit
    Int2
    Int4
    Int8
    Dec
    Real4
    Float8
    NVarChar
    DateTime
    Guid
    VarBinary
End Enum

''' <summary>One column of a result: its SQL Server type and name.</summary>
Friend Class TdsColumn
    Public Name As String
    Public Kind As ColKind
    Public Plp As Boolean      ' nvarchar(max) / varbinary(max)
    Public Precision As Byte = 38
    Public Scale As Byte
End Class

Friend Class TdsWriter
    Public Const DONE_MORE As Integer = &H1
    Public Const DONE_ERROR As Integer = &H2
    Public Const DONE_COUNT As Integer = &H10
    Public Const DONE_ATTN As Integer = &H20
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly Buf As New MemoryStream()

    Public Sub Clear()
        Buf.SetLength(0)
    End Sub

    Public ReadOnly Property Length As Long
        Get
            Return Buf.Length
        End Get
    End Property

    Public Sub U8(b As Integer)
        Buf.WriteByte(CByte(b And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        U8(v) : U8(v >> 8)
    End Sub
    Public Sub I32(v As Integer)
        Buf.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub
    Public Sub I64(v As Long)
        Buf.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub
    Public Sub Bytes(b As Byte())
        Buf.Write(b, 0, b.Length)
    End Sub
    Public Sub BVarChar(s As String)
        U8(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Private Sub BVarByte(b As Byte())
        U8(b.Length) : Bytes(b)
    End Sub

    ''' <summary>Writes a token whose body follows a USHORT length.</summary>
    Private Sub Sized(token As Integer, body As Action(Of TdsWriter))
        Dim w As New TdsWriter()
        body(w)
        U8(token) : U16(CInt(w.Buf.Length)) : Bytes(w.Buf.ToArray())
    End Sub

    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        Sized(&HE3, Sub(w)
                        w.U8(type) : w.BVarChar(newValue) : w.BVarChar(oldValue)
                    End Sub)
    End Sub

    Public Sub EnvChangeBytes(type As Integer, newValue As Byte(), oldValue As Byte())
        Sized(&HE3, Sub(w)
                        w.U8(type) : w.BVarByte(newValue) : w.BVarByte(oldValue)
                    End Sub)
    End Sub

    Public Sub LoginAck()
        Sized(&HAD, Sub(w)
                        w.U8(1)
                        w.Bytes(New Byte() {&H74, 0, 0, 4})
                        w.BVarChar("Microsoft SQL Server")
                        w.Bytes(New Byte() {15, 0, 7, &HD0})
                    End Sub)
    End Sub

    Public Sub Message(isError As Boolean, number As Integer, severity As Integer, text As String, line As Integer)
        Sized(If(isError, &HAA, &HAB), Sub(w)
                                           ' The message state is always 1. SQL Server sends the
                                           ' state of the actual error.
                                           w.I32(number) : w.U8(1) : w.U8(severity)
                                           ' The server name is fixed and the procedure name is
                                           ' always empty. SQL Server sends its own server name
                                           ' and the name of the procedure that raised the
                                           ' message.
                                           w.UsVarChar(text) : w.BVarChar("127.0.0.1") : w.BVarChar("")
                                           w.I32(line)
                                       End Sub)
    End Sub

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        U8(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub

    Public Sub ReturnStatus(v As Integer)
        U8(&H79) : I32(v)
    End Sub

    Public Sub ColMetadata(cols As List(Of TdsColumn))
        U8(&H81) : U16(cols.Count)
        For Each c In cols
            ' UserType and Flags are written the same for every column. SQL Server sets the flags
            ' per column for nullability, identity and updatability.
            I32(0) : U16(1)
            Select Case c.Kind
                Case ColKind.Bit : U8(&H68) : U8(1)
                Case ColKind.Int2 : U8(&H26) : U8(2)
                Case ColKind.Int4 : U8(&H26) : U8(4)
                Case ColKind.Int8 : U8(&H26) : U8(8)
                Case ColKind.Dec : U8(&H6A) : U8(DecimalSize(c.Precision)) : U8(c.Precision) : U8(c.Scale)
                Case ColKind.Real4 : U8(&H6D) : U8(4)
                Case ColKind.Float8 : U8(&H6D) : U8(8)
                Case ColKind.DateTime : U8(&H6F) : U8(8)
                Case ColKind.Guid : U8(&H24) : U8(16)
                ' Every nvarchar column is described with the fixed Collation bytes and a maximum
                ' length of 8000 bytes, or 0xFFFF for the max form, whatever size was declared.
                ' SQL Server reports each column's own declared length and collation.
                Case ColKind.NVarChar : U8(&HE7) : U16(If(c.Plp, &HFFFF, 8000)) : Bytes(Collation)
                ' Every varbinary column is described as 8000 bytes, or 0xFFFF for the max form,
                ' whatever size was declared. SQL Server reports the declared length.
                Case ColKind.VarBinary : U8(&HA5) : U16(If(c.Plp, &HFFFF, 8000))
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(cols As List(Of TdsColumn), values As Object())
        U8(&HD1)
        For i = 0 To cols.Count - 1
            Dim c = cols(i)
            Dim v = values(i)
            Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
            Select Case c.Kind
                Case ColKind.Bit
                    If isNull Then U8(0) Else U8(1) : U8(If(CBool(v), 1, 0))
                Case ColKind.Int2
                    If isNull Then U8(0) Else U8(2) : U16(CShort(v))
                Case ColKind.Int4
                    If isNull Then U8(0) Else U8(4) : I32(CInt(v))
                Case ColKind.Int8
                    If isNull Then U8(0) Else U8(8) : I64(CLng(v))
                Case ColKind.Real4
                    If isNull Then U8(0) Else U8(4) : Bytes(BitConverter.GetBytes(CSng(v)))
                Case ColKind.Float8
                    If isNull Then U8(0) Else U8(8) : Bytes(BitConverter.GetBytes(CDbl(v)))
                Case ColKind.Dec
                    If isNull Then U8(0) Else WriteDecimal(CDec(v), c.Precision, c.Scale)
                Case ColKind.DateTime
                    If isNull Then U8(0) Else WriteDateTime(CDate(v))
                Case ColKind.Guid
                    If isNull Then U8(0) Else U8(16) : Bytes(CType(v, System.Guid).ToByteArray())
                Case ColKind.NVarChar
                    WriteVar(c.Plp, If(isNull, Nothing, Encoding.Unicode.GetBytes(CStr(v))))
                Case ColKind.VarBinary
                    WriteVar(c.Plp, If(isNull, Nothing, CType(v, Byte())))
            End Select
        Next
    End Sub

    Private Sub WriteVar(plp As Boolean, data As Byte())
        If Not plp Then
            If data Is Nothing Then U16(&HFFFF) Else U16(data.Length) : Bytes(data)
            Return
        End If
        If data Is Nothing Then I64(-1) : Return
        I64(data.Length)
        If data.Length > 0 Then I32(data.Length) : Bytes(data)
        I32(0)
    End Sub

    ''' <summary>Bytes of a decimal value (sign byte included) for its precision, as TDS sizes it.</summary>
    Private Shared Function DecimalSize(precision As Integer) As Integer
        If precision <= 9 Then Return 5
        If precision <= 19 Then Return 9
        If precision <= 28 Then Return 13
        Return 17
    End Function

    Private Sub WriteDecimal(d As Decimal, precision As Integer, scale As Integer)
        Dim bits = Decimal.GetBits(d)
        Dim negative = bits(3) < 0
        Dim exp = (bits(3) >> 16) And &HFF
        Dim mag = (New BigInteger(CUInt(bits(2) And &HFFFFFFFFL)) << 64) + (New BigInteger(CUInt(bits(1) And &HFFFFFFFFL)) << 32) + New BigInteger(CUInt(bits(0) And &HFFFFFFFFL))
        If exp < scale Then
            mag *= BigInteger.Pow(10, scale - exp)
        ElseIf exp > scale Then
            Dim div = BigInteger.Pow(10, exp - scale)
            Dim remainder As BigInteger
            mag = BigInteger.DivRem(mag, div, remainder)
            If remainder * 2 >= div Then mag += 1
        End If
        Dim size = DecimalSize(precision)
        Dim raw = mag.ToByteArray()
        Dim magnitude(size - 2) As Byte
        Array.Copy(raw, magnitude, Math.Min(magnitude.Length, raw.Length))
        U8(size) : U8(If(negative AndAlso Not mag.IsZero, 0, 1)) : Bytes(magnitude)
    End Sub

    Private Sub WriteDateTime(d As Date)
        Dim days = CInt((d.Date - New Date(1900, 1, 1)).TotalDays)
        Dim ticks = CLng(Math.Round(d.TimeOfDay.Ticks / (TimeSpan.TicksPerSecond / 300.0)))
        If ticks >= 25920000 Then days += 1 : ticks = 0
        U8(8) : I32(days) : I32(CInt(ticks))
    End Sub

    ''' <summary>Sends the buffer as packets of the given type and size, then empties it.</summary>
    Public Sub Send(stream As Stream, type As Integer, packetSize As Integer)
        Dim data = Buf.ToArray()
        Dim room = packetSize - 8
        Dim pos = 0
        Dim id = 1
        Do
            Dim n = Math.Min(room, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim header As Byte() = {CByte(type), CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, 51, CByte(id And &HFF), 0}
            stream.Write(header, 0, 8)
            stream.Write(data, pos, n)
            pos += n
            id += 1
            If last Then Exit Do
        Loop
        stream.Flush()
        Clear()
    End Sub
End Class
