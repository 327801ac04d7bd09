Imports System.Net

Public Class Form1

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    'The main entry point for the application.
    Shared Sub Main()
        Application.Run(Form1)
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        StatusBar1.Text = 0
        StatusBar2.Text = "Disconnected"
        Timer1.Enabled = True
        ' The result is not used, so the status stays Disconnected until a later check sets it.
        OpenInternetCon()
    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        Me.Dispose()
        Me.Close()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Application.Exit()
    End Sub
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim ScannerWindow As New scanner

        Online()
        ' The DNS lookup runs first, and the slower HTTP request runs only when the lookup fails.
        If StatusBar2.Text = "Connected" Then
            ScannerWindow.Show()
        ElseIf StatusBar2.Text = "Disconnected" Then
            Internet()
            If StatusBar2.Text = "Connected" Then
                ScannerWindow.Show()
            ElseIf StatusBar2.Text = "Disconnected" Then
                StatusBar2.Text = "Can't Connect to Internet"
            End If
        End If
    End Sub
    Sub Online()
        Try
            ' This only resolves the name, so success does not show the web server answers.
            Dim host_info As IPHostEntry = System.Net.Dns.GetHostEntry(My.Settings.RouteScanHost)
            StatusBar2.Text = "Connected"
        Catch ex As Sockets.SocketException
            StatusBar2.Text = "Disconnected"
        Catch ex As Exception
            StatusBar2.Text = "Disconnected"
        End Try
    End Sub
    Sub Internet()
        Try
            Dim myRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(My.Settings.RouteScanUrl)
            myRequest.MaximumAutomaticRedirections = 1
            myRequest.Credentials = System.Net.CredentialCache.DefaultCredentials
            ' GetResponse throws WebException on an error status or on more than one redirect, and
            ' both count as Disconnected.
            Dim myResponse As System.Net.HttpWebResponse = myRequest.GetResponse()
            StatusBar2.Text = "Connected"
            ' Closing releases the connection for the next check.
            myResponse.Close()
        Catch ex As Net.WebException
            StatusBar2.Text = "Disconnected"
        Catch ex As Exception
            StatusBar2.Text = "Disconnected"
        End Try
    End Sub
    Private Sub auditform_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles auditform.Click
        Dim AuditWindow As New audit

        Online()
        If StatusBar2.Text = "Connected" Then
            AuditWindow.Show()
        ElseIf StatusBar2.Text = "Disconnected" Then
            Internet()
            If StatusBar2.Text = "Connected" Then
                AuditWindow.Show()
            ElseIf StatusBar2.Text = "Disconnected" Then
                StatusBar2.Text = "Can't Connect to Internet"
            End If
        End If
    End Sub
    Private Function OpenInternetCon() As Boolean
        Try
            Dim myRequest As System.Net.HttpWebRequest = System.Net.WebRequest.Create(My.Settings.RouteScanUrl)
            myRequest.MaximumAutomaticRedirections = 1
            myRequest.Credentials = System.Net.CredentialCache.DefaultCredentials
            Dim myResponse As System.Net.HttpWebResponse = myRequest.GetResponse()
            OpenInternetCon = True
            myResponse.Close()
        Catch ex As Net.WebException
            OpenInternetCon = False
        Catch ex As Exception
            OpenInternetCon = False
        End Try
    End Function
    Private Function QuickInternetCheck() As Boolean
        Try
            Dim host_info As IPHostEntry = System.Net.Dns.GetHostEntry(My.Settings.RouteScanHost)
            QuickInternetCheck = True
        Catch ex As Sockets.SocketException
            QuickInternetCheck = False
        Catch ex As Exception
            QuickInternetCheck = False
        End Try
    End Function
    Private Sub InternetRutina()
        Dim nCheck As Integer
        Dim nGoodConn As Integer
        Dim nBadConn As Integer
        nBadConn = 20
        nGoodConn = 300
        nCheck = nCheck >= nBadConn And nCheck < nGoodConn
        If StatusBar1.Text = nCheck Then 'Yellow
            If QuickInternetCheck() = True Then
                StatusBar2.Text = "Connected"
                ScannerForm.Show()
            ElseIf OpenInternetCon() = True Then
                StatusBar2.Text = "Connected"
                ScannerForm.Show()
            Else
                StatusBar2.Text = "Disconnected"
                ScannerForm.Hide()
            End If
        ElseIf StatusBar1.Text = nGoodConn Then 'Green
            If OpenInternetCon() = True Then
                StatusBar2.Text = "Connected"
                StatusBar1.Text = 0
                ScannerForm.Show()
            Else
                StatusBar2.Text = "Disconnected"
                StatusBar1.Text = 0
                ' On failure the Scanner button is hidden until a later check connects again.
                ScannerForm.Hide()
            End If

        End If

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Call InternetRutina()
        ' StatusBar1 holds elapsed seconds: Timer1 fires every 10000 ms, so adding 10 per tick
        ' makes 300 about five minutes. This runs after InternetRutina, so each check sees the
        ' count from before this tick.
        StatusBar1.Text = StatusBar1.Text + 10
    End Sub

    Private Sub ScannerForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScannerForm.Click
        Dim ScannerWindow As New scanner
        ' This makes no new check and trusts the last status text. Text other than the two
        ' literals matches neither branch, so nothing happens.
        If StatusBar2.Text = "Connected" Then
            ScannerWindow.Show()
        ElseIf StatusBar2.Text = "Disconnected" Then
            MessageBox.Show("No Internet Connection Detected")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Form2.Show()
    End Sub

    Private Sub Label1_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub
End Class
