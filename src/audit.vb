Option Strict On
Imports Symbol.Barcode
Imports Symbol.Exceptions
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data

Public Class audit
    Dim online1 As String = "Connected"
    Dim offline1 As String = "Disconnected"
    Private myReader As Reader = Nothing
    Private myReaderData As ReaderData = Nothing
    Private myReadNotifyHander As EventHandler = Nothing
    Private myStatusNotifyHandler As EventHandler = Nothing
    Private myActivateHandler As EventHandler = Nothing
    Private myDeActivateHandler As EventHandler = Nothing
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ReaderInitalize()
        TextBoxesValidation()
        ' Scans arrive through ReadNotify rather than as keystrokes, so the keyboard focus can
        ' stay on the audited draw field.
        AuditData.Focus()

    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' The reader is released before the base close runs.
        TermReaderOnClosingForm()
        Me.Dispose()
        MyBase.OnClosing(e)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ClearText()
    End Sub

    Private Sub databasedataread()
        'READ THE DATABASE TABLE TO GET DATA IN A DATAREADER.
        'START BY DECLARING THE OBJECTS FOR THE DATABASE CONNECTION' 
        Dim strSource As String = My.Settings.AuditConnectionString
        Dim cnnDB As SqlConnection = New SqlConnection(strSource)
        Dim cmdSelect As SqlCommand = New SqlCommand()
        'EXTRACT THE DATA AND ALSO HANDLE POSSIBLE ERRORS.' 
        Dim daAdapter As New SqlDataAdapter
        Dim myDataSet As New DataSet
        Try
            'FIRST DEFINE THE SQL SELECT COMMAND AND ALSO ASSIGN THE CONNECTION OBJECT TO THIS COMMAND' 
            cmdSelect.CommandText = "select basedraw_id, drw, fulladdress, DeliveryDate, ServerTime, location from livescannerdata where basedraw_id = @basedraw_id"
            cmdSelect.Parameters.AddWithValue("@basedraw_id", BarcodeData.Text)
            cmdSelect.Connection = cnnDB
            cnnDB.Open()
            'OPEN A SQLDATAREADER OBJECT, READ THE DATA AND ADD THE TEXT TO A VARIABLE WHICH WE CAN USE LATER TO DISPLAY DATA ON FORM/CONSOLE' 
            Dim dataReader As SqlDataReader = cmdSelect.ExecuteReader()
            ' If several rows match, the last one wins. If none match, the fields keep their
            ' earlier values.
            While dataReader.Read()
                'Cast the data into STRING type; a NULL column gives an empty field.'
                DateData.Text = dataReader("DeliveryDate").ToString()
                TimeData.Text = dataReader("ServerTime").ToString()
                LocationData.Text = dataReader("location").ToString()
                ' Filling DrawData raises DrawData_TextChanged, so the menu captions update as the
                ' lookup fills in fields.
                DrawData.Text = dataReader("drw").ToString()
                AddressData.Text = dataReader("fulladdress").ToString()
            End While

        ' A failed lookup says why and empties the looked-up fields, so nothing of an earlier
        ' delivery can be saved with this barcode; the empty DrawData offers READ AGAIN.
        Catch sqlError As SqlException
            MessageBox.Show(sqlError.Message, "databasedataread")
            For Each box As TextBox In {DateData, TimeData, LocationData, DrawData, AddressData}
                box.Text = ""
            Next

        Catch ex As DataException
            MessageBox.Show(ex.Message, "databasedataread")
            For Each box As TextBox In {DateData, TimeData, LocationData, DrawData, AddressData}
                box.Text = ""
            Next
        Finally
            ' Closing the connection also closes the data reader, on every path.
            cnnDB.Close()
        End Try

    End Sub

    Private Sub sqldatasave()
        ' The date and time are saved as the strings shown on the form, not as values read back
        ' from the database.
        Dim CatchBarcode As String = BarcodeData.Text
        Dim CatchDraw As String = DrawData.Text
        Dim CatchAudited As String = AuditData.Text
        Dim CatchDate As String = DateData.Text
        Dim CatchTime As String = TimeData.Text
        'INSERT DATA TO SQLSERVER DATABASE TABLE.' 
        'FIRST INSTANTIATE CONNECTION OBJECT AND COMMAND OBJECT AS BEFORE.'
        Dim strSource As String = My.Settings.AuditConnectionString
        Dim cnnDB As SqlConnection = New SqlConnection(strSource)
        Dim cmdInsertData As SqlCommand = New SqlCommand()
        'CONSTRUCT THE INSERT COMMAND TEXT THEN EXECUTE THE INSERT COMMAND WITH: ExecuteNonQuery().
        'ExecuteNonQuery DOES NOT RETURN ANY DATA IN OUR CODE EXAMPLE - BUT THE RETURN VALUE IS STORED INTO intRetVal, IN CASE YOU WANT TO USE THE RETURN VALUE FOR SERVER SIDE VALIDATION TESTING.' 
        cmdInsertData.CommandText = "INSERT INTO liveaudit([basedraw_id], [audited_date], [audited_time], [audited_draw], [draw])" + " " +
             "VALUES (@basedraw_id, @audited_date, @audited_time, @audited_draw, @draw)"
        cmdInsertData.Parameters.AddWithValue("@basedraw_id", CatchBarcode)
        cmdInsertData.Parameters.AddWithValue("@audited_date", CatchDate)
        cmdInsertData.Parameters.AddWithValue("@audited_time", CatchTime)
        cmdInsertData.Parameters.AddWithValue("@audited_draw", CatchAudited)
        cmdInsertData.Parameters.AddWithValue("@draw", CatchDraw)
        cmdInsertData.Connection = cnnDB
        Try
            'EXECUTE THE COMMAND' 
            cnnDB.Open()
            Dim intRetVal As Integer = cmdInsertData.ExecuteNonQuery()
            cnnDB.Close()
            ' The fields are cleared only after the insert succeeds. On a SqlException they stay
            ' filled, so SAVE can be pressed again, and a message says the audit was not saved.
            ClearText()
        Catch sqlError As SqlException
            MessageBox.Show(sqlError.Message, "sqldatasave")

        Catch ex As DataException
            MessageBox.Show(ex.Message, "sqldatasave")
        Finally
            cnnDB.Close()
        End Try
    End Sub

    Private Sub ClearText()
        'FUNCTION TO CLEAR THE CONTROLS IF A USER KLICKS ON CANCEL INSTEAD OF SAVE.' 
        'HERE WE ITERATE THROUGH CONTROL COLLECTION ON THE FORM AND REMOVE ANY TEXT IN ANY TEXTBOX CONTROLS ON THE FORM' 
        Dim ctrControl As Windows.Forms.Control
        For Each ctrControl In Me.Controls
            If TypeOf ctrControl Is TextBox Then
                ' BarcodeData is added after DrawData and AuditData, so it is cleared last. Its
                ' TextChanged then runs online() and a lookup with an empty barcode, and the form
                ' ends in the all-empty menu state.
                ctrControl.Text = ""
            End If
        Next
        AuditData.Focus()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' The action is chosen from the caption that TextBoxesValidation last set. A blank caption
        ' matches neither branch.
        If MenuItem1.Text = "READ AGAIN" Then  'IF BARCODE HAS NOT BEEN READ CLICKING THIS MENU WILL READ THE BARCODE AGAIN
            StatusBar1.Text = "Reading..."
            databasedataread()
        ElseIf MenuItem1.Text = "SAVE" Then    'WHEN ALL TEXFIELD ARE VALIDATED SAVER ACTIVATES
            sqldatasave()
        End If
    End Sub

    Private Sub ReaderInitalize()
        If Not InitRead() Then
            Me.Dispose()
            Me.Close()
            Exit Sub
        End If

        StartRead()
    End Sub

    Private Sub TermReaderOnClosingForm()
        TermReader()
    End Sub

    Private Function InitRead() As Boolean
        'INITIAL READER FUNCTION. NORMALLY READER SHOULD BE ON ITS DEFAULT SETTINGS TO RUN LIKE OUT OF THE BOX
        If Not myReader Is Nothing Then
            Return False
        End If
        Try
            ' This lets the user pick one of the available scanners. Nothing means no choice was
            ' made, and the form then closes.
            Dim dev As Symbol.Generic.Device = Symbol.StandardForms.SelectDevice.Select(Symbol.Barcode.Device.Title, Symbol.Barcode.Device.AvailableDevices)
            If dev Is Nothing Then
                MessageBox.Show("No Device Selected", "SelectDevice")
                Return False
            End If
            myReader = New Reader(dev)
            ' The buffer holds text up to the longest label length the reader supports.
            myReaderData = New ReaderData(ReaderDataTypes.Text, ReaderDataLengths.MaximumLabel)
            myReader.Actions.Enable()
            myReadNotifyHander = AddressOf MyReader_ReadNotify
        Catch ex As InvalidRequestException
            MessageBox.Show("InitReader" + vbLf + "Invalid Operation" + vbLf + ex.Message)
            Return False
        Catch ex As OperationFailureException
            MessageBox.Show("InitReader" + vbLf + "Operation Failure" + ex.Message)
            Return False
        Catch ex As UnimplementedFunctionException
            MessageBox.Show("InitReader" + vbLf + "Unimplemented Function" + ex.Message)
            Return False
        End Try
        myActivateHandler = AddressOf ReaderForm_Activated
        myDeActivateHandler = AddressOf ReaderForm_Deactivate
        ' Scanning pauses while the form is in the background and resumes on activation.
        ' TermReader removes these handlers.
        AddHandler Me.Activated, myActivateHandler
        AddHandler Me.Deactivate, myDeActivateHandler
        Return True
    End Function

    Private Sub TermReader()
        'SAFELY TERMINATE READER
        If Not myReader Is Nothing Then
            RemoveHandler Me.Activated, myActivateHandler
            RemoveHandler Me.Deactivate, myDeActivateHandler
            ' Disable form and reader. 
            StopRead()
            Try
                ' Disable reader and re-set it. 
                myReader.Actions.Disable()
                ' Dispose reader 
                myReader.Dispose()
                myReader = Nothing
            Catch ex As InvalidRequestException
                MessageBox.Show("InitReader" + vbLf + "Invalid Operation" + vbLf + ex.Message)
            Catch ex As OperationFailureException
                MessageBox.Show("InitReader" + vbLf + "Operation Failure" + ex.Message)
            Catch ex As UnimplementedFunctionException
                MessageBox.Show("InitReader" + vbLf + "Unimplemented Function" + ex.Message)
            End Try
        End If

        If Not myReaderData Is Nothing Then
            ' Dispose of objects 
            myReaderData.Dispose()
            myReaderData = Nothing
        End If
    End Sub

    Private Sub StartRead()
        If myReader Is Nothing And myReaderData Is Nothing Then
            Return
        End If
        Try
            ' The handler from the last read is removed first, so it stays attached once.
            RemoveHandler myReader.ReadNotify, myReadNotifyHander
            AddHandler myReader.ReadNotify, myReadNotifyHander
            ' Submit a read.
            myReader.Actions.Read(myReaderData)
        Catch ex As UnimplementedFunctionException
            MessageBox.Show("StartRead" + vbLf + "Unimplemented Function" + vbLf + ex.Message)
        Catch ex As InvalidIndexerException
            MessageBox.Show("StartRead" + vbLf + "Invalid Indexer" + vbLf + ex.Message)
        Catch ex As OperationFailureException
            MessageBox.Show("StopRead" + vbLf + "Operation Failure" + vbLf + "Result = 0x" + ex.Result.ToString("X8") + vbLf + ex.Message)
        Catch ex As InvalidRequestException
            MessageBox.Show("StartRead" + vbLf + "Invalid Request" + vbLf + ex.Message)
        End Try
    End Sub

    Private Sub StopRead()
        If myReader Is Nothing Then
            Return
        End If

        Try
            RemoveHandler myReader.ReadNotify, myReadNotifyHander
            ' Flush cancels the read that StartRead submitted.
            myReader.Actions.Flush()
        Catch ex As UnimplementedFunctionException
            MessageBox.Show("StartRead" + vbLf + "Unimplemented Function" + vbLf + ex.Message)
        Catch ex As InvalidRequestException
            MessageBox.Show("StartRead" + vbLf + "Invalid Request" + vbLf + ex.Message)
        Catch ex As OperationFailureException
            MessageBox.Show("StopRead" + vbLf + "Operation Failure" + vbLf + "Result = 0x" + ex.Result.ToString("X8") + vbLf + ex.Message)
        End Try
    End Sub
 
    Private Sub MyReader_ReadNotify(ByVal sender As Object, ByVal e As EventArgs)
        Dim ReaderData As ReaderData = myReader.GetNextReaderData()

        ' Check the data validity.
        Select Case ReaderData.Result
            Case Results.SUCCESS
                HandleData(ReaderData)
                ' After a successful read, the next read is submitted so scanning continues
                ' without another start call.
                StartRead()
            ' This result is ignored without a message, and no new read is submitted.
            Case Results.E_SCN_READNOTPENDING
            Case Else
                Beep()
                ' The result code is shown as 8 hex digits; for example, 255 becomes 000000FF.
                Dim msg As String = "Read Failed" + vbLf + "Result = " + CInt(ReaderData.Result).ToString("X8")
                MessageBox.Show(msg, "ReadNotify")
        End Select
    End Sub


    Private Sub HandleData(ByVal TheReaderData As ReaderData)
        'Update form with data received
        BarcodeData.Text = TheReaderData.Text
    End Sub

    Private Sub ReaderForm_Activated(ByVal sender As Object, ByVal e As EventArgs)
        If Not myReaderData.IsPending Then
            StartRead()
        End If
    End Sub

    Private Sub ReaderForm_Deactivate(ByVal sender As Object, ByVal e As EventArgs)
        StopRead()
    End Sub

    Private Sub BarcodeData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarcodeData.TextChanged
        online() ' FUNCTION TO CHECK ONLINE OR OFFLINE SCANNER STATUS
        ' The status bar text doubles as the connectivity flag, and online() sets it just before
        ' this check. Any other text, such as "Reading...", matches neither branch.
        If StatusBar1.Text = online1 Then    ' IF ONLINE SCANNER WILL MATCH THE BARCODE TO ITS DRAW WITHIN LIVE WAREHOUSE TABLE
            databasedataread()
            TextBoxesValidation()
        ElseIf StatusBar1.Text = offline1 Then   '  IF OFFLINE SCANNER CONNECTION WILL TURN OFF AND CLEAR THE FIELDS
            MessageBox.Show("Lost Internet Connection")
            ' Releasing the reader stops further scans from arriving.
            TermReader()
            ClearText()
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' TextBoxesValidation switches this caption between CANCEL, once any data is present, and
        ' CLOSE, when the form is empty.
        If MenuItem2.Text = "CANCEL" Then
            ClearText()
        ElseIf MenuItem2.Text = "CLOSE" Then
            Me.Close()           'CLOSES THE FORM

        End If
    End Sub

    Private Sub TextBoxesValidation()
        Dim menublank As String = ""              ' KEEPS THE MENU BLANK UNTIL IT IS CALLED
        Dim menuread As String = "READ AGAIN"     ' MENU BUTTON READ AGAIN
        Dim menusave As String = "SAVE"           ' MENU BUTTON SAVE
        Dim menucancel As String = "CANCEL"       ' MENU BUTTON CANCEL
        Dim menuclose As String = "CLOSE"         ' MENU BUTTON CLOSE


        ' Empty text compares equal to Nothing in VB, so a blank textbox counts as unfilled. Any
        ' other combination, such as a draw without a barcode, matches no branch and leaves both
        ' menu captions as they were.
        If BarcodeData.Text = Nothing And DrawData.Text = Nothing And AuditData.Text = Nothing Then
            MenuItem1.Text = menublank
            MenuItem2.Text = menuclose

        ElseIf BarcodeData.Text <> Nothing And DrawData.Text = Nothing And AuditData.Text = Nothing Then    '  IF BARCODE IS READ BARCODE TEXTFIELD > 0
            MenuItem1.Text = menuread                                       ' MENU READ AGAIN WILL SHOW BECAUSE BARCODE FIELD IS NOT BLANK AND IS LOADED WITH DATA
            MenuItem2.Text = menucancel

        ElseIf BarcodeData.Text <> Nothing And DrawData.Text <> Nothing And AuditData.Text = Nothing Then    'IF DRAW IS RECOGNIZED 
            ' When a draw was found but no audited draw has been entered yet, MenuItem1 is blank.
            ' Neither the menu nor the Enter key does anything until the worker types into
            ' AuditData.
            MenuItem1.Text = menublank                               ' NOW MENU WILL GO BLANK AS NO BUTTON CAN BE PRESSED AT THIS POINT'
            MenuItem2.Text = menucancel                              ' CANCEL MENU WILL CLEAR OUT THE FIELDS

        ElseIf BarcodeData.Text <> Nothing And DrawData.Text <> Nothing And AuditData.Text <> Nothing Then
            MenuItem1.Text = menusave                                  ' IF AUDIT DRAW IS ISERTED AND BAR CODE IS READ AND THE DRAW IS RECOGNIZED THE SAVE MENU WILL BE ACTIVATED.'
            MenuItem2.Text = menucancel                                 ' CANCEL BUTTON WILL CLEAR OUT DATA


        End If


    End Sub

    
    Private Sub DrawData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawData.TextChanged
        TextBoxesValidation()  ' FIRES TEXT VALIDATION EVERY TIME WITHIN THE DRAW FIELD
    End Sub

    Private Sub AuditData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AuditData.TextChanged
        TextBoxesValidation() 'FIRES TEXT VALIDATION EVERY TIME WITHIN THE AUDIT DRAW FIELD
    End Sub

    Private Sub audit_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' Enter runs the same caption-driven actions as MenuItem1.
        If e.KeyCode = Keys.Enter Then 'ACTIVATES THE SCANNER BY PULLING THE TRIGGER
            If MenuItem1.Text = "READ AGAIN" Then
                StatusBar1.Text = "Reading..."
                databasedataread()
            ElseIf MenuItem1.Text = "SAVE" Then
                sqldatasave()
            End If

        End If

    End Sub

    Public Sub online()      ' CHECKS IF THE DEVICE IS ONLINE'
        Try
            Dim host As System.Net.IPHostEntry
            ' Only a SocketException from the name lookup marks the device offline. Other
            ' exceptions are not caught here.
            host = System.Net.Dns.GetHostEntry(My.Settings.RouteHost)
            StatusBar1.Text = online1
        Catch ex As System.Net.Sockets.SocketException      'WHEN THE HOST CAN NOT BE REACHED THE STATUS GOES OFFLINE'
            StatusBar1.Text = offline1
        End Try

    End Sub


End Class
