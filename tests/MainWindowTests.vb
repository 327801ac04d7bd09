Imports pelrilin

Public Class MainWindowTests

    ''' <summary>
    ''' xUnit builds a new instance for each Fact, so Prepare runs before every test in this class.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    <Fact>
    Public Sub StartShowsDisconnectedThenFirstTickConnects()
        Using main As New Form1()
            ' The first timer tick is what moves the bars off their start values, so the three
            ' asserts that follow read the state before any tick.
            main.Timer1.Interval = 1000
            main.Show()
            Assert.Equal("Ez Delivery", main.Text)
            Assert.Equal("Disconnected", main.StatusBar2.Text)
            Assert.Equal("0", main.StatusBar1.Text)
            ' StatusBar1 leaving "0" is the sign that a tick has run; both bars are read only
            ' after that.
            Assert.True(WaitFor(Function() main.StatusBar1.Text <> "0"))
            ' The timer is stopped first so no later tick can change the bars while they are
            ' asserted.
            main.Timer1.Enabled = False
            Assert.Equal("Connected", main.StatusBar2.Text)
            Assert.Equal("10", main.StatusBar1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ScannerButtonTrustsTheLastStatus()
        Using main As New Form1()
            main.Show()
            ' The status text is set by hand, with no real connection check, so the button's
            ' choice rests only on what StatusBar2 shows.
            main.StatusBar2.Text = "Disconnected"
            main.ScannerForm.PerformClick()
            Assert.True(WaitFor(Function() Messages.Contains("No Internet Connection Detected")))
            Assert.Empty(OpenForms(Of scanner)())
            main.StatusBar2.Text = "Connected"
            main.ScannerForm.PerformClick()
            Assert.Single(OpenForms(Of scanner)()).Close()
        End Using
    End Sub

    <Fact>
    Public Sub ScannerMenuChecksTheConnectionFirst()
        Using main As New Form1()
            main.Show()
            ' Unlike the button, the menu item updates StatusBar2 from a real check before it
            ' opens the scanner.
            main.MenuItem1.PerformClick()
            Assert.Equal("Connected", main.StatusBar2.Text)
            Assert.Single(OpenForms(Of scanner)()).Close()
            ' Both settings are overridden together and nested, so both hold during the click; the
            ' host and port given can't be reached, which makes the check fail.
            WithSetting("RouteScanHost", "nohost.invalid",
                Sub() WithSetting("RouteScanUrl", "http://127.0.0.1:9/", Sub() main.MenuItem1.PerformClick()))
            Assert.Equal("Can't Connect to Internet", main.StatusBar2.Text)
            Assert.Empty(OpenForms(Of scanner)())
        End Using
    End Sub

    <Fact>
    Public Sub NotScannedPageOpensOnItsAddressAndCloses()
        ' Mono has no browser engine here, so the page stays blank and the address can't be read
        ' back; an address that is no URI shows that the page takes the one in the settings.
        WithSetting("NotScannedPage", "no address", Sub() Assert.Throws(Of UriFormatException)(Function() New Form2()))
        Dim page As New Form2()
        page.Show()
        Assert.Equal("Not Scanned", page.Text)
        page.MenuItem1.PerformClick()
        Assert.True(page.IsDisposed)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' Not in a Using block, because Exit disposes the form itself.
        Dim main As New Form1()
        main.Show()
        main.MenuItem2.PerformClick()
        Assert.True(WaitFor(Function() main.IsDisposed))
        Assert.Empty(OpenForms(Of Form)())
    End Sub

End Class
