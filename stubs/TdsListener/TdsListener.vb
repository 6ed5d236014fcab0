' Stand-in: a TDS listener that takes SQL Server's place for the code that opens System.Data.SqlClient
' itself (DAL/ActualizacoesService ExecuteSQL and GetDataSet). It answers Mono's SqlClient on 127.0.0.1:
' pre-login (no encryption), login (any user: the login's database, user and password open the MariaDB
' stand-in), SQL batches and attention. Each batch runs through MilaLia.Core.SqlServerStandIn (the same
' T-SQL rewrites) and comes back as result sets, row counts and errors, which the caller sees as
' SqlException with MariaDB's message. Nothing else of TDS (no RPC, no TLS, no transactions).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports MilaLia.Core
Imports MySqlConnector

Public Class TdsListener

    Private Shared running As TdsListener
    Private ReadOnly listener As TcpListener

    ''' <summary>Starts the listener, or returns the one this process already runs.</summary>
    Public Shared Function Start(Optional port As Integer = 1433) As TdsListener
        SyncLock GetType(TdsListener)
            If running Is Nothing Then running = New TdsListener(port)
            Return running
        End SyncLock
    End Function

    Private Sub New(port As Integer)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Server.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        listener.Start()
        Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim c = listener.AcceptTcpClient()
                Dim t As New Thread(Sub() Serve(c)) With {.IsBackground = True}
                t.Start()
            Loop
        Catch ' the listener failed
        End Try
    End Sub

    Private Sub Serve(client As TcpClient)
        Dim cn As MySqlConnection = Nothing
        Try
            client.NoDelay = True
            Dim s = client.GetStream(), type As Byte
            Do
                Dim msg = ReadMessage(s, type)
                If msg Is Nothing Then Exit Do
                Dim w As New BinaryWriter(New MemoryStream())
                Select Case type
                    Case 18 ' pre-login: version 12.0.2000, encryption not supported, instance ok, no MARS
                        w.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF, 12, 0, 7, &HD0, 0, 0, 2, 0, 0})
                    Case 16 ' login
                        Dim db As String = Nothing
                        Try
                            cn = SqlServerStandIn.Connect(LoginString(msg, db))
                            ' SQL Server also reports language, collation and packet-size changes
                            ' at login, but this reply holds only the database change and the
                            ' login acknowledgement before DONE.
                            w.Write(CByte(&HE3)) : w.Write(CUShort(3 + 4 * db.Length)) : w.Write(CByte(1)) : BVarChar(w, db) : BVarChar(w, db)
                            w.Write(CByte(&HAD)) : w.Write(CUShort(10 + 2 * "TdsListener".Length)) : w.Write(CByte(1))
                            w.Write(New Byte() {&H74, 0, 0, 4}) : BVarChar(w, "TdsListener") : w.Write(New Byte() {12, 0, 7, &HD0})
                            Done(w, 0, 0, 0)
                        Catch ex As Exception
                            ' Any failure to open the MariaDB connection, not only wrong
                            ' credentials, comes back as the login-failed error, with MariaDB's
                            ' message appended.
                            ErrorToken(w, 18456, 14, "Login failed: " & ex.Message) : Done(w, 2, 0, 0)
                        End Try
                    Case 1 ' SQL batch: ALL_HEADERS, then the UCS-2 text
                        Dim headers = BitConverter.ToInt32(msg, 0)
                        Batch(w, cn, Encoding.Unicode.GetString(msg, headers, msg.Length - headers))
                    Case 6 ' attention: the batch already ran to its end
                        Done(w, &H20, 0, 0)
                    Case Else
                        ErrorToken(w, 50000, 16, "The stand-in TDS listener takes SQL batches only.") : Done(w, 2, 0, 0)
                End Select
                Send(s, CType(w.BaseStream, MemoryStream).ToArray())
            Loop
        Catch ' the client went away
        Finally
            If cn IsNot Nothing Then cn.Dispose()
            client.Close()
        End Try
    End Sub

    Private Shared Function LoginString(msg As Byte(), ByRef db As String) As String
        Dim at = Function(o As Integer) CInt(BitConverter.ToUInt16(msg, o))
        Dim text = Function(o As Integer) Encoding.Unicode.GetString(msg, at(o), at(o + 2) * 2)
        Dim pwd = msg.Skip(at(44)).Take(at(46) * 2).Select(Function(b) CByte(((((b Xor &HA5) << 4) Or ((b Xor &HA5) >> 4)) And &HFF))).ToArray()
        db = text(68)
        If db = "" Then db = "dbo"
        Dim cs As New Data.Common.DbConnectionStringBuilder()
        cs("Server") = "127.0.0.1" : cs("Database") = db : cs("User ID") = text(40) : cs("Password") = Encoding.Unicode.GetString(pwd)
        Return cs.ConnectionString
    End Function

    Private Shared Sub Batch(w As BinaryWriter, cn As MySqlConnection, sql As String)
        Dim whole As Long = 0 ' end of the last complete token: an error drops what follows it
        Try
            Using cmd = SqlServerStandIn.Command(cn, sql, Nothing), rd = cmd.ExecuteReader()
                Do
                    If rd.FieldCount = 0 Then Continue Do
                    Dim n = rd.FieldCount, types(n - 1) As Byte, sizes(n - 1) As Byte, scales(n - 1) As Byte
                    Dim schema = rd.GetSchemaTable()
                    w.Write(CByte(&H81)) : w.Write(CUShort(n))
                    For i = 0 To n - 1
                        ' Column types follow the .NET type of the MariaDB value, not a declared
                        ' SQL Server type, so every string comes back as NVARCHAR(MAX) and every
                        ' decimal as DECIMAL(38, scale), whatever the column's length or
                        ' precision.
                        TdsType(If(rd.GetDataTypeName(i) = "BIT", GetType(Boolean), rd.GetFieldType(i)), types(i), sizes(i)) ' BIT comes as UInt64
                        w.Write(0) : w.Write(CUShort(1)) : w.Write(types(i))
                        Select Case types(i)
                            Case &HE7 : w.Write(&HFFFFUS) : w.Write(New Byte() {9, 4, &HD0, 0, &H34}) ' NVARCHAR(MAX), Latin1_General_CI_AS
                            Case &HA5 : w.Write(&HFFFFUS) ' VARBINARY(MAX)
                            Case &H6A ' DECIMAL(38, scale)
                                Dim sc = schema.Rows(i)("NumericScale")
                                ' The scale is capped at 28, the most a .NET Decimal holds, and
                                ' unsigned 64-bit columns come back as DECIMAL with scale 0, since
                                ' SQL Server has no unsigned 64-bit integer type.
                                scales(i) = If(IsDBNull(sc) OrElse rd.GetFieldType(i) Is GetType(ULong), 0, Math.Min(CInt(sc), 28))
                                w.Write(CByte(17)) : w.Write(CByte(38)) : w.Write(scales(i))
                            Case Else : w.Write(sizes(i))
                        End Select
                        BVarChar(w, rd.GetName(i))
                    Next
                    whole = w.BaseStream.Length
                    Dim rows As Long = 0
                    While rd.Read()
                        w.Write(CByte(&HD1))
                        For i = 0 To n - 1
                            Value(w, types(i), sizes(i), scales(i), If(rd.IsDBNull(i), Nothing, rd.GetValue(i)))
                        Next
                        rows += 1 : whole = w.BaseStream.Length
                    End While
                    Done(w, &H11, &HC1, rows) : whole = w.BaseStream.Length
                Loop While rd.NextResult()
                Dim affected = rd.RecordsAffected
                ' One final DONE carries MariaDB's affected-row count for the whole batch, not one
                ' count per statement as SQL Server sends.
                Done(w, If(affected >= 0, &H10S, 0S), 0, Math.Max(affected, 0))
            End Using
        Catch ex As Exception
            w.BaseStream.SetLength(whole)
            Dim mySqlEx = TryCast(ex, MySqlException)
            ErrorToken(w, If(mySqlEx Is Nothing, 50000, mySqlEx.Number), 16, ex.Message) : Done(w, 2, 0, 0)
        End Try
    End Sub

    ''' <summary>The TDS type (and fixed length) SqlClient reads back as the value's .NET type.</summary>
    Private Shared Sub TdsType(t As Type, ByRef tds As Byte, ByRef size As Byte)
        Select Case Type.GetTypeCode(t)
            Case TypeCode.Boolean : tds = &H68 : size = 1
            Case TypeCode.Byte : tds = &H26 : size = 1
            Case TypeCode.SByte, TypeCode.Int16 : tds = &H26 : size = 2
            Case TypeCode.UInt16, TypeCode.Int32 : tds = &H26 : size = 4
            Case TypeCode.UInt32, TypeCode.Int64 : tds = &H26 : size = 8
            Case TypeCode.Single : tds = &H6D : size = 4
            Case TypeCode.Double : tds = &H6D : size = 8
            Case TypeCode.Decimal, TypeCode.UInt64 : tds = &H6A : size = 17
            Case TypeCode.DateTime : tds = &H6F : size = 8
            Case Else
                tds = If(t Is GetType(Byte()), CByte(&HA5), If(t Is GetType(Guid), CByte(&H24), CByte(&HE7)))
                size = If(t Is GetType(Guid), CByte(16), CByte(0))
        End Select
    End Sub

    Private Shared Sub Value(w As BinaryWriter, tds As Byte, size As Byte, scale As Byte, v As Object)
        If v Is Nothing Then
            If tds = &HE7 OrElse tds = &HA5 Then w.Write(ULong.MaxValue) Else w.Write(CByte(0))
            Return
        End If
        If tds <> &HE7 AndAlso tds <> &HA5 Then w.Write(size)
        Select Case tds
            Case &H68 : w.Write(CBool(v))
            Case &H26
                Select Case size
                    Case 1 : w.Write(CByte(v))
                    Case 2 : w.Write(CShort(v))
                    Case 4 : w.Write(CInt(v))
                    Case Else : w.Write(CLng(v))
                End Select
            Case &H6D : If size = 4 Then w.Write(CSng(v)) Else w.Write(CDbl(v))
            Case &H6A
                Dim d = Decimal.Round(CDec(v), scale), m = Math.Abs(d)
                For k = 1 To scale : m *= 10D : Next
                Dim bits = Decimal.GetBits(Decimal.Truncate(m))
                w.Write(CByte(If(d < 0, 0, 1))) : w.Write(bits(0)) : w.Write(bits(1)) : w.Write(bits(2)) : w.Write(0)
            Case &H6F ' days since 1900-01-01 and 1/300 seconds since midnight
                Dim dt = CDate(v)
                w.Write((dt.Date - New Date(1900, 1, 1)).Days) : w.Write(CInt(Math.Min(Math.Round(dt.TimeOfDay.Ticks * 3 / 100000.0), 25919999)))
            Case &H24 : w.Write(CType(v, Guid).ToByteArray())
            Case Else ' PLP: total length, one chunk, terminator
                Dim b = If(tds = &HA5, CType(v, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))
                w.Write(CULng(b.Length))
                If b.Length > 0 Then w.Write(b.Length) : w.Write(b)
                w.Write(0)
        End Select
    End Sub

    Private Shared Sub BVarChar(w As BinaryWriter, s As String)
        w.Write(CByte(s.Length)) : w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Private Shared Sub Done(w As BinaryWriter, status As Short, cmd As Short, count As Long)
        w.Write(CByte(&HFD)) : w.Write(status) : w.Write(cmd) : w.Write(count)
    End Sub

    Private Shared Sub ErrorToken(w As BinaryWriter, number As Integer, cls As Byte, msg As String)
        w.Write(CByte(&HAA)) : w.Write(CUShort(14 + 2 * msg.Length)) : w.Write(number) : w.Write(CByte(1)) : w.Write(cls)
        w.Write(CUShort(msg.Length)) : w.Write(Encoding.Unicode.GetBytes(msg)) : w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(1)
    End Sub

    ''' <summary>Reads one message (all its packets up to end-of-message); Nothing when the client closed.</summary>
    Private Shared Function ReadMessage(s As Stream, ByRef type As Byte) As Byte()
        Dim ms As New MemoryStream(), h(7) As Byte
        Do
            If Not ReadFull(s, h) Then Return Nothing
            type = h(0)
            Dim body(h(2) * 256 + h(3) - 9) As Byte
            If Not ReadFull(s, body) Then Return Nothing
            ms.Write(body, 0, body.Length)
        Loop Until (h(1) And 1) = 1
        Return ms.ToArray()
    End Function

    Private Shared Function ReadFull(s As Stream, b As Byte()) As Boolean
        Dim got = 0
        While got < b.Length
            Dim n = s.Read(b, got, b.Length - got)
            If n = 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ''' <summary>Sends a reply as tabular-result packets of at most 4096 bytes.</summary>
    Private Shared Sub Send(s As Stream, data As Byte())
        Dim pos = 0, id = 1, packets As New MemoryStream()
        Do
            Dim n = Math.Min(4088, data.Length - pos)
            packets.Write(New Byte() {4, If(pos + n = data.Length, 1, 0), CByte((n + 8) \ 256), CByte((n + 8) Mod 256), 0, 0, CByte(id Mod 256), 0}, 0, 8)
            packets.Write(data, pos, n)
            pos += n : id += 1
        Loop While pos < data.Length
        packets.WriteTo(s)
    End Sub

End Class
