Imports pelrilin

Public Class ScannerTests

    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>
    ''' The eight entry boxes in a fixed order; a cleared form reads as eight empty strings.
    ''' </summary>
    Private Shared Function Boxes(ByVal form As scanner) As String()
        Return {form.BarcodeData.Text, form.DateData.Text, form.TimeData.Text, form.LocationData.Text, form.AddressData.Text, form.DrawData.Text, form.ReturnData.Text, form.PedId.Text}
    End Function

    ''' <summary>
    ''' Joins the left and right soft-key texts, so "/CLOSE" means the left key is blank and the
    ''' right one closes.
    ''' </summary>
    Private Shared Function Menu(ByVal form As scanner) As String
        Return form.MenuItem1.Text & "/" & form.MenuItem3.Text
    End Function

    <Fact>
    Public Sub ScanLooksUpAndSaveRecordsTheReturn()
        Dim form As New scanner()
        form.Show()
        Assert.Equal("/CLOSE", Menu(form))
        Dim barcode As String = ScanDelivery(form.DrawData)
        ' The read submitted after the scan keeps one ReadNotify handler, so the next scan is handled once.
        Assert.Single(CType(Field(Field(form, "MyReader"), "ReadNotifyEvent"), EventHandler).GetInvocationList())
        ' DRAW, DATE, TIME and PedId come from the looked-up delivery, while ReturnData stays
        ' empty until the user types it.
        Assert.Equal({barcode, "2026-12-14", "10:30", "North lot", "100 Main St", "7", "", "P-9"}, Boxes(form))
        Assert.Equal("/CANCEL", Menu(form))
        form.ReturnData.Text = "2"
        form.DamageComboBox.SelectedIndex = 2
        ' SAVE is offered only after the return count is entered.
        Assert.Equal("SAVE/CANCEL", Menu(form))
        form.MenuItem1.PerformClick()
        ' The barcode is bound to @p0, and Assert.Single requires exactly one saved row for it.
        Dim row As String() = Assert.Single(Sql("SELECT BASEDRAW_ID, DRAW, [RETURN], DATE, TIME, DAMAGE, PedId FROM RETURNS WHERE BASEDRAW_ID = @p0", barcode))
        ' Damage index 2 is stored as its text, "Graffity", not as the index.
        Assert.Equal({barcode, "7", "2", "2026-12-14", "10:30", "Graffity", "P-9"}, row)
        ' A successful save clears all eight boxes, resets the damage choice to -1 and returns the
        ' keys to CLOSE.
        Assert.Equal({"", "", "", "", "", "", "", ""}, Boxes(form))
        Assert.Equal(-1, form.DamageComboBox.SelectedIndex)
        Assert.Equal("/CLOSE", Menu(form))
        form.Close()
    End Sub

    <Fact>
    Public Sub UnknownBarcodeOffersReadAgainThenCancelAndClose()
        Dim form As New scanner()
        form.Show()
        Dim barcode As String = NewBarcode()
        Scan(barcode)
        Assert.True(WaitFor(Function() form.BarcodeData.Text = barcode))
        Assert.Equal("READ AGAIN/CANCEL", Menu(form))
        ' The delivery is added only after the lookup fails, so the Enter press that follows must
        ' run the lookup again to find it.
        AddDelivery(barcode)
        PressEnter(form)
        Assert.Equal("7", form.DrawData.Text)
        Assert.Equal("/CANCEL", Menu(form))
        form.ReturnData.Text = "1"
        ' Here MenuItem3 is CANCEL; it clears the form without saving even though a return was
        ' typed.
        form.MenuItem3.PerformClick()
        Assert.Equal({"", "", "", "", "", "", "", ""}, Boxes(form))
        Assert.Equal("/CLOSE", Menu(form))
        ' The second press is now CLOSE, which disposes the form and drops its reader reference.
        form.MenuItem3.PerformClick()
        Assert.True(form.IsDisposed)
        Assert.Null(Field(form, "MyReader"))
    End Sub

    <Fact>
    Public Sub FailedDnsCheckReleasesTheReaderAndCloses()
        Dim form As New scanner()
        form.Show()
        ' The scan happens while the host is unresolvable, so the failure comes from the scan
        ' itself.
        WithSetting("ScannerServiceHost", "nohost.invalid",
            Sub()
                Scan(NewBarcode())
                Assert.True(WaitFor(Function() form.IsDisposed))
            End Sub)
        Assert.Contains("Lost Internet Connection", Messages)
        Assert.Null(Field(form, "MyReader"))
        Assert.Equal("", form.BarcodeData.Text)
    End Sub

    <Fact>
    Public Sub FailedSaveKeepsTheEntriesForAnotherSave()
        Dim form As New scanner()
        form.Show()
        Dim barcode As String = ScanDelivery(form.DrawData)
        form.ReturnData.Text = "4"
        ' The save fails against an unreachable server and shows exactly one message.
        WithSetting("ScannerConnectionString", NoServer, Sub() form.MenuItem1.PerformClick())
        Assert.Single(Messages)
        ' After the failure the barcode stays and SAVE is still offered, so nothing entered is
        ' lost.
        Assert.Equal(barcode, form.BarcodeData.Text)
        Assert.Equal("SAVE/CANCEL", Menu(form))
        ' With the setting restored, Enter saves; DAMAGE is empty because no damage was chosen.
        PressEnter(form)
        Assert.Equal({barcode, "4", ""}, Assert.Single(Sql("SELECT BASEDRAW_ID, [RETURN], DAMAGE FROM RETURNS WHERE BASEDRAW_ID = @p0", barcode)))
        Assert.Equal("", form.BarcodeData.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub NullColumnReadsEmptyAndFailedLookupSaysWhyAndKeepsNoEarlierDelivery()
        Dim form As New scanner()
        form.Show()
        Dim barcode As String = ScanNullColumns(form.DrawData)
        ' Null columns show as empty strings, while non-null values such as DATE and DRAW still
        ' fill.
        Assert.Equal({barcode, "2026-12-14", "", "", "", "7", "", ""}, Boxes(form))
        Dim unreached As String = ScanUnreached("ScannerConnectionString", form.BarcodeData)
        Assert.Single(Messages)
        ' After the failed lookup only the new barcode remains, and no field from the earlier
        ' delivery is kept.
        Assert.Equal({unreached, "", "", "", "", "", "", ""}, Boxes(form))
        Assert.Equal("READ AGAIN/CANCEL", Menu(form))
        form.Close()
    End Sub

End Class
