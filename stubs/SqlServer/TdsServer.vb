' Stand-in for SQL Server: a small server that speaks enough TDS (MS-TDS) for System.Data.SqlClient
' on 127.0.0.1 and hands every statement to SQLite, one database file per catalog. It changes only
' what SQLite lacks in the program's SQL (TOP n, TOP (100) PERCENT); a column's declared type gives
' its TDS type, and a string parameter that reads as a date is bound as the date text that DATETIME
' columns hold, so that it compares as a date.
'   SqlServer.exe <port> <data folder> <catalog> [script.sql ...]   (scripts run in <catalog> first)
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Module TdsServer
    Private Const PacketSize As Integer = 4096
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private ReadOnly DateFormats As String() = {"yyyy-M-d", "yyyy/M/d", "yyyy-M-d H:m:s", "yyyy/M/d H:m:s", "yyyy-M-d H:m:s.FFFFFFF"}
    Private DataFolder As String

    Sub Main(ByVal args As String())
        DataFolder = args(1)
        IO.Directory.CreateDirectory(DataFolder)
        For Each script As String In args.Skip(3)
            Using db As SqliteConnection = OpenCatalog(args(2)), cmd As SqliteCommand = db.CreateCommand()
                cmd.CommandText = IO.File.ReadAllText(script)
                cmd.ExecuteNonQuery()
            End Using
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1," & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Threading.Thread(Sub() Serve(client)) With {.IsBackground = True}
            session.Start()
        Loop
    End Sub

    Private Function OpenCatalog(ByVal catalog As String) As SqliteConnection
        Dim db As New SqliteConnection("Data Source=" & IO.Path.Combine(DataFolder, catalog & ".db"))
        db.Open()
        Return db
    End Function

    ''' <summary>One client connection: PRELOGIN, LOGIN7, then SQL batches and RPCs until it closes.</summary>
    Private Sub Serve(ByVal client As TcpClient)
        Dim db As SqliteConnection = Nothing
        Try
            Using stream As NetworkStream = client.GetStream()
                Do
                    Dim type As Integer
                    Dim message As Byte() = ReadMessage(stream, type)
                    If message Is Nothing Then Exit Do
                    Dim reply As New TokenWriter
                    Select Case type
                        Case &H12
                            reply.Bytes(0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF)
                            reply.Bytes(11, 0, 0, 0, 0, 0, 2, 0, 0, 0, 0, 0, 0)
                        Case &H10
                            ' Only the database name is read from the login, and user name and
                            ' password are never checked, whereas SQL Server rejects a login it
                            ' does not know.
                            Dim catalog As String = LoginText(message, 68)
                            db = OpenCatalog(If(catalog = "", "master", catalog))
                            reply.LoginAck(catalog)
                        Case &H1
                            Dim start As Integer = BitConverter.ToInt32(message, 0)
                            Execute(db, Encoding.Unicode.GetString(message, start, message.Length - start), New Dictionary(Of String, Object), reply, False)
                        Case &H3
                            ' The parameters are read outside Execute's error handling, so a type
                            ' NextParam does not support (DECIMAL, for one) ends the connection,
                            ' whereas SQL Server would accept it.
                            Dim reader As New ParamReader(message)
                            Dim statement As String = CStr(reader.NextParam().Value)
                            reader.NextParam()
                            Dim values As New Dictionary(Of String, Object)
                            Do While reader.More
                                Dim param As KeyValuePair(Of String, Object) = reader.NextParam()
                                values(param.Key) = param.Value
                            Loop
                            Execute(db, statement, values, reply, True)
                        Case Else
                            ' Nothing else is run. An attention message (6) gets a DONE with the
                            ' attention flag only after the previous reply has gone out whole, so
                            ' no running batch is stopped as SQL Server would stop it. Any other
                            ' type gets a plain DONE.
                            reply.Done(&HFD, If(type = 6, &H20, 0), 0)
                    End Select
                    reply.Send(stream)
                Loop
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        Finally
            If db IsNot Nothing Then db.Dispose()
            client.Close()
        End Try
    End Sub

    ''' <summary>Reads packets up to the one marked end of message; Nothing when the client closed.</summary>
    Private Function ReadMessage(ByVal stream As NetworkStream, ByRef type As Integer) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            If Not ReadFully(stream, header, 8) Then Return Nothing
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            If Not ReadFully(stream, body, body.Length) Then Return Nothing
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Function ReadFully(ByVal stream As NetworkStream, ByVal buffer As Byte(), ByVal count As Integer) As Boolean
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = stream.Read(buffer, done, count - done)
            If n = 0 Then Return False
            done += n
        Loop
        Return True
    End Function

    ''' <summary>A LOGIN7 text field from its offset and character count at position.</summary>
    Private Function LoginText(ByVal login As Byte(), ByVal position As Integer) As String
        Return Encoding.Unicode.GetString(login, BitConverter.ToUInt16(login, position), 2 * BitConverter.ToUInt16(login, position + 2))
    End Function

    ''' <summary>
    ''' Runs the SQL in SQLite and writes its result sets, row count, or the error as SQL Server
    ''' does; RPCs end with a return status and DONEPROC.
    ''' </summary>
    Private Sub Execute(ByVal db As SqliteConnection, ByVal sql As String, ByVal values As Dictionary(Of String, Object), ByVal reply As TokenWriter, ByVal isRpc As Boolean)
        Try
            Using cmd As SqliteCommand = db.CreateCommand()
                cmd.CommandText = ToSqlite(sql)
                For Each pair As KeyValuePair(Of String, Object) In values
                    cmd.Parameters.AddWithValue(pair.Key, If(pair.Value, DBNull.Value))
                Next
                Dim changesBefore As Long = TotalChanges(db)
                Dim resultSets As Integer = 0
                Using result As SqliteDataReader = cmd.ExecuteReader()
                    Do
                        If result.FieldCount > 0 Then
                            reply.Rows(result)
                            resultSets += 1
                        End If
                    Loop While result.NextResult()
                End Using
                If isRpc Then reply.Bytes(&H79, 0, 0, 0, 0)
                reply.Done(If(isRpc, &HFE, &HFD), If(resultSets = 0, &H10, 0), If(resultSets = 0, TotalChanges(db) - changesBefore, 0))
            End Using
        Catch ex As Exception
            ' Result sets already written are dropped, so the client sees only the error, whereas
            ' SQL Server still delivers the results of statements that ran before it.
            reply.Clear()
            reply.ErrorToken(ex.Message)
            reply.Done(If(isRpc, &HFE, &HFD), 2, 0)
        End Try
    End Sub

    Private Function TotalChanges(ByVal db As SqliteConnection) As Long
        Using cmd As SqliteCommand = db.CreateCommand()
            cmd.CommandText = "SELECT total_changes()"
            Return CLng(cmd.ExecuteScalar())
        End Using
    End Function

    ''' <summary>SQLite has no TOP: TOP (100) PERCENT is dropped and TOP n becomes LIMIT n.</summary>
    Public Function ToSqlite(ByVal sql As String) As String
        Dim limit As String = ""
        sql = Regex.Replace(sql, "\btop\s*\(?\s*(\d+)\s*\)?\s*(percent\b)?", Function(m As Match)
                                                                                If Not m.Groups(2).Success Then limit = " LIMIT " & m.Groups(1).Value
                                                                                Return " "
                                                                            End Function, RegexOptions.IgnoreCase)
        ' The LIMIT goes after the whole text, so a TOP n in a subquery or in an earlier statement
        ' of a batch limits the last statement instead, whereas in SQL Server TOP binds to its own
        ' SELECT.
        Return sql.TrimEnd() & limit
    End Function

    ''' <summary>The text a DATETIME column holds: the date, and the time when it is not midnight.</summary>
    Public Function DateText(ByVal value As Date) As String
        Return value.ToString(If(value.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), Globalization.CultureInfo.InvariantCulture)
    End Function

    Public Function ReadDate(ByVal text As String, ByRef value As Date) As Boolean
        Return Date.TryParseExact(text.Trim(), DateFormats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, value)
    End Function

    ''' <summary>Reads the parameters of an RPC (sp_executesql): statement, declarations, values.</summary>
    Private Class ParamReader
        Private ReadOnly data As Byte()
        Private position As Integer

        Public Sub New(ByVal message As Byte())
            data = message
            position = BitConverter.ToInt32(data, 0)
            Dim nameLength As Integer = UShort16()
            position += If(nameLength = &HFFFF, 2, 2 * nameLength) + 2
        End Sub

        Public ReadOnly Property More As Boolean
            Get
                Return position < data.Length
            End Get
        End Property

        Private Function UShort16() As Integer
            position += 2
            Return BitConverter.ToUInt16(data, position - 2)
        End Function

        Private Function Take(ByVal count As Integer) As Byte()
            Dim part(count - 1) As Byte
            Array.Copy(data, position, part, 0, count)
            position += count
            Return part
        End Function

        Public Function NextParam() As KeyValuePair(Of String, Object)
            Dim name As String = Encoding.Unicode.GetString(Take(2 * Take(1)(0)))
            position += 1
            Dim type As Byte = Take(1)(0)
            Dim value As Object = Nothing
            Select Case type
                Case &HE7, &HEF
                    Dim maxLength As Integer = UShort16()
                    position += 5
                    If maxLength = &HFFFF Then
                        Dim total As Long = BitConverter.ToInt64(Take(8), 0)
                        If total <> -1 Then
                            Dim text As New MemoryStream
                            Do
                                Dim chunk As Integer = BitConverter.ToInt32(Take(4), 0)
                                If chunk = 0 Then Exit Do
                                text.Write(Take(chunk), 0, chunk)
                            Loop
                            value = Encoding.Unicode.GetString(text.ToArray())
                        End If
                    Else
                        Dim length As Integer = UShort16()
                        If length <> &HFFFF Then value = Encoding.Unicode.GetString(Take(length))
                    End If
                Case &H63
                    position += 4 + 5
                    Dim length As Integer = BitConverter.ToInt32(Take(4), 0)
                    If length >= 0 Then value = Encoding.Unicode.GetString(Take(length))
                Case &H26, &H6D, &H6F, &H68
                    position += 1
                    Dim bytes As Byte() = Take(Take(1)(0))
                    Select Case If(bytes.Length = 0, 0, type)
                        Case &H26
                            value = If(bytes.Length = 8, BitConverter.ToInt64(bytes, 0), If(bytes.Length = 4, BitConverter.ToInt32(bytes, 0), CLng(If(bytes.Length = 2, BitConverter.ToInt16(bytes, 0), bytes(0)))))
                        Case &H6D
                            value = If(bytes.Length = 8, BitConverter.ToDouble(bytes, 0), BitConverter.ToSingle(bytes, 0))
                        Case &H6F
                            value = DateText(New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(bytes, 0)).AddMilliseconds(BitConverter.ToUInt32(bytes, 4) * 10 / 3.0))
                        Case &H68
                            value = CLng(bytes(0))
                    End Select
                Case Else
                    Throw New NotSupportedException("parameter type 0x" & Hex(type))
            End Select
            Dim asDate As Date
            If TypeOf value Is String AndAlso ReadDate(CStr(value), asDate) Then value = DateText(asDate)
            Return New KeyValuePair(Of String, Object)(name, value)
        End Function
    End Class

    ''' <summary>Builds the tokens of one reply and sends them in packets.</summary>
    Private Class TokenWriter
        Private ReadOnly buffer As New MemoryStream

        Public Sub Clear()
            buffer.SetLength(0)
        End Sub

        Public Sub Bytes(ByVal ParamArray values As Byte())
            buffer.Write(values, 0, values.Length)
        End Sub

        Private Sub UShort16(ByVal value As Integer)
            Bytes(CByte(value And &HFF), CByte((value >> 8) And &HFF))
        End Sub

        Private Sub Int32(ByVal value As Integer)
            Bytes(BitConverter.GetBytes(value))
        End Sub

        Private Sub BText(ByVal text As String)
            Bytes(CByte(text.Length))
            Bytes(Encoding.Unicode.GetBytes(text))
        End Sub

        Public Sub Done(ByVal token As Integer, ByVal status As Integer, ByVal count As Long)
            Bytes(CByte(token))
            UShort16(status)
            UShort16(If(token = &HFF, &HC1, 0))
            Bytes(BitConverter.GetBytes(count))
        End Sub

        Private Sub EnvChange(ByVal type As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
            Bytes(&HE3)
            UShort16(3 + newValue.Length + oldValue.Length)
            Bytes(type, CByte(newValue.Length \ If(type = 7, 1, 2)))
            Bytes(newValue)
            Bytes(CByte(oldValue.Length \ 2))
            Bytes(oldValue)
        End Sub

        Public Sub LoginAck(ByVal catalog As String)
            Const Server As String = "SqlServer stand-in"
            Bytes(&HAD)
            UShort16(10 + 2 * Server.Length)
            Bytes(1, &H74, 0, 0, 4)
            BText(Server)
            Bytes(11, 0, 0, 0)
            EnvChange(1, Encoding.Unicode.GetBytes(catalog), Encoding.Unicode.GetBytes("master"))
            EnvChange(7, Collation, New Byte() {})
            EnvChange(4, Encoding.Unicode.GetBytes(CStr(PacketSize)), Encoding.Unicode.GetBytes(CStr(PacketSize)))
            Done(&HFD, 0, 0)
        End Sub

        Public Sub ErrorToken(ByVal message As String)
            Const Server As String = "SqlServer"
            Bytes(&HAA)
            UShort16(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * Server.Length + 1 + 4)
            Int32(50000)
            Bytes(1, 16)
            UShort16(message.Length)
            Bytes(Encoding.Unicode.GetBytes(message))
            BText(Server)
            BText("")
            Int32(1)
        End Sub

        ''' <summary>
        ''' COLMETADATA, the rows and a DONE. A declared type names the TDS type: text as
        ''' NVARCHAR(MAX), INT, FLOAT, DATETIME; a column without one takes the type of its values.
        ''' </summary>
        Public Sub Rows(ByVal result As SqliteDataReader)
            Dim types(result.FieldCount - 1) As String
            For i As Integer = 0 To result.FieldCount - 1
                Try
                    types(i) = result.GetDataTypeName(i).ToUpperInvariant()
                Catch ex As InvalidOperationException
                    types(i) = ""
                End Try
            Next
            Dim table As New List(Of Object())
            Do While result.Read()
                Dim row(result.FieldCount - 1) As Object
                result.GetValues(row)
                table.Add(row)
            Loop
            Bytes(&H81)
            UShort16(result.FieldCount)
            For i As Integer = 0 To result.FieldCount - 1
                types(i) = TdsType(types(i), table, i)
                Int32(0)
                UShort16(9)
                Select Case types(i)
                    Case "INT" : Bytes(&H26, 4)
                    Case "BIGINT" : Bytes(&H26, 8)
                    Case "FLOAT" : Bytes(&H6D, 8)
                    Case "DATETIME" : Bytes(&H6F, 8)
                    Case Else
                        Bytes(&HE7, &HFF, &HFF)
                        Bytes(Collation)
                End Select
                BText(result.GetName(i))
            Next
            For Each row As Object() In table
                Bytes(&HD1)
                For i As Integer = 0 To row.Length - 1
                    Value(types(i), row(i))
                Next
            Next
            Done(&HFF, &H11, table.Count)
        End Sub

        Private Shared Function TdsType(ByVal declared As String, ByVal table As List(Of Object()), ByVal column As Integer) As String
            If declared.Contains("CHAR") OrElse declared.Contains("TEXT") OrElse declared.Contains("CLOB") Then Return "NVARCHAR"
            If declared.Contains("DATE") OrElse declared.Contains("TIME") Then Return "DATETIME"
            If declared = "INTEGER" OrElse declared = "BIGINT" Then Return "BIGINT"
            If declared.Contains("INT") Then Return "INT"
            ' DECIMAL, NUMERIC and MONEY columns are sent as FLOAT too, so SqlClient reads them as
            ' Double where SQL Server would give Decimal.
            If declared.Contains("REAL") OrElse declared.Contains("FLOA") OrElse declared.Contains("DOUB") OrElse declared.Contains("MONEY") OrElse declared.Contains("DEC") OrElse declared.Contains("NUM") Then Return "FLOAT"
            Dim values = table.Select(Function(row) row(column)).Where(Function(v) Not IsDBNull(v)).ToList()
            If values.Count > 0 AndAlso values.All(Function(v) TypeOf v Is Long) Then Return "BIGINT"
            If values.Count > 0 AndAlso values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then Return "FLOAT"
            Return "NVARCHAR"
        End Function

        Private Sub Value(ByVal type As String, ByVal item As Object)
            Dim asDate As Date
            ' A DATETIME value that does not read as date text goes out as NULL; a SQL Server
            ' datetime column could not hold such a value.
            If type = "DATETIME" AndAlso Not IsDBNull(item) AndAlso Not ReadDate(Convert.ToString(item, Globalization.CultureInfo.InvariantCulture), asDate) Then item = DBNull.Value
            If IsDBNull(item) Then
                If type = "NVARCHAR" Then Bytes(&HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF, &HFF) Else Bytes(0)
                Return
            End If
            Select Case type
                Case "INT"
                    Bytes(4)
                    Int32(Convert.ToInt32(item))
                Case "BIGINT"
                    Bytes(8)
                    Bytes(BitConverter.GetBytes(Convert.ToInt64(item)))
                Case "FLOAT"
                    Bytes(8)
                    Bytes(BitConverter.GetBytes(Convert.ToDouble(item)))
                Case "DATETIME"
                    Bytes(8)
                    Int32(CInt((asDate.Date - New Date(1900, 1, 1)).TotalDays))
                    Int32(CInt(Math.Round(asDate.TimeOfDay.TotalMilliseconds * 3 / 10)))
                Case Else
                    Dim text As Byte() = Encoding.Unicode.GetBytes(Convert.ToString(item, Globalization.CultureInfo.InvariantCulture))
                    Bytes(BitConverter.GetBytes(CLng(text.Length)))
                    If text.Length > 0 Then
                        Int32(text.Length)
                        Bytes(text)
                    End If
                    Int32(0)
            End Select
        End Sub

        ''' <summary>Sends the reply in packets of at most PacketSize bytes, the last marked end of message.</summary>
        Public Sub Send(ByVal stream As NetworkStream)
            Dim data As Byte() = buffer.ToArray()
            Dim offset As Integer = 0
            Dim packetId As Integer = 1
            Do
                Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
                Dim last As Boolean = offset + size >= data.Length
                Dim packet(size + 7) As Byte
                packet(0) = 4
                packet(1) = CByte(If(last, 1, 0))
                packet(2) = CByte((size + 8) >> 8)
                packet(3) = CByte((size + 8) And &HFF)
                packet(6) = CByte(packetId And &HFF)
                Array.Copy(data, offset, packet, 8, size)
                stream.Write(packet, 0, packet.Length)
                offset += size
                packetId += 1
                If last Then Exit Do
            Loop
        End Sub
    End Class

End Module
