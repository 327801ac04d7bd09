Imports System.Collections.Concurrent
Imports System.Configuration
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the SQL Server and web stand-in, started once; scans fed to the reader
''' stand-in as lines of standard input; the forms' messages pumped; message boxes answered.
''' </summary>
Public Module Harness

    Private ReadOnly Scans As New BlockingCollection(Of String)
    Public ReadOnly Messages As New List(Of String)
    Private Server As Process
    ''' <summary>A connection string to a port where no server listens.</summary>
    Public Const NoServer As String = "Data Source=127.0.0.1,9;Connect Timeout=2"

    Friend ReadOnly Property Settings As Global.pelrilin.My.MySettings
        Get
            Return Global.pelrilin.My.MySettings.Default
        End Get
    End Property

    ''' <summary>Called by each test class on the test's thread.</summary>
    Public Sub Prepare()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        ' A form that a failed test left open would take this test's scans too.
        For Each leftover As Form In Application.OpenForms.Cast(Of Form).ToArray()
            leftover.Close()
        Next
        If Server IsNot Nothing Then Return
        Console.SetIn(New ScanInput())
        ' Mono reads the settings from the host's own config, so the test's App.config is copied in.
        Dim section As ClientSettingsSection = CType(ConfigurationManager.GetSection("applicationSettings/pelrilin.My.MySettings"), ClientSettingsSection)
        For Each setting As SettingElement In section.Settings
            Settings(setting.Name) = setting.Value.ValueXml.InnerText
        Next
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "pelrilin.slnx"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim program As String = Directory.GetFiles(Path.Combine(root, "stubs", "ServerStandIn", "bin"), "ServerStandIn.dll", SearchOption.AllDirectories)(0)
        Dim database As String = Path.Combine(Path.GetTempPath(), "pelrilin-tests-" & Guid.NewGuid().ToString("N") & ".db")
        Server = Process.Start(New ProcessStartInfo("dotnet", """" & program & """ 1433 8080 """ & database & """") With {.UseShellExecute = False})
        AddHandler AppDomain.CurrentDomain.DomainUnload,
            Sub()
                Server.Kill()
                Server.WaitForExit()
                File.Delete(database)
            End Sub
        WaitFor(Function() Listening(1433) AndAlso Listening(8080))
        Dim answering As New Thread(AddressOf AnswerMessageBoxes)
        answering.IsBackground = True
        answering.Start()
    End Sub

    Private Function Listening(ByVal port As Integer) As Boolean
        Try
            Using client As New TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ' Records the text of each message box the forms show, and closes it on its own thread.
    Private Sub AnswerMessageBoxes()
        Do
            Thread.Sleep(50)
            For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If box.GetType().Name = "MessageBoxForm" AndAlso box.IsHandleCreated AndAlso box.Tag Is Nothing Then
                    box.Tag = "answered"
                    SyncLock Messages
                        Messages.Add(CStr(Field(box, "msgbox_text")))
                    End SyncLock
                    box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                End If
            Next
        Loop
    End Sub

    '''<summary>Runs the action with one setting changed, then puts the setting back.</summary>
    Public Sub WithSetting(ByVal name As String, ByVal value As String, ByVal action As Action)
        Dim kept As Object = Settings(name)
        Settings(name) = value
        Try
            action()
        Finally
            Settings(name) = kept
        End Try
    End Sub

    Public Sub Scan(ByVal barcode As String)
        Scans.Add(barcode)
    End Sub

    ''' <summary>Pumps the forms' messages until the condition holds, for 15 s at most.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(15)
        Do Until condition() OrElse DateTime.Now > deadline
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Public Sub PressEnter(ByVal form As Form)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {New KeyEventArgs(Keys.Enter)})
    End Sub

    Public Function OpenForms(Of T As Form)() As T()
        Return Application.OpenForms.OfType(Of T)().ToArray()
    End Function

    Public Function NewBarcode() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ''' <summary>Runs SQL on the stand-in, with the values as @p0, @p1 …; returns the rows.</summary>
    Public Function Sql(ByVal text As String, ParamArray values As String()) As List(Of String())
        Dim rows As New List(Of String())
        Using connection As New SqlConnection(Settings.ScannerConnectionString)
            Dim command As New SqlCommand(text, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            connection.Open()
            Using reader As SqlDataReader = command.ExecuteReader()
                Do While reader.Read()
                    Dim row(reader.FieldCount - 1) As String
                    For i As Integer = 0 To reader.FieldCount - 1
                        row(i) = CStr(reader(i))
                    Next
                    rows.Add(row)
                Loop
            End Using
        End Using
        Return rows
    End Function

    Public Sub AddDelivery(ByVal barcode As String)
        Sql("INSERT INTO livescannerdata (basedraw_id, drw, fulladdress, DeliveryDate, ServerTime, PedId, location) VALUES (@p0, '7', '100 Main St', '2026-12-14', '10:30', 'P-9', 'North lot')", barcode)
    End Sub

    '''<summary>Adds a delivery under a new barcode, scans it and waits for the lookup's draw.</summary>
    Public Function ScanDelivery(ByVal drawBox As TextBox) As String
        Dim barcode As String = NewBarcode()
        AddDelivery(barcode)
        Scan(barcode)
        Assert.True(WaitFor(Function() drawBox.Text <> ""))
        Return barcode
    End Function

    '''<summary>Adds a delivery with only a draw and a date, NULL elsewhere, and scans it.</summary>
    Public Function ScanNullColumns(ByVal drawBox As TextBox) As String
        Dim barcode As String = NewBarcode()
        Sql("INSERT INTO livescannerdata (basedraw_id, drw, DeliveryDate) VALUES (@p0, '7', '2026-12-14')", barcode)
        Scan(barcode)
        Assert.True(WaitFor(Function() drawBox.Text = "7"))
        Return barcode
    End Function

    '''<summary>Scans a new barcode while the named connection string points at no server.</summary>
    Public Function ScanUnreached(ByVal connectionSetting As String, ByVal barcodeBox As TextBox) As String
        Dim barcode As String = NewBarcode()
        WithSetting(connectionSetting, NoServer,
            Sub()
                Scan(barcode)
                Assert.True(WaitFor(Function() barcodeBox.Text = barcode))
            End Sub)
        Return barcode
    End Function

    Private Class ScanInput
        Inherits TextReader

        Public Overrides Function ReadLine() As String
            Return Scans.Take()
        End Function
    End Class

End Module
