' Stand-in for the company's SQL Server: as much TDS 7.4 (MS-TDS) as the forms' SqlClient calls
' need. PRELOGIN answers that encryption is not supported, LOGIN7 takes any login, and RPC
' sp_executesql runs its statement text unchanged on SQLite.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Data.Sqlite

Friend Class TdsSession

    Private Const PreLogin As Byte = &H12, Login7 As Byte = &H10, Rpc As Byte = &H3, TabularResult As Byte = &H4
    Private Const DoneMore As Integer = &H1, DoneError As Integer = &H2, DoneCount As Integer = &H10
    ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly Stream As NetworkStream
    Private PacketSize As Integer = 4096

    Private Sub New(ByVal stream As NetworkStream)
        Me.Stream = stream
    End Sub

    Public Shared Sub Run(ByVal stream As NetworkStream)
        Dim session As New TdsSession(stream)
        Dim type As Byte
        Dim message As Byte() = session.ReadMessage(type)
        Do While message IsNot Nothing
            ' Messages of any other type, such as a SQL batch or an attention, get no answer here,
            ' while SQL Server answers a batch with its results and acknowledges an attention, so
            ' such a client gets no reply.
            Select Case type
                Case PreLogin : session.AnswerPreLogin()
                Case Login7 : session.AnswerLogin(message)
                Case Rpc : session.Execute(message)
            End Select
            message = session.ReadMessage(type)
        Loop
    End Sub

    ' One message: its packets up to the one marked end of message. Nothing when the client is gone.
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim body As New MemoryStream()
        Do
            Dim header As Byte() = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim data As Byte() = ReadExactly(header(2) * 256 + header(3) - 8)
            If data Is Nothing Then Return Nothing
            body.Write(data, 0, data.Length)
            If (header(1) And 1) = 1 Then Return body.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim done As Integer = 0
        Do While done < count
            Dim n As Integer = Stream.Read(buffer, done, count - done)
            If n = 0 Then Return Nothing
            done += n
        Loop
        Return buffer
    End Function

    Private Sub Send(ByVal payload As Byte())
        Dim offset As Integer = 0
        Dim packetId As Integer = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, payload.Length - offset)
            Dim last As Boolean = offset + size = payload.Length
            Dim length As Integer = size + 8
            Dim header As Byte() = {TabularResult, CByte(If(last, 1, 0)), CByte(length >> 8), CByte(length And &HFF), 0, 0, CByte(packetId And &HFF), 0}
            Stream.Write(header, 0, 8)
            Stream.Write(payload, offset, size)
            offset += size
            packetId += 1
            If last Then Exit Do
        Loop
    End Sub

    Private Sub AnswerPreLogin()
        ' Options VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID, MARS, then the terminator.
        Dim data As Byte()() = {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim table As New MemoryStream()
        Dim values As New MemoryStream()
        Dim offset As Integer = data.Length * 5 + 1
        For i As Integer = 0 To data.Length - 1
            table.Write(New Byte() {CByte(i), CByte(offset >> 8), CByte(offset And &HFF), 0, CByte(data(i).Length)}, 0, 5)
            values.Write(data(i), 0, data(i).Length)
            offset += data(i).Length
        Next
        table.WriteByte(&HFF)
        values.WriteTo(table)
        Send(table.ToArray())
    End Sub

    Private Sub AnswerLogin(ByVal login As Byte())
        Dim requested As Integer = BitConverter.ToInt32(login, 8)
        If requested >= 512 AndAlso requested <= 32767 Then PacketSize = requested
        Dim tokens As New TokenWriter()
        ' The database is always reported as ScannerDb, changed from master, whatever database the
        ' LOGIN7 message names; SQL Server changes to the database the login asks for.
        tokens.EnvChange(1, tokens.BVarChar("ScannerDb"), tokens.BVarChar("master"))
        tokens.EnvChange(7, tokens.BVarByte(Collation), tokens.BVarByte(New Byte() {}))
        tokens.EnvChange(4, tokens.BVarChar(CStr(PacketSize)), tokens.BVarChar(CStr(PacketSize)))
        Dim ack As New TokenWriter()
        ack.Bytes(New Byte() {1, &H74, 0, 0, 4})
        ack.Bytes(ack.BVarChar("Microsoft SQL Server"))
        ack.Bytes(New Byte() {15, 0, 7, 208})
        tokens.Token(&HAD, ack.ToArray())
        tokens.Done(&HFD, 0, 0, 0)
        Send(tokens.ToArray())
    End Sub

    ' An RPC is sp_executesql: the statement, the parameter declarations, then the named values.
    Private Sub Execute(ByVal message As Byte())
        Dim pos As Integer = BitConverter.ToInt32(message, 0)
        Dim text As String = Nothing
        Dim values As New Dictionary(Of String, String)
        Dim tokens As New TokenWriter()
        Try
            Dim nameLength As Integer = BitConverter.ToUInt16(message, pos)
            pos += If(nameLength = &HFFFF, 4, 2 + nameLength * 2) + 2
            Dim index As Integer = 0
            Do While pos < message.Length
                Dim name As String = Encoding.Unicode.GetString(message, pos + 1, message(pos) * 2)
                pos += 1 + message(pos) * 2
                Dim value As String = ReadValue(message, pos)
                If index = 0 Then text = value
                If index >= 2 Then values(name) = value
                index += 1
            Loop
            Dim count As Long = 0
            Dim isSelect As Boolean
            Using connection As New SqliteConnection(ConnectionString)
                connection.Open()
                Using command As SqliteCommand = connection.CreateCommand()
                    command.CommandText = text
                    For Each value As KeyValuePair(Of String, String) In values
                        command.Parameters.AddWithValue(value.Key, If(CObj(value.Value), DBNull.Value))
                    Next
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        isSelect = reader.FieldCount > 0
                        If isSelect Then
                            tokens.Columns(reader)
                            Do While reader.Read()
                                tokens.Row(reader)
                                count += 1
                            Loop
                        Else
                            count = reader.RecordsAffected
                        End If
                    End Using
                End Using
            End Using
            ' Every statement that returns no columns is reported with the same command code,
            ' &HC3, whereas SQL Server reports the kind of statement that ran.
            tokens.Done(&HFF, DoneMore Or DoneCount, If(isSelect, &HC1, &HC3), count)
            tokens.Token(&H79, BitConverter.GetBytes(0), False)
            tokens.Done(&HFE, 0, &HE0, 0)
        Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is NotSupportedException
            tokens = New TokenWriter()
            tokens.Error(ex.Message)
            tokens.Done(&HFE, DoneError, 0, 0)
        End Try
        Send(tokens.ToArray())
    End Sub

    ' A parameter's status and TYPE_INFO, then its value as text (Nothing for NULL). Only the
    ' NVARCHAR values up to 4000 characters that the forms send are taken.
    Private Shared Function ReadValue(ByVal message As Byte(), ByRef pos As Integer) As String
        Dim type As Byte = message(pos + 1)
        Dim maxLength As Integer = BitConverter.ToUInt16(message, pos + 2)
        If type <> &HE7 OrElse maxLength = &HFFFF Then Throw New NotSupportedException("Only NVARCHAR(4000) parameters are supported")
        pos += 9
        Dim length As Integer = BitConverter.ToUInt16(message, pos)
        pos += 2
        If length = &HFFFF Then Return Nothing
        pos += length
        Return Encoding.Unicode.GetString(message, pos - length, length)
    End Function

    Private Class TokenWriter
        Private ReadOnly Buffer As New MemoryStream()

        Public Function ToArray() As Byte()
            Return Buffer.ToArray()
        End Function

        Public Sub Bytes(ByVal data As Byte())
            Buffer.Write(data, 0, data.Length)
        End Sub

        Public Sub Word(ByVal value As Integer)
            Bytes(BitConverter.GetBytes(CUShort(value)))
        End Sub

        Public Function BVarChar(ByVal value As String) As Byte()
            Dim text As Byte() = Encoding.Unicode.GetBytes(value)
            Dim result(text.Length) As Byte
            result(0) = CByte(value.Length)
            text.CopyTo(result, 1)
            Return result
        End Function

        Public Function BVarByte(ByVal value As Byte()) As Byte()
            Dim result(value.Length) As Byte
            result(0) = CByte(value.Length)
            value.CopyTo(result, 1)
            Return result
        End Function

        ' A token with its data, behind a USHORT length where the token has one.
        Public Sub Token(ByVal type As Byte, ByVal data As Byte(), Optional ByVal withLength As Boolean = True)
            Buffer.WriteByte(type)
            If withLength Then Word(data.Length)
            Bytes(data)
        End Sub

        Public Sub EnvChange(ByVal type As Byte, ByVal newValue As Byte(), ByVal oldValue As Byte())
            Token(&HE3, New Byte() {type}.Concat(newValue).Concat(oldValue).ToArray())
        End Sub

        Public Sub Done(ByVal type As Byte, ByVal status As Integer, ByVal command As Integer, ByVal count As Long)
            Buffer.WriteByte(type)
            Word(status)
            Word(command)
            Bytes(BitConverter.GetBytes(count))
        End Sub

        Public Sub [Error](ByVal message As String)
            Dim data As New TokenWriter()
            ' The error number, state, class and line are fixed at 50000, 1, 16 and 1 for every
            ' failure, where SQL Server sends each error's own number and severity.
            data.Bytes(BitConverter.GetBytes(50000))
            data.Bytes(New Byte() {1, 16})
            data.Word(message.Length)
            data.Bytes(Encoding.Unicode.GetBytes(message))
            data.Bytes(BVarChar("ServerStandIn"))
            data.Bytes(BVarChar(""))
            data.Bytes(BitConverter.GetBytes(1))
            Token(&HAA, data.ToArray())
        End Sub

        ' Every column goes as a nullable NVARCHAR(4000).
        Public Sub Columns(ByVal reader As SqliteDataReader)
            Buffer.WriteByte(&H81)
            Word(reader.FieldCount)
            For i As Integer = 0 To reader.FieldCount - 1
                Bytes(BitConverter.GetBytes(0))
                Word(1)
                Buffer.WriteByte(&HE7)
                Word(8000)
                Bytes(Collation)
                Bytes(BVarChar(reader.GetName(i)))
            Next
        End Sub

        Public Sub Row(ByVal reader As SqliteDataReader)
            Buffer.WriteByte(&HD1)
            For i As Integer = 0 To reader.FieldCount - 1
                If reader.IsDBNull(i) Then
                    Word(&HFFFF)
                Else
                    Dim text As String = Convert.ToString(reader.GetValue(i), CultureInfo.InvariantCulture)
                    If text.Length > 4000 Then text = text.Substring(0, 4000)
                    Word(text.Length * 2)
                    Bytes(Encoding.Unicode.GetBytes(text))
                End If
            Next
        End Sub
    End Class

End Class
