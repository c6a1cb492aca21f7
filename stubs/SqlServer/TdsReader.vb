' Part of the SQL Server stand-in (stubs/SqlServer): reads the body of a TDS request (LOGIN7,
' SQL batch, RPC, transaction manager) and the typed values of RPC parameters.

''' <summary>A T-SQL variable or RPC parameter: its PostgreSQL type (Unknown for strings) and value.</summary>
Friend Class SqlVar
    Public DbType As NpgsqlDbType
    Public Value As Object = DBNull.Value
    Public SqlType As String = "" ' declared T-SQL type, lower case, for conversions

    Public Sub New(dbType As NpgsqlDbType, value As Object)
        Me.DbType = dbType
        Me.Value = If(value, DBNull.Value)
    End Sub
End Class

Friend Class TdsReader
    Private ReadOnly D As Byte()
    Public Pos As Integer

    Public Sub New(data As Byte())
        D = data
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= D.Length
        End Get
    End Property
    Public ReadOnly Property Peek As Integer
        Get
            Return D(Pos)
        End Get
    End Property

    Public Function U8() As Integer
        Pos += 1
        Return D(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2
        Return D(Pos - 2) Or (CInt(D(Pos - 1)) << 8)
    End Function
    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(D, Pos - 4)
    End Function
    Public Function I64() As Long
        Pos += 8
        Return BitConverter.ToInt64(D, Pos - 8)
    End Function
    Public Function Bytes(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(D, Pos, b, 0, n)
        Pos += n
        Return b
    End Function
    Public Function Unicode(chars As Integer) As String
        Dim s = Encoding.Unicode.GetString(D, Pos, chars * 2)
        Pos += chars * 2
        Return s
    End Function
    Public Function BVarChar() As String
        Return Unicode(U8())
    End Function
    ''' <summary>Text at an offset/length (in characters) pair of the LOGIN7 record.</summary>
    Public Function LoginString(at As Integer) As String
        Dim offset = D(at) Or (CInt(D(at + 1)) << 8)
        Dim length = D(at + 2) Or (CInt(D(at + 3)) << 8)
        Return Encoding.Unicode.GetString(D, offset, length * 2)
    End Function

    ''' <summary>Skips ALL_HEADERS (transaction descriptor, notifications, trace).</summary>
    Public Sub SkipAllHeaders()
        If D.Length >= 4 Then
            Dim total = BitConverter.ToInt32(D, 0)
            If total >= 4 AndAlso total <= D.Length AndAlso total < 1024 Then Pos = total
        End If
    End Sub

    Private Function Plp() As Byte()
        Dim total = I64()
        If total = -1 Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            ms.Write(D, Pos, n)
            Pos += n
        Loop
        Return ms.ToArray()
    End Function

    Private Function IntValue(n As Integer) As Object
        Select Case n
            Case 1 : Return CShort(U8())
            Case 2 : Return CShort(BitConverter.ToInt16(Bytes(2), 0))
            Case 4 : Return I32()
            Case Else : Return I64()
        End Select
    End Function

    Private Shared Function IntType(n As Integer) As NpgsqlDbType
        Return If(n <= 2, NpgsqlDbType.Smallint, If(n = 4, NpgsqlDbType.Integer, NpgsqlDbType.Bigint))
    End Function

    Private Function DecimalValue(n As Integer, scale As Integer) As Decimal
        Dim positive = U8() = 1
        Dim mag = New BigInteger(Bytes(n - 1).Concat(New Byte() {0}).ToArray())
        Dim d As Decimal
        If scale <= 28 AndAlso mag < (BigInteger.One << 96) Then
            Dim b = mag.ToByteArray().Concat(New Byte(11) {}).ToArray()
            d = New Decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), False, CByte(scale))
        Else
            ' Magnitudes of 2^96 and above, which SQL Server's decimal(38) allows, fall back to
            ' Double here and keep only about 15 to 17 significant digits.
            d = CDec(CDbl(mag) / Math.Pow(10, scale))
        End If
        Return If(positive, d, -d)
    End Function

    Private Function TimeValue(n As Integer, scale As Integer) As TimeSpan
        Dim b = Bytes(n).Concat(New Byte(7) {}).ToArray()
        Dim units = BitConverter.ToInt64(b, 0)
        Return TimeSpan.FromTicks(CLng(units * Math.Pow(10, 7 - scale)))
    End Function

    Private Function DateValue() As Date
        Dim b = Bytes(3)
        Return New Date(1, 1, 1).AddDays(b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16))
    End Function

    ''' <summary>Reads TYPE_INFO and the value of one RPC parameter.</summary>
    Public Function TypedValue() As SqlVar
        Dim t = U8()
        Select Case t
            Case &H26 ' INTN
                Dim max = U8() : Dim n = U8()
                Return New SqlVar(IntType(max), If(n = 0, Nothing, IntValue(n)))
            Case &H30, &H34, &H38, &H7F ' INT1, INT2, INT4, INT8
                Dim n = If(t = &H30, 1, If(t = &H34, 2, If(t = &H38, 4, 8)))
                Return New SqlVar(IntType(n), IntValue(n))
            Case &H68 ' BITN
                U8() : Dim n = U8()
                Return New SqlVar(NpgsqlDbType.Boolean, If(n = 0, Nothing, CObj(U8() <> 0)))
            Case &H32 ' BIT
                Return New SqlVar(NpgsqlDbType.Boolean, U8() <> 0)
            Case &H6D, &H3B, &H3E ' FLTN, FLT4, FLT8
                Dim n = If(t = &H3B, 4, 8)
                If t = &H6D Then U8() : n = U8()
                If n = 0 Then Return New SqlVar(NpgsqlDbType.Double, Nothing)
                If n = 4 Then Return New SqlVar(NpgsqlDbType.Real, BitConverter.ToSingle(Bytes(4), 0))
                Return New SqlVar(NpgsqlDbType.Double, BitConverter.ToDouble(Bytes(8), 0))
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                U8() : U8() : Dim scale = U8() : Dim n = U8()
                Return New SqlVar(NpgsqlDbType.Numeric, If(n = 0, Nothing, CObj(DecimalValue(n, scale))))
            Case &H6E, &H3C, &H7A ' MONEYN, MONEY, MONEY4
                Dim n = If(t = &H7A, 4, 8)
                If t = &H6E Then U8() : n = U8()
                If n = 0 Then Return New SqlVar(NpgsqlDbType.Numeric, Nothing)
                If n = 4 Then Return New SqlVar(NpgsqlDbType.Numeric, I32() / 10000D)
                Dim hi = CLng(I32()) : Dim lo = CLng(CUInt(I32() And &HFFFFFFFFL))
                Return New SqlVar(NpgsqlDbType.Numeric, ((hi << 32) Or lo) / 10000D)
            Case &H6F, &H3D, &H3A ' DATETIMN, DATETIME, DATETIM4
                Dim n = If(t = &H3A, 4, 8)
                If t = &H6F Then U8() : n = U8()
                If n = 0 Then Return New SqlVar(NpgsqlDbType.Timestamp, Nothing)
                If n = 4 Then
                    Dim days = U16() : Dim minutes = U16()
                    Return New SqlVar(NpgsqlDbType.Timestamp, New Date(1900, 1, 1).AddDays(days).AddMinutes(minutes))
                End If
                Dim d = I32() : Dim ticks = CLng(CUInt(I32() And &HFFFFFFFFL))
                Return New SqlVar(NpgsqlDbType.Timestamp, New Date(1900, 1, 1).AddDays(d).AddTicks(CLng(Math.Round(ticks * (TimeSpan.TicksPerSecond / 300.0)))))
            Case &H24 ' GUID
                U8() : Dim n = U8()
                Return New SqlVar(NpgsqlDbType.Uuid, If(n = 0, Nothing, CObj(New Guid(Bytes(16)))))
            Case &H28 ' DATEN
                Dim n = U8()
                Return New SqlVar(NpgsqlDbType.Date, If(n = 0, Nothing, CObj(DateValue())))
            Case &H29 ' TIMEN
                Dim scale = U8() : Dim n = U8()
                Return New SqlVar(NpgsqlDbType.Time, If(n = 0, Nothing, CObj(TimeValue(n, scale))))
            Case &H2A, &H2B ' DATETIME2N, DATETIMEOFFSETN
                Dim scale = U8() : Dim n = U8()
                If n = 0 Then Return New SqlVar(NpgsqlDbType.Timestamp, Nothing)
                Dim time = TimeValue(n - If(t = &H2A, 3, 5), scale)
                Dim value = DateValue().Add(time)
                ' The wire value of a datetimeoffset is UTC. Adding the offset gives the local
                ' wall-clock time, and the offset itself is then dropped, so the parameter becomes
                ' a plain timestamp, where SQL Server keeps a datetimeoffset with its offset.
                If t = &H2B Then value = value.AddMinutes(BitConverter.ToInt16(Bytes(2), 0))
                Return New SqlVar(NpgsqlDbType.Timestamp, value)
            Case &HE7, &HEF, &HA7, &HAF ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim max = U16() : Bytes(5)
                Dim raw As Byte()
                If max = &HFFFF Then
                    raw = Plp()
                Else
                    Dim n = U16()
                    raw = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                ' The five collation bytes are skipped, and VARCHAR, CHAR and TEXT are decoded as
                ' code page 1252 whatever collation the client sent, where SQL Server uses that
                ' collation's code page.
                Dim enc = If(t = &HE7 OrElse t = &HEF, Encoding.Unicode, Encoding.GetEncoding(1252))
                Return New SqlVar(NpgsqlDbType.Unknown, If(raw Is Nothing, Nothing, enc.GetString(raw)))
            Case &HA5, &HAD ' VARBINARY, BINARY
                Dim max = U16()
                Dim raw As Byte()
                If max = &HFFFF Then
                    raw = Plp()
                Else
                    Dim n = U16()
                    raw = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                Return New SqlVar(NpgsqlDbType.Bytea, raw)
            Case &H63, &H23, &H22 ' NTEXT, TEXT, IMAGE
                I32()
                If t <> &H22 Then Bytes(5)
                Dim n = I32()
                Dim raw = If(n = -1, Nothing, Bytes(n))
                If t = &H22 Then Return New SqlVar(NpgsqlDbType.Bytea, raw)
                Dim enc = If(t = &H63, Encoding.Unicode, Encoding.GetEncoding(1252))
                Return New SqlVar(NpgsqlDbType.Unknown, If(raw Is Nothing, Nothing, enc.GetString(raw)))
            Case &HF1 ' XML
                If U8() <> 0 Then BVarChar() : BVarChar() : Unicode(U16())
                Dim raw = Plp()
                Return New SqlVar(NpgsqlDbType.Unknown, If(raw Is Nothing, Nothing, Encoding.Unicode.GetString(raw)))
        End Select
        ' sql_variant, table-valued and CLR user-defined type parameters, which SQL Server
        ' accepts, end here with error 8016.
        Throw New TdsException(8016, "The incoming RPC request has a parameter of a type (0x" & t.ToString("X2") & ") this server does not take.")
    End Function
End Class

''' <summary>An error to send to the client as an ERROR token with a SQL Server number.</summary>
Friend Class TdsException
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Integer

    Public Sub New(number As Integer, message As String, Optional severity As Integer = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Severity = severity
    End Sub
End Class
