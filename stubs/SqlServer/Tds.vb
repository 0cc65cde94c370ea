' Stand-in for Microsoft SQL Server: the TDS protocol (MS-TDS) as System.Data.SqlClient speaks it:
' packets, the tokens of the server's answers, and the data types of RPC parameters and result
' columns.
Imports System.Net.Sockets

''' <summary>Reads and writes TDS messages (one or more packets each).</summary>
Public Class TdsChannel
    Public PacketSize As Integer = 4096
    Private ReadOnly _stream As NetworkStream

    Public Sub New(stream As NetworkStream)
        _stream = stream
    End Sub

    ''' <summary>The next whole message, or Nothing when the client has gone.</summary>
    Public Function Read(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim body As New MemoryStream
        Do
            Dim header = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            status = status Or header(1)
            Dim length = (CInt(header(2)) << 8) Or header(3)
            Dim data = ReadExactly(length - 8)
            If data Is Nothing Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Exit Do
        Loop
        Return body.ToArray()
    End Function

    Private Function ReadExactly(count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done = 0
        While done < count
            Dim n = _stream.Read(buffer, done, count - done)
            If n <= 0 Then Return Nothing
            done += n
        End While
        Return buffer
    End Function

    Public Sub Write(type As Byte, payload As Byte())
        Dim offset = 0, packetId As Byte = 1
        Do
            Dim size = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last = offset + size >= payload.Length
            Dim packet(size + 7) As Byte
            packet(0) = type
            packet(1) = If(last, CByte(1), CByte(0))
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            ' Only the packet ID is filled in beyond type, status and length. Bytes 4 and 5 stay
            ' zero, as does the window byte; SQL Server puts the session's SPID in bytes 4 and 5.
            packet(6) = packetId
            Array.Copy(payload, offset, packet, 8, size)
            _stream.Write(packet, 0, packet.Length)
            offset += size
            packetId = CByte((packetId + 1) And &HFF)
            If last Then Exit Do
        Loop
    End Sub
End Class

''' <summary>A column's TDS type as the stand-in sends it.</summary>
Public Enum ColumnKind
    Int2
    Int4
    Int8
    Bit
    Float
    DateTime
    NVarChar
    VarBinary
End Enum

''' <summary>Builds the token stream of one answer.</summary>
Public Class TokenWriter
    Public Const DoneMore As Integer = &H1, DoneError As Integer = &H2, DoneInTx As Integer = &H4, DoneCount As Integer = &H10, DoneAttn As Integer = &H20
    Private ReadOnly _buffer As New MemoryStream
    Private ReadOnly _w As New BinaryWriter(_buffer, Encoding.Unicode)
    Public Shared ReadOnly Collation As Byte() = {&H11, &H4, &HD0, &H0, &H0}

    Public Function ToArray() As Byte()
        Return _buffer.ToArray()
    End Function

    Public Sub BVarChar(s As String)
        _w.Write(CByte(s.Length))
        _w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub Done(token As Byte, status As Integer, count As Long, Optional curCmd As Integer = 0)
        _w.Write(token)
        _w.Write(CUShort(status))
        _w.Write(CUShort(curCmd))
        _w.Write(count)
    End Sub

    Public Sub Message(token As Byte, number As Integer, state As Byte, severity As Byte, text As String)
        Dim body As New MemoryStream
        Dim b As New BinaryWriter(body, Encoding.Unicode)
        b.Write(number) : b.Write(state) : b.Write(severity)
        b.Write(CUShort(text.Length)) : b.Write(Encoding.Unicode.GetBytes(text))
        ' Every message names the server as MEISTER, with an empty procedure name and line number
        ' 1, whatever statement raised it. SQL Server fills these in from its own name and from
        ' the procedure and line of the error.
        b.Write(CByte(7)) : b.Write(Encoding.Unicode.GetBytes("MEISTER"))
        b.Write(CByte(0)) : b.Write(1)
        _w.Write(token)
        _w.Write(CUShort(body.Length))
        _w.Write(body.ToArray())
    End Sub

    Public Sub EnvChange(type As Byte, newValue As Byte(), oldValue As Byte(), asString As Boolean)
        Dim body As New MemoryStream
        body.WriteByte(type)
        For Each v In {newValue, oldValue}
            body.WriteByte(CByte(If(asString, v.Length \ 2, v.Length)))
            body.Write(v, 0, v.Length)
        Next
        _w.Write(CByte(&HE3))
        _w.Write(CUShort(body.Length))
        _w.Write(body.ToArray())
    End Sub

    Public Sub LoginAck()
        Dim body As New MemoryStream
        Dim b As New BinaryWriter(body, Encoding.Unicode)
        b.Write(CByte(1)) : b.Write(New Byte() {&H74, 0, 0, 4})
        Dim name = "Microsoft SQL Server"
        b.Write(CByte(name.Length)) : b.Write(Encoding.Unicode.GetBytes(name))
        b.Write(New Byte() {16, 0, 0, 1})
        _w.Write(CByte(&HAD))
        _w.Write(CUShort(body.Length))
        _w.Write(body.ToArray())
    End Sub

    Public Sub ReturnStatus(value As Integer)
        _w.Write(CByte(&H79))
        _w.Write(value)
    End Sub

    Public Sub ColMetadata(names As String(), kinds As ColumnKind())
        _w.Write(CByte(&H81))
        _w.Write(CUShort(names.Length))
        For i = 0 To names.Length - 1
            ' Every column is reported as nullable (flags 1) with user type 0. Integers always use
            ' the nullable INTN type, and text and binary always have a maximum of 8000 bytes,
            ' with text carrying one fixed collation. SQL Server reports each column's declared
            ' type, length, nullability and collation.
            _w.Write(0) : _w.Write(CUShort(1))
            Select Case kinds(i)
                Case ColumnKind.Int2 : _w.Write(New Byte() {&H26, 2})
                Case ColumnKind.Int4 : _w.Write(New Byte() {&H26, 4})
                Case ColumnKind.Int8 : _w.Write(New Byte() {&H26, 8})
                Case ColumnKind.Bit : _w.Write(New Byte() {&H68, 1})
                Case ColumnKind.Float : _w.Write(New Byte() {&H6D, 8})
                Case ColumnKind.DateTime : _w.Write(New Byte() {&H6F, 8})
                Case ColumnKind.NVarChar : _w.Write(CByte(&HE7)) : _w.Write(CUShort(8000)) : _w.Write(Collation)
                Case ColumnKind.VarBinary : _w.Write(CByte(&HA5)) : _w.Write(CUShort(8000))
            End Select
            BVarChar(names(i))
        Next
    End Sub

    Public Sub Row(values As Object(), kinds As ColumnKind())
        _w.Write(CByte(&HD1))
        For i = 0 To values.Length - 1
            Value(values(i), kinds(i))
        Next
    End Sub

    Private Sub Value(v As Object, kind As ColumnKind)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case kind
            Case ColumnKind.NVarChar, ColumnKind.VarBinary
                If isNull Then _w.Write(CUShort(&HFFFF)) : Return
                Dim bytes = If(kind = ColumnKind.VarBinary AndAlso TypeOf v Is Byte(), CType(v, Byte()), Encoding.Unicode.GetBytes(SqlText(v)))
                _w.Write(CUShort(bytes.Length)) : _w.Write(bytes)
            Case ColumnKind.DateTime
                Dim d As Date
                If isNull OrElse Not TryDate(v, d) Then _w.Write(CByte(0)) : Return
                _w.Write(CByte(8))
                _w.Write(CInt((d.Date - New Date(1900, 1, 1)).TotalDays))
                _w.Write(CUInt(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3)))
            Case ColumnKind.Float
                Dim x As Double
                If isNull OrElse Not Double.TryParse(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, x) Then _w.Write(CByte(0)) : Return
                _w.Write(CByte(8)) : _w.Write(x)
            Case Else
                Dim n As Long
                If isNull OrElse Not TryLong(v, n) Then _w.Write(CByte(0)) : Return
                Select Case kind
                    Case ColumnKind.Bit : _w.Write(CByte(1)) : _w.Write(CByte(If(n <> 0, 1, 0)))
                    Case ColumnKind.Int2 : _w.Write(CByte(2)) : _w.Write(CShort(n))
                    Case ColumnKind.Int4 : _w.Write(CByte(4)) : _w.Write(CInt(n))
                    Case Else : _w.Write(CByte(8)) : _w.Write(n)
                End Select
        End Select
    End Sub

    Public Shared Function SqlText(v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Globalization.CultureInfo.InvariantCulture)
        Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Shared Function TryDate(v As Object, ByRef d As Date) As Boolean
        If TypeOf v Is Date Then d = CDate(v) : Return True
        Dim s = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        Return Date.TryParse(s, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) OrElse
               Date.TryParse(s, Globalization.CultureInfo.GetCultureInfo("ja-JP"), Globalization.DateTimeStyles.None, d)
    End Function

    Public Shared Function TryLong(v As Object, ByRef n As Long) As Boolean
        If TypeOf v Is Long OrElse TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then n = CLng(v) : Return True
        If TypeOf v Is Boolean Then n = If(CBool(v), 1, 0) : Return True
        Dim s = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture).Trim()
        If s.Equals("True", StringComparison.OrdinalIgnoreCase) Then n = 1 : Return True
        If s.Equals("False", StringComparison.OrdinalIgnoreCase) Then n = 0 : Return True
        Dim x As Double
        If Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, x) Then n = CLng(Math.Round(x)) : Return True
        Return False
    End Function
