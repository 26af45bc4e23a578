' Stand-in for Microsoft SQL Server, which cannot be had here. It listens on 127.0.0.1 (port from
' the command line, default 1433) and speaks the part of TDS 7.4 that the program's SqlClient uses:
' PRELOGIN without encryption, LOGIN7 (any login is accepted), SQL batches and RPC sp_executesql
' with int and nvarchar parameters. The SQL is handed on unchanged to SQLite, in out/receipt.db
' below the working directory, which is created from ../src/receipt.sql when it is missing
' (stubs/start.sh starts the stand-in in stubs/).
Module Program
    Private Const DatabaseFile As String = "out/receipt.db"
    Private Const SchemaFile As String = "../src/receipt.sql"

    ' Packet types
    Private Const SqlBatch As Byte = 1
    Private Const Rpc As Byte = 3
    Private Const Reply As Byte = 4
    Private Const Login7 As Byte = 16
    Private Const PreLogin As Byte = 18

    ' Tokens
    Private Const ColMetadata As Byte = &H81
    Private Const RowToken As Byte = &HD1
    Private Const ErrorToken As Byte = &HAA
    Private Const LoginAck As Byte = &HAD
    Private Const EnvChange As Byte = &HE3
    Private Const Done As Byte = &HFD
    Private Const DoneProc As Byte = &HFE
    Private Const DoneInProc As Byte = &HFF

    ' Done status bits, and the command of a result set
    Private Const DoneMore As Short = 1
    Private Const DoneError As Short = 2
    Private Const DoneCount As Short = &H10
    Private Const SelectCommand As Short = &HC1

    ' Data types
    Private Const IntN As Byte = &H26
    Private Const NVarChar As Byte = &HE7

    ' Latin1_General_CI_AS: locale 1033 with its comparison flags, sort id 52 (code page 1252)
    Private ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 1433)
        Dim connectionString = "Data Source=" & DatabaseFile
        If Not File.Exists(DatabaseFile) Then
            Using db As New SqliteConnection(connectionString), create = db.CreateCommand()
                db.Open()
                create.CommandText = File.ReadAllText(SchemaFile)
                create.ExecuteNonQuery()
            End Using
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1," & port)
        Do
            Dim client = listener.AcceptTcpClient()
            Dim session As New Thread(Sub() Serve(client, connectionString)) With {.IsBackground = True}
            session.Start()
        Loop
    End Sub

    ''' <summary>Answers one client's messages until it closes the connection.</summary>
    Private Sub Serve(client As TcpClient, connectionString As String)
        Using stream = client.GetStream(), db As New SqliteConnection(connectionString)
            db.Open()
            Dim packetSize = 4096
            Do
                Dim type As Byte
                Dim message As Byte()
                Try
                    message = ReadMessage(stream, type)
                Catch ex As IOException
                    Exit Do
                End Try
                Dim replyBuffer As New MemoryStream
                Dim w As New BinaryWriter(replyBuffer)
                Try
                    ' Packet types not handled below, such as an attention (cancel) or a
                    ' transaction manager request from BeginTransaction, get an empty reply here,
                    ' while SQL Server answers each of them.
                    Select Case type
                        Case PreLogin
                            ' VERSION (6 bytes at 11): 11.0; ENCRYPTION (1 byte at 17): not supported
                            w.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 11, 0, 0, 0, 0, 0, 2})
                        Case Login7
                            packetSize = BitConverter.ToInt32(message, 8)
                            WriteLogin(w, packetSize)
                        Case SqlBatch
                            Dim headers = BitConverter.ToInt32(message, 0)
                            Execute(db, w, Encoding.Unicode.GetString(message, headers, message.Length - headers), {}, Done, Done)
                        Case Rpc
                            ExecuteSql(db, w, message)
                    End Select
                Catch ex As Exception
                    replyBuffer.SetLength(0)
                    ' Every failure, SQLite's included, goes out as error number 50000, state 1,
                    ' class 16 with the exception's message, whereas SQL Server sends its own
                    ' error number and severity.
                    WriteError(w, ex.Message)
                    WriteDone(w, If(type = Rpc, DoneProc, Done), DoneError, 0, 0)
                End Try
                SendMessage(stream, replyBuffer.ToArray(), packetSize)
            Loop
        End Using
    End Sub

    ''' <summary>Reads the packets of one message.</summary>
    Private Function ReadMessage(stream As Stream, ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Dim header(7) As Byte
        Do
            stream.ReadExactly(header, 0, 8)
            type = header(0)
            Dim body(header(2) * 256 + header(3) - 9) As Byte
            stream.ReadExactly(body, 0, body.Length)
            message.Write(body, 0, body.Length)
        Loop Until (header(1) And 1) = 1
        Return message.ToArray()
    End Function

    ''' <summary>Sends a reply in packets of at most the negotiated size, the last marked end of message.</summary>
    Private Sub SendMessage(stream As Stream, message As Byte(), packetSize As Integer)
        Dim offset = 0
        Dim packetId = 1
        Do
            Dim length = Math.Min(packetSize - 8, message.Length - offset)
            Dim last = offset + length = message.Length
            Dim total = length + 8
            stream.Write(New Byte() {Reply, If(last, 1, 0), total \ 256, total Mod 256, 0, 0, packetId Mod 256, 0}, 0, 8)
            stream.Write(message, offset, length)
            offset += length
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub WriteLogin(w As BinaryWriter, packetSize As Integer)
        WriteEnvChange(w, 1, "master")
        WriteEnvChange(w, 4, packetSize.ToString())
        w.Write(EnvChange)
        w.Write(CShort(3 + Collation.Length))
        w.Write(CByte(7))
        w.Write(CByte(Collation.Length))
        w.Write(Collation)
        w.Write(CByte(0))
        Dim serverName = "SQL Server stand-in"
        w.Write(LoginAck)
        w.Write(CShort(10 + serverName.Length * 2))
        w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, 4})
        WriteBVarChar(w, serverName)
        w.Write(New Byte() {11, 0, 0, 0})
        WriteDone(w, Done, 0, 0, 0)
    End Sub

    Private Sub WriteEnvChange(w As BinaryWriter, type As Byte, value As String)
        w.Write(EnvChange)
        w.Write(CShort(3 + value.Length * 2))
        w.Write(type)
        WriteBVarChar(w, value)
        WriteBVarChar(w, "")
    End Sub

    Private Sub WriteBVarChar(w As BinaryWriter, value As String)
        w.Write(CByte(value.Length))
        w.Write(Encoding.Unicode.GetBytes(value))
    End Sub

    Private Sub WriteDone(w As BinaryWriter, token As Byte, status As Short, command As Short, count As Long)
        w.Write(token)
        w.Write(status)
        w.Write(command)
        w.Write(count)
    End Sub

    Private Sub WriteError(w As BinaryWriter, message As String)
        w.Write(ErrorToken)
        w.Write(CShort(14 + message.Length * 2))
        w.Write(50000)
        w.Write(CByte(1))
        w.Write(CByte(16))
        w.Write(CShort(message.Length))
        w.Write(Encoding.Unicode.GetBytes(message))
        WriteBVarChar(w, "")
        WriteBVarChar(w, "")
        w.Write(1)
    End Sub

    ''' <summary>
    ''' RPC sp_executesql, the only procedure that SqlClient calls for a command with parameters: the
    ''' statement, the parameters' declarations, then the parameters by name.
    ''' </summary>
    Private Sub ExecuteSql(db As SqliteConnection, w As BinaryWriter, message As Byte())
        Dim r As New BinaryReader(New MemoryStream(message))
        r.ReadBytes(r.ReadInt32() - 4)
        Dim procedureName = r.ReadUInt16()
        ' Whichever procedure is called, by name or by id, is treated as sp_executesql. The first
        ' parameter is taken as the SQL, and the second, the declarations, is dropped, so
        ' parameter types are not checked against them as SQL Server does.
        r.ReadBytes(If(procedureName = &HFFFF, 2, procedureName * 2) + 2)
        Dim parameters As New List(Of KeyValuePair(Of String, Object))
        Do While r.BaseStream.Position < message.Length
            Dim name = Encoding.Unicode.GetString(r.ReadBytes(r.ReadByte() * 2))
            r.ReadByte()
            parameters.Add(New KeyValuePair(Of String, Object)(name, ReadValue(r)))
        Loop
        Execute(db, w, CStr(parameters(0).Value), parameters.Skip(2), DoneInProc, DoneProc)
    End Sub

    Private Function ReadValue(r As BinaryReader) As Object
        Select Case r.ReadByte()
            Case IntN
                r.ReadByte()
                Select Case r.ReadByte()
                    Case 0
                        Return DBNull.Value
                    Case 1
                        Return r.ReadByte()
                    Case 2
                        Return r.ReadInt16()
                    Case 4
                        Return r.ReadInt32()
                    Case Else
                        Return r.ReadInt64()
                End Select
            Case NVarChar
                Dim maxLength = r.ReadUInt16()
                r.ReadBytes(Collation.Length)
                If maxLength < &HFFFF Then
                    Dim length = r.ReadUInt16()
                    Return If(length = &HFFFF, DBNull.Value, CObj(Encoding.Unicode.GetString(r.ReadBytes(length))))
                End If
                ' nvarchar(max) comes in chunks (PLP): total length, then chunks until an empty one
                If r.ReadUInt64() = UInt64.MaxValue Then Return DBNull.Value
                Dim text As New MemoryStream
                Do
                    Dim chunk = r.ReadInt32()
                    If chunk = 0 Then Exit Do
                    text.Write(r.ReadBytes(chunk), 0, chunk)
                Loop
                Return Encoding.Unicode.GetString(text.ToArray())
            Case Else
                Throw New NotSupportedException("The SQL Server stand-in takes int and nvarchar parameters only.")
        End Select
    End Function

    ''' <summary>
    ''' Runs the SQL in SQLite and writes its result sets, or the count of rows it changed, each closed
    ''' by the token inner, and then the token last.
    ''' </summary>
    Private Sub Execute(db As SqliteConnection, w As BinaryWriter, sql As String, parameters As IEnumerable(Of KeyValuePair(Of String, Object)), inner As Byte, last As Byte)
        Using command = db.CreateCommand()
            command.CommandText = sql
            For Each parameter In parameters
                command.Parameters.AddWithValue(parameter.Key, parameter.Value)
            Next
            Using reader = command.ExecuteReader()
                If reader.FieldCount = 0 Then
                    ' A batch of statements without a result set gets one DONE carrying SQLite's
                    ' total of changed rows, where SQL Server sends one DONE per statement.
                    WriteDone(w, inner, DoneCount Or DoneMore, 0, reader.RecordsAffected)
                Else
                    Do
                        WriteResult(w, reader, inner)
                    Loop While reader.NextResult()
                End If
            End Using
        End Using
        WriteDone(w, last, 0, 0, 0)
    End Sub

    ''' <summary>Integers go out as INT, other values as NVARCHAR(MAX), NULL as NULL.</summary>
    Private Sub WriteResult(w As BinaryWriter, reader As SqliteDataReader, inner As Byte)
        Dim rows As New List(Of Object())
        Do While reader.Read()
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        Loop
        Dim isInt(reader.FieldCount - 1) As Boolean
        w.Write(ColMetadata)
        w.Write(CShort(reader.FieldCount))
        For column = 0 To reader.FieldCount - 1
            Dim index = column
            Dim values = rows.Select(Function(row) row(index)).Where(Function(value) Not IsDBNull(value)).ToList()
            ' Column types come from the values returned, not from the table as in SQL Server. A
            ' column that is NULL throughout, or a result with no rows, is described as
            ' nvarchar(max), and floats and other non-integers arrive as text.
            isInt(column) = values.Count > 0 AndAlso values.All(Function(value) TypeOf value Is Long)
            w.Write(0)
            w.Write(CShort(1))
            If isInt(column) Then
                w.Write(New Byte() {IntN, 4})
            Else
                w.Write(NVarChar)
                w.Write(UShort.MaxValue)
                w.Write(Collation)
            End If
            WriteBVarChar(w, reader.GetName(column))
        Next
        For Each row In rows
            w.Write(RowToken)
            For column = 0 To row.Length - 1
                If isInt(column) Then
                    If IsDBNull(row(column)) Then
                        w.Write(CByte(0))
                    Else
                        w.Write(CByte(4))
                        w.Write(CInt(row(column)))
                    End If
                ElseIf IsDBNull(row(column)) Then
                    w.Write(UInt64.MaxValue)
                Else
                    Dim text = Encoding.Unicode.GetBytes(Convert.ToString(row(column), Globalization.CultureInfo.InvariantCulture))
                    w.Write(CLng(text.Length))
                    If text.Length > 0 Then
                        w.Write(text.Length)
                        w.Write(text)
                    End If
                    w.Write(0)
                End If
            Next
        Next
        WriteDone(w, inner, DoneCount Or DoneMore, SelectCommand, rows.Count)
    End Sub
End Module
