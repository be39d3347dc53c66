' SQL Server stand-in: TDS token writing and reading (column types, values, tokens) shared by TdsSession.
Imports System.Globalization
Imports System.IO
Imports System.Numerics
Imports System.Text

''' <summary>A result column with its SQL Server type (kind: int, smallint, tinyint, bigint, bit, money, float,
''' real, datetime, nvarchar, uniqueidentifier, timestamp, varbinary, decimal). Size -1 means max.</summary>
Public Class ColumnInfo
    Public Name As String
    Public Kind As String
    Public Size As Integer
    Public Precision As Byte
    Public Scale As Byte
End Class

Public Class StatementResult
    Public Columns As List(Of ColumnInfo)
    Public Rows As New List(Of Object())
    Public Count As Long
    Public HasCount As Boolean
    Public CurCmd As Integer
End Class

Public Class SqlError
    Public Number As Integer
    Public Severity As Byte = 16
    Public Message As String
    Public Sub New(number As Integer, message As String)
        Me.Number = number
        Me.Message = message
    End Sub
End Class

Public Class SqlErrorException
    Inherits Exception
    Public Err As SqlError
    Public Sub New(number As Integer, message As String)
        MyBase.New(message)
        Err = New SqlError(number, message)
    End Sub
End Class

Public Module Values
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss.fff"
    Private ReadOnly s_dateFormats As String() = {"yyyy-MM-dd HH:mm:ss.fff", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm"}

    Public Function DateText(d As DateTime) As String
        Return d.ToString(DateFormat, Inv)
    End Function

    Public Function ToDate(v As Object) As DateTime?
        If TypeOf v Is DateTime Then Return CType(v, DateTime)
        If TypeOf v Is String Then
            Dim d As DateTime
            If DateTime.TryParseExact(CStr(v), s_dateFormats, Inv, DateTimeStyles.None, d) Then Return d
            If DateTime.TryParse(CStr(v), Inv, DateTimeStyles.None, d) Then Return d
            Return Nothing
        End If
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return New DateTime(1900, 1, 1).AddDays(CDbl(v))
        Return Nothing
    End Function

    Public Function ToDecimal(v As Object) As Decimal?
        Try
            If TypeOf v Is String Then Return Decimal.Parse(CStr(v), NumberStyles.Float, Inv)
            Return Convert.ToDecimal(v, Inv)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function ToDouble(v As Object) As Double?
        Try
            If TypeOf v Is String Then Return Double.Parse(CStr(v), NumberStyles.Float, Inv)
            Return Convert.ToDouble(v, Inv)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function ToLong(v As Object) As Long?
        Dim d = ToDouble(v)
        If d Is Nothing Then Return Nothing
        Return CLng(Math.Truncate(d.Value))
    End Function
End Module

Public Class TokenWriter
    Private ReadOnly m_ms As New MemoryStream()
    Private Shared ReadOnly s_collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Function ToArray() As Byte()
        Return m_ms.ToArray()
    End Function
    Public Sub Byte1(b As Integer)
        m_ms.WriteByte(CByte(b And &HFF))
    End Sub
    Public Sub Bytes(b As Byte())
        m_ms.Write(b, 0, b.Length)
    End Sub
    Public Sub UShortBE(v As Integer)
        Byte1(v >> 8) : Byte1(v)
    End Sub
    Public Sub UShortLE(v As Integer)
        Byte1(v) : Byte1(v >> 8)
    End Sub
    Public Sub IntLE(v As Integer)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub LongLE(v As Long)
        Bytes(BitConverter.GetBytes(v))
    End Sub
    Public Sub UIntBE(v As UInteger)
        Byte1(CInt(v >> 24)) : Byte1(CInt((v >> 16) And &HFF)) : Byte1(CInt((v >> 8) And &HFF)) : Byte1(CInt(v And &HFF))
    End Sub
    Public Sub BVarChar(s As String)
        Byte1(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub USVarChar(s As String)
        UShortLE(s.Length)
        Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub Done(token As Byte, status As Integer, count As Long, Optional curCmd As Integer = 0)
        Byte1(token)
        UShortLE(status)
        UShortLE(curCmd)
        LongLE(count)
    End Sub

    Public Sub EnvChangeString(type As Byte, newValue As String, oldValue As String)
        Byte1(&HE3)
        UShortLE(3 + 2 * (newValue.Length + oldValue.Length))
        Byte1(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

    Public Sub EnvChangeBytes(type As Byte, newValue As Byte(), oldValue As Byte())
        Byte1(&HE3)
        UShortLE(3 + newValue.Length + oldValue.Length)
        Byte1(type)
        Byte1(newValue.Length) : Bytes(newValue)
        Byte1(oldValue.Length) : Bytes(oldValue)
    End Sub

    Public Sub ErrorToken(number As Integer, severity As Byte, message As String)
        ' The server name is fixed and the procedure name is empty. The state and line number are
        ' always 1, where SQL Server reports the real state and line.
        Dim server = "STANDIN"
        If message.Length > 4000 Then message = message.Substring(0, 4000)
        Byte1(&HAA)
        UShortLE(4 + 1 + 1 + 2 + message.Length * 2 + 1 + server.Length * 2 + 1 + 4)
        IntLE(number)
        Byte1(1)
        Byte1(severity)
        USVarChar(message)
        BVarChar(server)
        BVarChar("")
        IntLE(1)
    End Sub

    Public Sub ColMetadata(cols As List(Of ColumnInfo))
        Byte1(&H81)
        UShortLE(cols.Count)
        For Each c In cols
            IntLE(If(c.Kind = "timestamp", 80, 0))
            ' Every column but timestamp is flagged nullable here, whatever the table says; SQL
            ' Server sets this flag from the column definition.
            UShortLE(If(c.Kind = "timestamp", &H0, &H9))
            Select Case c.Kind
                Case "int" : Byte1(&H26) : Byte1(4)
                Case "smallint" : Byte1(&H26) : Byte1(2)
                Case "tinyint" : Byte1(&H26) : Byte1(1)
                Case "bigint" : Byte1(&H26) : Byte1(8)
                Case "bit" : Byte1(&H68) : Byte1(1)
                Case "money" : Byte1(&H6E) : Byte1(8)
                Case "float" : Byte1(&H6D) : Byte1(8)
                Case "real" : Byte1(&H6D) : Byte1(4)
                Case "datetime" : Byte1(&H6F) : Byte1(8)
                Case "uniqueidentifier" : Byte1(&H24) : Byte1(16)
                Case "timestamp" : Byte1(&HAD) : UShortLE(8)
                ' Non-max varbinary and nvarchar columns are always declared with 8000 bytes, not
                ' with the column's own length as SQL Server sends it.
                Case "varbinary" : Byte1(&HA5) : UShortLE(If(c.Size < 0, &HFFFF, 8000))
                ' decimal columns always declare 17 bytes, a size SQL Server uses only for
                ' precision above 28.
                Case "decimal" : Byte1(&H6A) : Byte1(17) : Byte1(c.Precision) : Byte1(c.Scale)
                Case Else ' nvarchar
                    ' Every nvarchar column carries the same fixed collation bytes, not the
                    ' collation of its own column as in SQL Server.
                    Byte1(&HE7) : UShortLE(If(c.Size < 0, &HFFFF, 8000)) : Bytes(s_collation)
            End Select
            BVarChar(c.Name)
        Next
    End Sub

    Public Sub Row(cols As List(Of ColumnInfo), values As Object())
        Byte1(&HD1)
        For i = 0 To cols.Count - 1
            WriteValue(cols(i), values(i))
        Next
    End Sub

    Private Sub WriteValue(c As ColumnInfo, v As Object)
        If v Is Nothing Then v = DBNull.Value
        Select Case c.Kind
            Case "int", "smallint", "tinyint", "bigint"
                Dim n = If(TypeOf v Is DBNull, Nothing, ToLong(v))
                Dim size = IntegerSize(c.Kind)
                If n Is Nothing Then Byte1(0) : Return
                Byte1(size)
                Dim b = BitConverter.GetBytes(n.Value)
                m_ms.Write(b, 0, size)
            Case "bit"
                Dim n = If(TypeOf v Is DBNull, Nothing, ToLong(v))
                If n Is Nothing Then Byte1(0) : Return
                Byte1(1) : Byte1(If(n.Value <> 0, 1, 0))
            Case "money"
                Dim d = If(TypeOf v Is DBNull, Nothing, ToDecimal(v))
                If d Is Nothing Then Byte1(0) : Return
                Dim raw = CLng(Math.Round(d.Value * 10000D))
                Byte1(8)
                IntLE(CInt(raw >> 32))
                Bytes(BitConverter.GetBytes(CUInt(raw And &HFFFFFFFFL)))
            Case "float", "real"
                Dim d = If(TypeOf v Is DBNull, Nothing, ToDouble(v))
                If d Is Nothing Then Byte1(0) : Return
                If c.Kind = "real" Then
                    Byte1(4) : Bytes(BitConverter.GetBytes(CSng(d.Value)))
                Else
                    Byte1(8) : Bytes(BitConverter.GetBytes(d.Value))
                End If
            Case "datetime"
                Dim d = If(TypeOf v Is DBNull, Nothing, ToDate(v))
                If d Is Nothing Then Byte1(0) : Return
                Dim baseDate As New DateTime(1900, 1, 1)
                Dim days = CInt(Math.Floor((d.Value - baseDate).TotalDays))
                Dim ticks = CLng(Math.Round(d.Value.TimeOfDay.TotalMilliseconds * 0.3))
                If ticks >= 25920000L Then days += 1 : ticks = 0
                Byte1(8) : IntLE(days) : Bytes(BitConverter.GetBytes(CUInt(ticks)))
            Case "uniqueidentifier"
                Dim g As Guid
                If TypeOf v Is Byte() AndAlso CType(v, Byte()).Length = 16 Then
                    g = New Guid(CType(v, Byte()))
                ElseIf TypeOf v Is DBNull OrElse Not Guid.TryParse(v.ToString(), g) Then
                    Byte1(0) : Return
                End If
                Byte1(16) : Bytes(g.ToByteArray())
            Case "timestamp", "varbinary"
                If Not TypeOf v Is Byte() Then UShortLE(&HFFFF) : Return
                Dim bytes = CType(v, Byte())
                If c.Size < 0 AndAlso c.Kind = "varbinary" Then Plp(bytes) : Return
                UShortLE(bytes.Length) : Me.Bytes(bytes)
            Case "decimal"
                Dim d = If(TypeOf v Is DBNull, Nothing, ToDecimal(v))
                If d Is Nothing Then Byte1(0) : Return
                Dim scaled = New BigInteger(Math.Round(d.Value * CDec(Math.Pow(10, c.Scale))))
                Byte1(17)
                Byte1(If(scaled.Sign < 0, 0, 1))
                Dim mag = BigInteger.Abs(scaled).ToByteArray()
                Dim buf(15) As Byte
                Array.Copy(mag, buf, Math.Min(16, mag.Length))
                Bytes(buf)
            Case Else
                If TypeOf v Is DBNull Then
                    If c.Size < 0 Then LongLE(-1) Else UShortLE(&HFFFF)
                    Return
                End If
                Dim s As String
                If TypeOf v Is Double Then
                    s = CDbl(v).ToString("R", Inv)
                ElseIf TypeOf v Is Byte() Then
                    s = Encoding.UTF8.GetString(CType(v, Byte()))
                Else
                    s = Convert.ToString(v, Inv)
                End If
                Dim b = Encoding.Unicode.GetBytes(s)
                If c.Size < 0 Then Plp(b) : Return
                UShortLE(b.Length) : Bytes(b)
        End Select
    End Sub

    Private Shared Function IntegerSize(kind As String) As Integer
        Select Case kind
            Case "smallint" : Return 2
            Case "tinyint" : Return 1
            Case "bigint" : Return 8
            Case Else : Return 4
        End Select
    End Function

    Private Sub Plp(b As Byte())
        LongLE(b.Length)
        If b.Length > 0 Then
            IntLE(b.Length)
            Bytes(b)
        End If
        IntLE(0)
    End Sub
End Class

''' <summary>Reads RPC parameters: TYPE_INFO and values, converted to what SQLite stores (Long, Double,
''' String - dates as yyyy-MM-dd HH:mm:ss.fff, GUIDs upper case - Byte() or DBNull).</summary>
Public Class TdsReader
    Private ReadOnly m_data As Byte()
    Private m_pos As Integer

    Public Sub New(data As Byte(), start As Integer)
        m_data = data
        m_pos = start
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return m_pos >= m_data.Length
        End Get
    End Property
    Public Function Peek() As Byte
        Return m_data(m_pos)
    End Function
    Public Function Byte1() As Byte
        m_pos += 1
        Return m_data(m_pos - 1)
    End Function
    Public Function U16() As Integer
        m_pos += 2
        Return BitConverter.ToUInt16(m_data, m_pos - 2)
    End Function
    Public Function Int32() As Integer
        m_pos += 4
        Return BitConverter.ToInt32(m_data, m_pos - 4)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(m_data, m_pos, b, 0, n)
        m_pos += n
        Return b
    End Function
    Public Function UnicodeString(chars As Integer) As String
        Return Encoding.Unicode.GetString(Take(chars * 2))
    End Function

    Public Class TypeInfo
        Public Type As Byte
        Public MaxLen As Integer
        Public Precision As Byte
        Public Scale As Byte

        Public Shared Function Read(r As TdsReader) As TypeInfo
            Dim ti As New TypeInfo With {.Type = r.Byte1()}
            Select Case ti.Type
                ' Only these type bytes are read. Parameters of other types that SQL Server
                ' accepts, such as varchar, date or datetime2, fail here with error 8016.
                Case &H24, &H26, &H68, &H6D, &H6E, &H6F
                    ti.MaxLen = r.Byte1()
                Case &H6C
                    ti.MaxLen = r.Byte1() : ti.Precision = r.Byte1() : ti.Scale = r.Byte1()
                Case &HA5
                    ti.MaxLen = r.U16()
                Case &HE7
                    ti.MaxLen = r.U16() : r.Take(5)
                Case Else
                    Throw New SqlErrorException(8016, "The stand-in does not support parameter data type 0x" & ti.Type.ToString("X2") & ".")
            End Select
            Return ti
        End Function
    End Class

    Private Function Fixed(type As Byte, len As Integer) As Object
        Dim b = Take(len)
        Select Case type
            Case &H26, &H68
                Select Case len
                    Case 1 : Return CLng(b(0))
                    Case 2 : Return CLng(BitConverter.ToInt16(b, 0))
                    Case 4 : Return CLng(BitConverter.ToInt32(b, 0))
                    Case Else : Return BitConverter.ToInt64(b, 0)
                End Select
            Case &H6D
                If len = 4 Then Return CDbl(BitConverter.ToSingle(b, 0))
                Return BitConverter.ToDouble(b, 0)
            Case &H6E
                ' money parameters are turned into Double here, so values beyond double precision
                ' lose digits that SQL Server keeps exact.
                If len = 4 Then Return BitConverter.ToInt32(b, 0) / 10000.0
                Dim raw = (CLng(BitConverter.ToInt32(b, 0)) << 32) Or CLng(BitConverter.ToUInt32(b, 4))
                Return CDbl(CDec(raw) / 10000D)
            Case &H6F
                Dim d As DateTime
                If len = 4 Then
                    d = New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                Else
                    d = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) * 10.0 / 3.0))
                End If
                Return DateText(d)
            Case &H24
                Return New Guid(b).ToString("D").ToUpperInvariant()
        End Select
        Return DBNull.Value
    End Function

    Public Function Value(ti As TypeInfo) As Object
        Select Case ti.Type
            Case &H24, &H26, &H68, &H6D, &H6E, &H6F
                Dim len = Byte1()
                If len = 0 Then Return DBNull.Value
                Return Fixed(ti.Type, len)
            Case &H6C
                Dim len = Byte1()
                If len = 0 Then Return DBNull.Value
                Dim sign = Byte1()
                Dim mag = Take(len - 1)
                Dim big As New BigInteger(mag.Concat(New Byte() {0}).ToArray())
                ' decimal parameters are also returned as Double, losing the exactness SQL Server
                ' keeps for them.
                Dim d = CDbl(big) / Math.Pow(10, ti.Scale)
                Return If(sign = 0, -d, d)
            Case &HA5, &HE7
                Dim bytes As Byte()
                If ti.MaxLen = &HFFFF Then
                    bytes = ReadPlp()
                Else
                    Dim len = U16()
                    If len = &HFFFF Then Return DBNull.Value
                    bytes = Take(len)
                End If
                If bytes Is Nothing Then Return DBNull.Value
                If ti.Type = &HE7 Then Return Encoding.Unicode.GetString(bytes)
                Return bytes
        End Select
        Return DBNull.Value
    End Function

    Private Function ReadPlp() As Byte()
        Dim total = BitConverter.ToUInt64(m_data, m_pos)
        m_pos += 8
        If total = &HFFFFFFFFFFFFFFFFUL Then Return Nothing
        Dim ms As New MemoryStream()
        Do
            Dim chunk = Int32()
            If chunk = 0 Then Exit Do
            ms.Write(m_data, m_pos, chunk)
            m_pos += chunk
        Loop
        Return ms.ToArray()
    End Function
End Class
