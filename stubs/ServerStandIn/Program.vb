' Stand-in for the company's servers, which can't be had here: a SQL Server that runs the forms'
' SQL on a SQLite file (TdsSession.vb), and a web server that answers any GET with a short page.
' Usage: ServerStandIn [sql port, 1433] [web port, 8080] [SQLite file, pelrilin.db]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Microsoft.Data.Sqlite

Module Program

    Friend ConnectionString As String

    Sub Main(ByVal args As String())
        Dim sqlPort As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        Dim webPort As Integer = If(args.Length > 1, CInt(args(1)), 8080)
        Dim databaseFile As String = If(args.Length > 2, args(2), "pelrilin.db")
        Dim isNew As Boolean = Not File.Exists(databaseFile)
        ConnectionString = "Data Source=" & databaseFile
        If isNew Then
            Using connection As New SqliteConnection(ConnectionString)
                connection.Open()
                Using command As SqliteCommand = connection.CreateCommand()
                    command.CommandText = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "schema.sql"))
                    command.ExecuteNonQuery()
                End Using
            End Using
        End If
        Dim web As New TcpListener(IPAddress.Loopback, webPort)
        Dim sql As New TcpListener(IPAddress.Loopback, sqlPort)
        web.Start()
        sql.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:{0}, web on 127.0.0.1:{1}, data in {2}", sqlPort, webPort, databaseFile)
        Dim webThread As New Thread(Sub() Serve(web, AddressOf AnswerWeb))
        webThread.IsBackground = True
        webThread.Start()
        Serve(sql, AddressOf TdsSession.Run)
    End Sub

    ' Each connection gets a thread of its own.
    Private Sub Serve(ByVal listener As TcpListener, ByVal handler As Action(Of NetworkStream))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim worker As New Thread(
                Sub()
                    Try
                        handler(client.GetStream())
                    Catch ex As IOException
                    Finally
                        client.Close()
                    End Try
                End Sub)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Private Sub AnswerWeb(ByVal stream As NetworkStream)
        Dim reader As New StreamReader(stream, Encoding.ASCII)
        Dim line As String = reader.ReadLine()
        ' Only the request line and headers are read, up to the blank line, and any body is left
        ' unread, so the method and path never change the answer.
        Do While Not String.IsNullOrEmpty(line)
            line = reader.ReadLine()
        Loop
        ' Unlike a real web server, which answers by path, this one sends the same 200 page to
        ' every request and then closes the connection.
        Dim page As Byte() = Encoding.UTF8.GetBytes("<html><head><title>Ez Delivery</title></head><body>Not Scanned</body></html>")
        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/html; charset=utf-8" & vbCrLf &
            "Content-Length: " & page.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(page, 0, page.Length)
    End Sub

End Module
