' Stand-in for the FE SQL Server database (see Program.vb): one client connection, spoken to in TDS
' as SqlClient uses it. PRELOGIN is answered with encryption not supported, LOGIN7 takes SQL
' authentication, and SQL batches and RPC calls of sp_executesql run in SQLite and come back as
' token streams; an error comes back as an ERROR token.
Public Class TdsSession
    Private Const PreLogin As Byte = 18, Login7 As Byte = 16, SqlBatch As Byte = 1, Rpc As Byte = 3
    Private Const Done As Byte = &HFD, DoneProc As Byte = &HFE, DoneInProc As Byte = &HFF
    Private Shared ReadOnly Collation As Byte() = {9, 4, &HD0, 0, &H34}

    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly user, password, dataFolder As String
    Private packetSize As Integer = 4096
    Private database As DbConnection

    Public Sub New(client As TcpClient, user As String, password As String, dataFolder As String)
        Me.client = client
        Me.stream = client.GetStream()
        Me.user = user
        Me.password = password
        Me.dataFolder = dataFolder
    End Sub

    ''' <summary>Answers the client's messages until it closes the connection or its login fails.</summary>
    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim message = ReadMessage(type)
                Select Case type
                    Case PreLogin
                        Send(PreLoginResponse())
                    Case Login7
                        If Not Login(message) Then Exit Do
                    Case SqlBatch, Rpc
                        Try
                            If type = Rpc Then
                                Send(ExecuteRpc(message))
                            Else
                                Dim headers = BitConverter.ToInt32(message, 0)
                                Send(Execute(Encoding.Unicode.GetString(message, headers, message.Length - headers), New Dictionary(Of String, Object), Done, Done))
                            End If
                        Catch ex As Exception
                            ' Every failure of a batch or RPC, whatever its cause, comes back as
                            ' error 50000 at severity 16 carrying the .NET exception's message,
                            ' whereas SQL Server sends each error's own number, severity and text.
                            Send(Failure(50000, 16, ex.Message))
                        End Try
                End Select
            Loop
        Catch ex As IOException
            ' the client closed the connection
        Finally
            client.Close()
            If database IsNot Nothing Then database.Close()
        End Try
    End Sub

    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            ReadExactly(header)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            ReadExactly(body)
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    Private Sub ReadExactly(buffer As Byte())
        Dim count = 0
        While count < buffer.Length
            Dim read = stream.Read(buffer, count, buffer.Length - count)
            If read = 0 Then Throw New EndOfStreamException()
            count += read
        End While
    End Sub

    ''' <summary>Sends a token stream as tabular result packets of the agreed packet size.</summary>
    Private Sub Send(tokens As Byte())
        Dim offset = 0, packetId = 1
        Do
            Dim size = Math.Min(packetSize - 8, tokens.Length - offset)
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(offset + size = tokens.Length, 1, 0)
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And 255)
            packet(6) = CByte(packetId And 255)
            Array.Copy(tokens, offset, packet, 8, size)
            stream.Write(packet, 0, packet.Length)
            offset += size
            packetId += 1
        Loop Until offset = tokens.Length
    End Sub

    Private Shared Function Build(write As Action(Of BinaryWriter)) As Byte()
        Dim buffer As New MemoryStream
        Using writer As New BinaryWriter(buffer)
            write(writer)
        End Using
        Return buffer.ToArray()
    End Function

    ''' <summary>The options VERSION, ENCRYPTION (not supported), INSTOPT, THREADID and MARS, then their data.</summary>
    Private Shared Function PreLoginResponse() As Byte()
        Dim data As Byte()() = {New Byte() {11, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Return Build(
            Sub(w)
                Dim offset = data.Length * 5 + 1
                For i = 0 To data.Length - 1
                    w.Write(CByte(i))
                    w.Write(New Byte() {CByte(offset >> 8), CByte(offset And 255), 0, CByte(data(i).Length)})
                    offset += data(i).Length
                Next
                w.Write(CByte(255))
                For Each item In data
                    w.Write(item)
                Next
            End Sub)
    End Function

    ''' <summary>
    ''' Checks the login's user and password, then loads the script of the database it names into an
    ''' in-memory SQLite database. False when the login is refused.
    ''' </summary>
    Private Function Login(message As Byte()) As Boolean
        Dim loginUser = LoginField(message, 40, False)
        Dim name = LoginField(message, 68, False)
        Dim script = Path.Combine(dataFolder, name & ".sql")
        If loginUser <> user OrElse LoginField(message, 44, True) <> password Then
            Send(Failure(18456, 14, "Login failed for user '" & loginUser & "'."))
            Return False
        End If
        If name = "" OrElse Not File.Exists(script) Then
            Send(Failure(4060, 11, "Cannot open database """ & name & """ requested by the login. The login failed."))
            Return False
        End If
        ' The database is an in-memory SQLite copy loaded afresh from the script at each login and
        ' dropped when the connection closes, so nothing one connection writes is seen by another
        ' or kept, unlike SQL Server.
        database = DbProviderFactories.GetFactory("Mono.Data.Sqlite").CreateConnection()
        database.ConnectionString = "Data Source=:memory:"
        database.Open()
        Using load = database.CreateCommand()
            load.CommandText = File.ReadAllText(script)
            load.ExecuteNonQuery()
        End Using
        Dim requestedSize = BitConverter.ToInt32(message, 8)
        Send(Build(
            Sub(w)
                WriteEnvChange(w, 1, name)
                WriteEnvChange(w, 4, requestedSize.ToString())
                w.Write(New Byte() {&HE3, 8, 0, 7, 5})
                w.Write(Collation)
                w.Write(CByte(0))
                Const ProgramName = "SQL Server stand-in"
                w.Write(New Byte() {&HAD, CByte(10 + ProgramName.Length * 2), 0, 1, &H74, 0, 0, 4})
                WriteBVarChar(w, ProgramName)
                w.Write(New Byte() {11, 0, 0, 0})
                WriteDone(w, Done, 0, 0)
            End Sub))
        packetSize = requestedSize
        Return True
    End Function

    ''' <summary>A text field of LOGIN7, found by its offset and length at the given place; the password is obfuscated.</summary>
    Private Shared Function LoginField(message As Byte(), at As Integer, obfuscated As Boolean) As String
        Dim bytes(BitConverter.ToUInt16(message, at + 2) * 2 - 1) As Byte
        Array.Copy(message, BitConverter.ToUInt16(message, at), bytes, 0, bytes.Length)
        If obfuscated Then
            For i = 0 To bytes.Length - 1
                Dim swapped = bytes(i) Xor &HA5
                bytes(i) = CByte(((swapped << 4) Or (swapped >> 4)) And 255)
            Next
        End If
        Return Encoding.Unicode.GetString(bytes)
    End Function

    ''' <summary>An RPC call of sp_executesql: the statement, the declarations, then the parameters' values.</summary>
    Private Function ExecuteRpc(message As Byte()) As Byte()
        Dim at = BitConverter.ToInt32(message, 0)
        Dim nameLength As Integer = BitConverter.ToUInt16(message, at)
        Dim procedure = If(nameLength = &HFFFF, "#" & BitConverter.ToUInt16(message, at + 2), Encoding.Unicode.GetString(message, at + 2, nameLength * 2))
        at += If(nameLength = &HFFFF, 4, 2 + nameLength * 2) + 2
        ' Only sp_executesql can be called; any other procedure is refused even if it exists,
        ' whereas SQL Server would run it.
        If procedure <> "#10" AndAlso procedure <> "sp_executesql" Then
            Throw New NotSupportedException("Could not find stored procedure '" & procedure & "'.")
        End If
        Dim values As New List(Of KeyValuePair(Of String, Object))
        While at < message.Length
            Dim name = Encoding.Unicode.GetString(message, at + 1, message(at) * 2)
            at += 1 + message(at) * 2 + 1
            values.Add(New KeyValuePair(Of String, Object)(name, ReadValue(message, at)))
        End While
        Return Execute(CStr(values(0).Value), values.Skip(2).ToDictionary(Function(p) p.Key, Function(p) p.Value), DoneInProc, DoneProc)
    End Function

    ''' <summary>One parameter value of type NVARCHAR, or DATETIME as the text 'yyyy-MM-dd HH:mm:ss'.</summary>
    Private Shared Function ReadValue(message As Byte(), ByRef at As Integer) As Object
        ' Only NVARCHAR and DATETIME parameters are accepted, and a DATETIME reaches SQLite as
        ' text; SQL Server takes every parameter type and keeps datetimes as dates.
        Select Case message(at)
            Case &HE7
                ' maximum length, collation, then the length and the text
                Dim length As Integer = BitConverter.ToUInt16(message, at + 8)
                at += 10
                If length = &HFFFF Then Return DBNull.Value
                at += length
                Return Encoding.Unicode.GetString(message, at - length, length)
            Case &H6F
                ' maximum length, then the length, the days since 1900 and the 1/300 seconds
                Dim length = message(at + 2)
                at += 3 + length
                If length = 0 Then Return DBNull.Value
                Dim value = New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(message, at - 8)).AddTicks(BitConverter.ToUInt32(message, at - 4) * 100000L \ 3)
                Return value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            Case Else
                Throw New NotSupportedException("Parameter type " & message(at) & " is not supported.")
        End Select
    End Function

    ''' <summary>Runs the statements in SQLite, with CONVERT(VARCHAR(10), x, 101) rewritten as SQLite's strftime.</summary>
    Private Function Execute(statement As String, parameters As Dictionary(Of String, Object), resultDone As Byte, finalDone As Byte) As Byte()
        Using command = database.CreateCommand()
            ' This CONVERT form is the only T-SQL rewritten here; any other statement goes to
            ' SQLite unchanged and runs or fails as SQLite handles it, not as SQL Server would.
            command.CommandText = Regex.Replace(statement, "CONVERT\s*\(\s*VARCHAR\s*\(\s*10\s*\)\s*,\s*(.+?)\s*,\s*101\s*\)", "strftime('%m/%d/%Y', $1)", RegexOptions.IgnoreCase)
            For Each value In parameters
                Dim parameter = command.CreateParameter()
                parameter.ParameterName = value.Key
                parameter.Value = value.Value
                command.Parameters.Add(parameter)
            Next
            Using reader = command.ExecuteReader()
                Return Build(
                    Sub(w)
                        Do
                            If reader.FieldCount > 0 Then WriteResult(w, reader, resultDone)
                        Loop While reader.NextResult()
                        WriteDone(w, finalDone, If(reader.RecordsAffected < 0, 0, &H10), Math.Max(reader.RecordsAffected, 0))
                    End Sub)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Sends a result set typed from the values SQLite gives back: Byte as tinyint, Int32 as int, Int64
    ''' as bigint, Decimal as decimal (of the declared precision and scale where the column has them),
    ''' anything else as nvarchar, and NULL where a value is missing.
    ''' </summary>
    Private Shared Sub WriteResult(w As BinaryWriter, reader As DbDataReader, resultDone As Byte)
        Dim rows As New List(Of Object())
        While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        End While
        Dim types(reader.FieldCount - 1) As Type, scales(reader.FieldCount - 1) As Integer
        w.Write(CByte(&H81))
        w.Write(CUShort(reader.FieldCount))
        For i = 0 To reader.FieldCount - 1
            Dim column = i
            Dim sample = rows.Select(Function(r) r(column)).FirstOrDefault(Function(v) Not IsDBNull(v))
            ' Column types come from the first non-null value rather than the declared type, so a
            ' column that is empty or all NULL goes out as nvarchar; SQL Server describes each
            ' column by its declared type.
            types(i) = If(sample Is Nothing, GetType(String), sample.GetType())
            w.Write(0)
            w.Write(CUShort(1))
            Select Case Type.GetTypeCode(types(i))
                Case TypeCode.Byte, TypeCode.Int32, TypeCode.Int64
                    w.Write(New Byte() {&H26, CByte(Marshal.SizeOf(types(i)))})
                Case TypeCode.Decimal
                    Dim declared = Regex.Match(reader.GetDataTypeName(i), "\((\d+)\s*,\s*(\d+)\)")
                    scales(i) = If(declared.Success, CInt(declared.Groups(2).Value), rows.Max(Function(r) If(IsDBNull(r(column)), 0, (Decimal.GetBits(r(column))(3) >> 16) And 255)))
                    w.Write(New Byte() {&H6A, 17, CByte(If(declared.Success, declared.Groups(1).Value, 38)), CByte(scales(i))})
                Case Else
                    w.Write(New Byte() {&HE7, &H40, &H1F})
                    w.Write(Collation)
            End Select
            WriteBVarChar(w, reader.GetName(i))
        Next
        For Each row In rows
            w.Write(CByte(&HD1))
            For i = 0 To row.Length - 1
                WriteValue(w, types(i), scales(i), row(i))
            Next
        Next
        WriteDone(w, resultDone, &H11, rows.Count)
    End Sub

    Private Shared Sub WriteValue(w As BinaryWriter, type As Type, scale As Integer, value As Object)
        Select Case Type.GetTypeCode(type)
            Case TypeCode.Byte, TypeCode.Int32, TypeCode.Int64
                If IsDBNull(value) Then
                    w.Write(CByte(0))
                Else
                    w.Write(CByte(Marshal.SizeOf(type)))
                    w.Write(BitConverter.GetBytes(CLng(value)), 0, Marshal.SizeOf(type))
                End If
            Case TypeCode.Decimal
                If IsDBNull(value) Then
                    w.Write(CByte(0))
                Else
                    Dim bits = Decimal.GetBits(Decimal.Truncate(Math.Abs(Decimal.Round(CDec(value), scale)) * CDec(10 ^ scale)))
                    w.Write(New Byte() {17, CByte(If(CDec(value) < 0, 0, 1))})
                    w.Write(bits(0))
                    w.Write(bits(1))
                    w.Write(bits(2))
                    w.Write(0)
                End If
            Case Else
                If IsDBNull(value) Then
                    w.Write(UShort.MaxValue)
                Else
                    Dim text = Encoding.Unicode.GetBytes(Convert.ToString(value, CultureInfo.InvariantCulture))
                    w.Write(CUShort(text.Length))
                    w.Write(text)
                End If
        End Select
    End Sub

    ''' <summary>An ERROR token and a DONE token that marks the error.</summary>
    Private Shared Function Failure(number As Integer, severity As Byte, text As String) As Byte()
        Return Build(
            Sub(w)
                w.Write(CByte(&HAA))
                w.Write(CUShort(14 + text.Length * 2))
                w.Write(number)
                w.Write(New Byte() {1, severity})
                w.Write(CUShort(text.Length))
                w.Write(Encoding.Unicode.GetBytes(text))
                w.Write(New Byte() {0, 0, 0, 0, 0, 0})
                WriteDone(w, Done, 2, 0)
            End Sub)
    End Function

    Private Shared Sub WriteEnvChange(w As BinaryWriter, type As Byte, value As String)
        w.Write(CByte(&HE3))
        w.Write(CUShort(3 + value.Length * 2))
        w.Write(type)
        WriteBVarChar(w, value)
        w.Write(CByte(0))
    End Sub

    Private Shared Sub WriteBVarChar(w As BinaryWriter, text As String)
        w.Write(CByte(text.Length))
        w.Write(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Shared Sub WriteDone(w As BinaryWriter, token As Byte, status As Integer, count As Long)
        w.Write(token)
        w.Write(CUShort(status))
        w.Write(CUShort(0))
        w.Write(count)
    End Sub
End Class