End Class

''' <summary>Reads the parts of a client's request.</summary>
Public Class TdsReader
    Private ReadOnly _data As Byte()
    Public Position As Integer

    Public Sub New(data As Byte())
        _data = data
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Position >= _data.Length
        End Get
    End Property

    Public Function U8() As Byte
        Position += 1
        Return _data(Position - 1)
    End Function

    Public Function U16() As Integer
        Position += 2
        Return BitConverter.ToUInt16(_data, Position - 2)
    End Function

    Public Function I32() As Integer
        Position += 4
        Return BitConverter.ToInt32(_data, Position - 4)
    End Function

    Public Function Bytes(count As Integer) As Byte()
        Dim b(count - 1) As Byte
        Array.Copy(_data, Position, b, 0, count)
        Position += count
        Return b
    End Function

    Public Function UnicodeChars(count As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(count * 2))
    End Function

    ''' <summary>Skips ALL_HEADERS (TDS 7.2 and later).</summary>
    Public Sub SkipAllHeaders()
        Dim total = I32()
        Position += total - 4
    End Sub

    ''' <summary>One RPC parameter's TYPE_INFO and value, as a .NET value for SQLite.</summary>
    Public Function ParamValue() As Object
        Dim type = U8()
        Select Case type
            Case &H30 : Return CLng(U8())
            Case &H32 : Return CLng(U8())
            Case &H34 : Return CLng(BitConverter.ToInt16(Bytes(2), 0))
            Case &H38 : Return CLng(I32())
            Case &H7F : Return BitConverter.ToInt64(Bytes(8), 0)
            Case &H3E : Return BitConverter.ToDouble(Bytes(8), 0)
            Case &H3B : Return CDbl(BitConverter.ToSingle(Bytes(4), 0))
            Case &H3D : Return DateTimeValue(8)
            Case &H3A : Return DateTimeValue(4)
            Case &H3C : Return MoneyValue(8)
            Case &H7A : Return MoneyValue(4)
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24
                U8()
                Dim len = U8()
                If len = 0 Then Return DBNull.Value
                Select Case type
                    Case &H26, &H68
                        Dim b = Bytes(len)
                        Select Case len
                            Case 1 : Return CLng(b(0))
                            Case 2 : Return CLng(BitConverter.ToInt16(b, 0))
                            Case 4 : Return CLng(BitConverter.ToInt32(b, 0))
                            Case Else : Return BitConverter.ToInt64(b, 0)
                        End Select
                    Case &H6D : Return If(len = 4, CDbl(BitConverter.ToSingle(Bytes(4), 0)), BitConverter.ToDouble(Bytes(8), 0))
                    Case &H6E : Return MoneyValue(len)
                    Case &H6F : Return DateTimeValue(len)
                    Case Else : Return New Guid(Bytes(len)).ToString()
                End Select
            Case &H6A, &H6C
                U8()
                Dim precision = U8(), scale = U8()
                Dim len = U8()
                If len = 0 Then Return DBNull.Value
                Dim sign = U8()
                Dim mag = New Numerics.BigInteger(Bytes(len - 1).Concat({CByte(0)}).ToArray())
                Dim value = CDbl(mag) / Math.Pow(10, scale)
                Return If(sign = 0, -value, value)
            Case &H28
                Dim len = U8()
                If len = 0 Then Return DBNull.Value
                Return DateText(New Date(1, 1, 1).AddDays(ThreeByte()))
            Case &H29, &H2A, &H2B
                Dim scale = U8()
                Dim len = U8()
                If len = 0 Then Return DBNull.Value
                Dim timeLen = If(scale <= 2, 3, If(scale <= 4, 4, 5))
                Dim t = Bytes(timeLen).Concat(New Byte(7 - timeLen) {}).ToArray()
                Dim ticks = BitConverter.ToInt64(t, 0) * CLng(Math.Pow(10, 7 - scale))
                If type = &H29 Then Return New TimeSpan(ticks).ToString()
                Dim d = New Date(1, 1, 1).AddDays(ThreeByte()).AddTicks(ticks)
                If type = &H2B Then U16()
                Return DateText(d)
            Case &HA7, &HAF, &HE7, &HEF, &HA5, &HAD
                Dim maxLen = U16()
                Dim isText = type <> &HA5 AndAlso type <> &HAD
                Dim codePage = 0
                If isText Then codePage = CollationCodePage(Bytes(5))
                Dim raw As Byte()
                If maxLen = &HFFFF Then
                    raw = Plp()
                Else
                    Dim len = U16()
                    raw = If(len = &HFFFF, Nothing, Bytes(len))
                End If
                If raw Is Nothing Then Return DBNull.Value
                If Not isText Then Return raw
                If type = &HE7 OrElse type = &HEF Then Return Encoding.Unicode.GetString(raw)
                Return Encoding.GetEncoding(codePage).GetString(raw)
            Case &H63, &H23, &H22
                I32()
                If type <> &H22 Then Bytes(5)
                Dim len = I32()
                If len = -1 Then Return DBNull.Value
                Dim raw = Bytes(len)
                If type = &H63 Then Return Encoding.Unicode.GetString(raw)
                ' Legacy text parameters are always decoded as code page 932, ignoring the five
                ' collation bytes skipped just before. SQL Server honours the collation those
                ' bytes carry.
                If type = &H23 Then Return Encoding.GetEncoding(932).GetString(raw)
                Return raw
            Case Else
                Throw New NotSupportedException("parameter type 0x" & type.ToString("X2"))
        End Select
    End Function

    Private Function ThreeByte() As Integer
        Dim b = Bytes(3)
        Return b(0) Or (CInt(b(1)) << 8) Or (CInt(b(2)) << 16)
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(Bytes(8), 0)
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream
        Do
            Dim chunk = I32()
            If chunk = 0 Then Exit Do
            ms.Write(Bytes(chunk), 0, chunk)
        Loop
        Return ms.ToArray()
    End Function

    Private Function MoneyValue(len As Integer) As Object
        If len = 4 Then Return I32() / 10000.0
        Dim high = CLng(I32()), low = CLng(CUInt(I32() And &HFFFFFFFFL))
        Return ((high << 32) Or low) / 10000.0
    End Function

    Private Function DateTimeValue(len As Integer) As Object
        Dim d As Date
        If len = 4 Then
            Dim days = U16(), minutes = U16()
            d = New Date(1900, 1, 1).AddDays(days).AddMinutes(minutes)
        Else
            Dim days = I32(), ticks = CUInt(I32() And &HFFFFFFFFL)
            d = New Date(1900, 1, 1).AddDays(days).AddMilliseconds(Math.Round(ticks / 0.3))
        End If
        Return DateText(d)
    End Function

    Public Shared Function DateText(d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function CollationCodePage(c As Byte()) As Integer
        Dim lcid = c(0) Or (CInt(c(1)) << 8) Or ((CInt(c(2)) And &HF) << 16)
        ' Only the Japanese LCID maps to code page 932, and every other collation is read as 1252.
        ' SQL Server takes the code page from the collation's locale or sort ID.
        If lcid = &H411 Then Return 932
        Return 1252
    End Function
End Class
