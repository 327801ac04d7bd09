Imports pelrilin

''' <summary>
''' Drives the audit form through Harness. Each test opens the form, feeds a barcode as a scan and
''' waits for the lookup to fill the boxes. It then clicks menu items or presses Enter and checks
''' the boxes, the menu captions, the status bar and the recorded message boxes. Saved audits are
''' read back from liveaudit with Sql. The database lasts the whole run, so each test uses a fresh
''' barcode.
''' </summary>
Public Class AuditTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so Prepare runs before every one, clearing
    ''' Messages and closing any form a failed test left open.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>
    ''' Every expected array below follows this order: barcode, date, time, location, address, draw,
    ''' audit.
    ''' </summary>
    Private Shared Function Boxes(ByVal form As audit) As String()
        Return {form.BarcodeData.Text, form.DateData.Text, form.TimeData.Text, form.LocationData.Text, form.AddressData.Text, form.DrawData.Text, form.AuditData.Text}
    End Function

    ''' <summary>
    ''' The captions are joined with "/", so an empty left item reads as "/CLOSE" or "/CANCEL".
    ''' </summary>
    Private Shared Function Menu(ByVal form As audit) As String
        Return form.MenuItem1.Text & "/" & form.MenuItem2.Text
    End Function

    <Fact>
    Public Sub ScanLooksUpAndSaveRecordsTheAudit()
        Dim form As New audit()
        form.Show()
        Assert.Equal("/CLOSE", Menu(form))
        Dim barcode As String = ScanDelivery(form.DrawData)
        ' The read submitted after the scan keeps one ReadNotify handler, so the next scan is handled once.
        Assert.Single(CType(Field(Field(form, "myReader"), "ReadNotifyEvent"), EventHandler).GetInvocationList())
        ' AddDelivery stored date 2026-12-14, time 10:30, location North lot, address 100 Main St
        ' and draw 7; the audit box stays empty until typed into.
        Assert.Equal({barcode, "2026-12-14", "10:30", "North lot", "100 Main St", "7", ""}, Boxes(form))
        Assert.Equal("Connected", form.StatusBar1.Text)
        Assert.Equal("/CANCEL", Menu(form))
        form.AuditData.Text = "6"
        Assert.Equal("SAVE/CANCEL", Menu(form))
        form.MenuItem1.PerformClick()
        Dim row As String() = Assert.Single(Sql("SELECT basedraw_id, audited_date, audited_time, audited_draw, draw FROM liveaudit WHERE basedraw_id = @p0", barcode))
        Assert.Equal({barcode, "2026-12-14", "10:30", "6", "7"}, row)
        Assert.Equal({"", "", "", "", "", "", ""}, Boxes(form))
        Assert.Equal("/CLOSE", Menu(form))
        form.Close()
    End Sub

    <Fact>
    Public Sub UnknownBarcodeOffersReadAgainThenCancelAndClose()
        Dim form As New audit()
        form.Show()
        Dim barcode As String = NewBarcode()
        Scan(barcode)
        Assert.True(WaitFor(Function() form.BarcodeData.Text = barcode))
        Assert.Equal("READ AGAIN/CANCEL", Menu(form))
        ' The delivery is added only after the first lookup missed, so the second lookup that READ
        ' AGAIN starts finds it and fills draw 7.
        AddDelivery(barcode)
        form.MenuItem1.PerformClick()
        Assert.Equal("Reading...", form.StatusBar1.Text)
        Assert.Equal("7", form.DrawData.Text)
        Assert.Equal("/CANCEL", Menu(form))
        form.AuditData.Text = "3"
        form.MenuItem2.PerformClick()
        Assert.Equal({"", "", "", "", "", "", ""}, Boxes(form))
        Assert.Equal("/CLOSE", Menu(form))
        form.MenuItem2.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Null(Field(form, "myReader"))
    End Sub

    <Fact>
    Public Sub FailedDnsCheckShowsDisconnectedAndReleasesTheReader()
        Dim form As New audit()
        form.Show()
        WithSetting("RouteHost", "nohost.invalid",
            Sub()
                Scan(NewBarcode())
                ' With the host unresolvable, the reader field turning to Nothing is the sign that
                ' the check failed and the form released its reader.
                Assert.True(WaitFor(Function() Field(form, "myReader") Is Nothing))
            End Sub)
        Assert.Equal("Disconnected", form.StatusBar1.Text)
        Assert.Contains("Lost Internet Connection", Messages)
        Assert.Equal({"", "", "", "", "", "", ""}, Boxes(form))
        form.Close()
    End Sub

    <Fact>
    Public Sub FailedSaveKeepsTheEntriesForAnotherSave()
        Dim form As New audit()
        form.Show()
        Dim barcode As String = ScanDelivery(form.DrawData)
        form.AuditData.Text = "5"
        ' NoServer makes the save fail within its 2-second timeout and show one message box; once
        ' WithSetting restores the setting, the same entries save.
        WithSetting("AuditConnectionString", NoServer, Sub() PressEnter(form))
        Assert.Single(Messages)
        Assert.Equal(barcode, form.BarcodeData.Text)
        Assert.Equal("SAVE/CANCEL", Menu(form))
        PressEnter(form)
        Assert.Equal({barcode, "5"}, Assert.Single(Sql("SELECT basedraw_id, audited_draw FROM liveaudit WHERE basedraw_id = @p0", barcode)))
        Assert.Equal("", form.BarcodeData.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub NullColumnReadsEmptyAndFailedLookupSaysWhyAndKeepsNoEarlierDelivery()
        Dim form As New audit()
        form.Show()
        Dim barcode As String = ScanNullColumns(form.DrawData)
        Assert.Equal({barcode, "2026-12-14", "", "", "", "7", ""}, Boxes(form))
        ' The failed lookup of a second barcode clears the first delivery's values, leaving only
        ' the new barcode in its box.
        Dim unreached As String = ScanUnreached("AuditConnectionString", form.BarcodeData)
        Assert.Single(Messages)
        Assert.Equal({unreached, "", "", "", "", "", ""}, Boxes(form))
        Assert.Equal("READ AGAIN/CANCEL", Menu(form))
        form.Close()
    End Sub

End Class
