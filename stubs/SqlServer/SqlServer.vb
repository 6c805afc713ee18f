' 这是 SQL Server 的替身（stand-in），不是程序的一部分。
' 它在 127.0.0.1 上以 TDS 回答 SqlClient，把收到的 SQL 交给内存中的 SQLite 执行。
' 用法：mono SqlServer.exe DATA.sql [PORT]
Public Module SqlServer
    Dim db As SqliteConnection

    Sub Main(ByVal args() As String)
        Serve(Listen(args(0), If(args.Length > 1, CInt(args(1)), 1433)))
    End Sub

    Public Sub Start(ByVal dataFile As String, ByVal port As Integer)
        Dim l = Listen(dataFile, port)
        Dim t As New Thread(Sub() Serve(l))
        t.IsBackground = True
        t.Start()
    End Sub

    Function Listen(ByVal dataFile As String, ByVal port As Integer) As TcpListener
        db = New SqliteConnection("Data Source=:memory:")
        db.Open()
        Run("attach database ':memory:' as tempdb; " & File.ReadAllText(dataFile), New MemoryStream)
        Dim l As New TcpListener(IPAddress.Loopback, port)
        l.Start()
        Return l
    End Function

    Sub Serve(ByVal l As TcpListener)
        Do
            Dim c = l.AcceptTcpClient()
            Dim t As New Thread(Sub() Client(c))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    Sub Client(ByVal c As TcpClient)
        Dim s = c.GetStream()
        Try
            Do
                Dim type As Byte, data As New MemoryStream, h(7) As Byte
                Do
                    ReadAll(s, h)
                    Dim part((h(2) * 256 + h(3)) - 9) As Byte
                    ReadAll(s, part)
                    type = h(0)
                    data.Write(part, 0, part.Length)
                Loop Until (h(1) And 1) = 1
                Dim r As New MemoryStream
                Select Case type
                    Case &H12
                        r.Write(New Byte() {0, 0, 11, 0, 6, 1, 0, 17, 0, 1, &HFF, 15, 0, 0, 0, 0, 0, 2}, 0, 18)
                    ' Any login is accepted without checking the user or password, unlike SQL
                    ' Server, which rejects unknown credentials.
                    Case &H10
                        Dim w As New BinaryWriter(r)
                        w.Write(CByte(&HAD))
                        w.Write(CUShort(1 + 4 + 1 + 18 + 4))
                        w.Write(New Byte() {1, &H74, 0, 0, 4})
                        BVarChar(w, "SqlServer")
                        w.Write(New Byte() {15, 0, 0, 0})
                        Done(w, 0, 0)
                    Case 1
                        Dim b = data.ToArray()
                        Dim skip = BitConverter.ToInt32(b, 0)
                        Run(Encoding.Unicode.GetString(b, skip, b.Length - skip), r)
                    ' Other request types, such as RPC calls, get an empty DONE and nothing runs,
                    ' whereas SQL Server would execute them.
                    Case Else
                        Done(New BinaryWriter(r), 0, 0)
                End Select
                Send(s, r.ToArray())
            Loop
        Catch ex As Exception
            c.Close()
        End Try
    End Sub

    Sub ReadAll(ByVal s As Stream, ByVal buf() As Byte)
        Dim n = 0
        Do While n < buf.Length
            Dim k = s.Read(buf, n, buf.Length - n)
            If k = 0 Then Throw New EndOfStreamException
            n += k
        Loop
    End Sub

    Sub Send(ByVal s As Stream, ByVal data() As Byte)
        Dim pos = 0
        Do
            Dim n = Math.Min(data.Length - pos, 4088)
            Dim len = n + 8
            Dim last = If(pos + n = data.Length, 1, 0)
            s.Write(New Byte() {4, CByte(last), CByte(len \ 256), CByte(len Mod 256), 0, 0, 1, 0}, 0, 8)
            s.Write(data, pos, n)
            pos += n
        Loop Until pos = data.Length
    End Sub

    '运行一批 SQL，把结果（或错误）写成 TDS 记号
    Sub Run(ByVal sql As String, ByVal r As MemoryStream)
        Dim w As New BinaryWriter(r)
        ' The batch runs on SQLite, not T-SQL, after "name.." is cut to "name.", so T-SQL-only
        ' syntax fails here even where SQL Server would accept it.
        sql = Regex.Replace(sql, "(\w)\.\.", "$1.")
        SyncLock db
            Try
                Using cmd As New SqliteCommand(sql, db), rd = cmd.ExecuteReader()
                    Dim rows = 0, isInt(rd.FieldCount - 1) As Boolean
                    If rd.FieldCount > 0 Then
                        w.Write(CByte(&H81))
                        w.Write(CUShort(rd.FieldCount))
                        For i = 0 To rd.FieldCount - 1
                            w.Write(0)
                            w.Write(CUShort(1))
                            ' Only integer columns stay numeric, as 8-byte integers; every other
                            ' type, including REAL, comes back as text, unlike SQL Server, which
                            ' keeps each column's type.
                            Select Case Type.GetTypeCode(rd.GetFieldType(i))
                                Case TypeCode.SByte To TypeCode.UInt64
                                    isInt(i) = True
                                    w.Write(New Byte() {&H26, 8})
                                Case Else
                                    w.Write(CByte(&HE7))
                                    w.Write(CUShort(8000))
                                    w.Write(New Byte() {9, 4, &HD0, 0, &H34})
                            End Select
                            BVarChar(w, rd.GetName(i))
                        Next
                        Do While rd.Read()
                            rows += 1
                            w.Write(CByte(&HD1))
                            For i = 0 To rd.FieldCount - 1
                                If rd.IsDBNull(i) Then
                                    w.Write(If(isInt(i), New Byte() {0}, New Byte() {&HFF, &HFF}))
                                ElseIf isInt(i) Then
                                    w.Write(CByte(8))
                                    w.Write(Convert.ToInt64(rd.GetValue(i)))
                                Else
                                    Dim v = Encoding.Unicode.GetBytes(Convert.ToString(rd.GetValue(i)))
                                    w.Write(CUShort(v.Length))
                                    w.Write(v)
                                End If
                            Next
                        Loop
                    End If
                    Do While rd.NextResult()
                    Loop
                    Done(w, &H10, If(isInt.Length > 0, rows, Math.Max(rd.RecordsAffected, 0)))
                End Using
            Catch ex As Exception
                r.SetLength(0)
                Dim msg = Encoding.Unicode.GetBytes(ex.Message)
                w.Write(CByte(&HAA))
                w.Write(CUShort(4 + 1 + 1 + 2 + msg.Length + 1 + 18 + 1 + 4))
                ' Every error is reported as number 50000, severity 16, with SQLite's message,
                ' unlike SQL Server, which sends the real error number.
                w.Write(50000)
                w.Write(New Byte() {1, 16})
                w.Write(CUShort(ex.Message.Length))
                w.Write(msg)
                BVarChar(w, "SqlServer")
                BVarChar(w, "")
                w.Write(1)
                Done(w, 2, 0)
            End Try
        End SyncLock
        w.Flush()
    End Sub

    Sub BVarChar(ByVal w As BinaryWriter, ByVal s As String)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Sub Done(ByVal w As BinaryWriter, ByVal status As UShort, ByVal count As Long)
        w.Write(CByte(&HFD))
        w.Write(status)
        w.Write(CUShort(0))
        w.Write(count)
        w.Flush()
    End Sub
End Module
