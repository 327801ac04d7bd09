Imports Symbol
Imports Symbol.Barcode
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Collections
Imports System.Net

''' <summary>
''' Scan, look up and save form. The left menu item shows blank, READ AGAIN or SAVE, and the right
''' one CANCEL or CLOSE. TextBoxesValidation sets both from which boxes are filled, and the click
''' and Enter handlers branch on that text.
''' </summary>
Public Class scanner

    Dim Connected As String = "Connected"
    Dim DisConnected As String = "Disconnected"

    Dim MyReader As Symbol.Barcode.Reader = Nothing
    Dim MyReaderData As Symbol.Barcode.ReaderData = Nothing
    Dim MyReadNotifyHander As EventHandler = Nothing
    Dim MyStatusNotifyHandler As EventHandler = Nothing
    Dim MyActivateHandler As EventHandler = Nothing
    Dim MyDeActivateHandler As EventHandler = Nothing

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Chain and invoke 

        MyBase.OnLoad(e)

        ' Initialize all variables and objects
        Call ReaderInitalize()
        ' With every box empty, this starts the menu at blank and CLOSE.
        Call TextBoxesValidation()

        ' Set initial focus to text control
        ReturnData.Focus()

    End Sub
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Perform any cleanup including calling base classes

        TermReaderOnClosingForm()
        Me.Dispose()
        MyBase.OnClosing(e)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ClearText()
    End Sub

    Private Sub databasedataread()
        Dim connection As New SqlClient.SqlConnection(My.Settings.ScannerConnectionString)

        Dim sqlCommand As New SqlClient.SqlCommand

        Dim sqlDataAdapter As New SqlClient.SqlDataAdapter
        Dim SqlData As New DataSet
        Try
            sqlCommand.CommandText = "select basedraw_id, drw, fulladdress, DeliveryDate, ServerTime,PedId, location from livescannerdata where basedraw_id = @basedraw_id"
            sqlCommand.Parameters.AddWithValue("@basedraw_id", BarcodeData.Text)
            sqlCommand.Connection = connection
            connection.Open()
            Dim SQLreader As SqlClient.SqlDataReader

            SQLreader = sqlCommand.ExecuteReader

            ' With several matching rows the last one's values remain. With none, the boxes keep
            ' what they held, and an empty DrawData leaves the menu on READ AGAIN.
            While SQLreader.Read()


                ' A NULL column reads as an empty box.
                DateData.Text = SQLreader("DeliveryDate").ToString()
                TimeData.Text = SQLreader("ServerTime").ToString()
                LocationData.Text = SQLreader("location").ToString()
                ' Setting DrawData raises its TextChanged, which re-runs TextBoxesValidation.
                DrawData.Text = SQLreader("drw").ToString()
                AddressData.Text = SQLreader("fulladdress").ToString()
                PedId.Text = SQLreader("PedId").ToString()
            End While

        ' A failed lookup says why and empties the looked-up boxes, so nothing of an earlier
        ' delivery stays beside this barcode; the empty DrawData offers READ AGAIN.
        Catch ex As SqlException
            MessageBox.Show(ex.Message, "databasedataread")
            For Each box As TextBox In {DateData, TimeData, LocationData, DrawData, AddressData, PedId}
                box.Text = ""
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "databasedataread")
            For Each box As TextBox In {DateData, TimeData, LocationData, DrawData, AddressData, PedId}
                box.Text = ""
            Next
        Finally
            ' Closing the connection also closes the reader, on every path.
            connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one RETURNS row from the on-screen text. Every value goes as a string, and the
    ''' server converts it to the column types.
    ''' </summary>
    Private Sub sqldatasave()

        Dim basedraw_id As String = BarcodeData.Text
        Dim drw As String
        Dim rtrn As String = ReturnData.Text
        Dim dte As String = DateData.Text
        Dim Time As String = TimeData.Text
        Dim dmg As String
        Dim pedestalId As String
        drw = DrawData.Text
        dmg = CStr(DamageComboBox.SelectedItem)
        pedestalId = PedId.Text
        Dim connection As New SqlClient.SqlConnection(My.Settings.ScannerConnectionString)
        Dim sqlCommand As New SqlClient.SqlCommand
        Dim RowsAffected As Integer
        ' RETURN is a T-SQL reserved word and needs the brackets. The tab in the column list is
        ' only whitespace to the server.
        sqlCommand.CommandText = "INSERT INTO RETURNS(" & vbTab & "BASEDRAW_ID, DRAW, [RETURN], DATE, TIME, DAMAGE, PedId) VALUES (@basedraw_id, @drw, @rtrn, @dte, @time, @dmg, @pedId)"
        sqlCommand.Parameters.AddWithValue("@basedraw_id", basedraw_id)
        sqlCommand.Parameters.AddWithValue("@drw", drw)
        sqlCommand.Parameters.AddWithValue("@rtrn", rtrn)
        sqlCommand.Parameters.AddWithValue("@dte", dte)
        sqlCommand.Parameters.AddWithValue("@time", Time)
        ' No damage chosen leaves SelectedItem Nothing, and an empty string is stored instead,
        ' since a parameter value of Nothing counts as not supplied.
        sqlCommand.Parameters.AddWithValue("@dmg", If(dmg, ""))
        sqlCommand.Parameters.AddWithValue("@pedId", pedestalId)

        sqlCommand.Connection = connection
        Try
            connection.Open()
            RowsAffected = sqlCommand.ExecuteNonQuery
            connection.Close()
            ' This is reached only after the insert succeeds, so on a SqlException the entries
            ' stay on screen for another attempt, and a message says the row was not stored.
            ClearText()

        Catch ex As SqlException
            MessageBox.Show(ex.Message, "sqldatasave")
        Catch ex As DataException
            MessageBox.Show(ex.Message, "sqldatasave")
        Finally
            connection.Close()
        End Try



    End Sub

    ''' <summary>
    ''' This also empties the read-only boxes and PedId. BarcodeData is last in Controls, so it is
    ''' cleared last and its TextChanged runs a lookup with an empty barcode.
    ''' </summary>
    Private Sub ClearText()
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            If TypeOf ctrl Is TextBox Then
                ctrl.Text = ""

            End If
        Next
        ' This clears the damage choice so the next record does not inherit it.
        DamageComboBox.SelectedIndex = -1
        ReturnData.Focus()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' These texts must match the ones set in TextBoxesValidation exactly.
        If MenuItem1.Text = "READ AGAIN" Then

            If QuickInternetCheck() = True Then

                databasedataread()
                TextBoxesValidation()

            ElseIf QuickInternetCheck() = False Then
                MessageBox.Show("Lost Internet Connection")
                TermReader()
                ClearText()
                Me.Close()
            End If

        ElseIf MenuItem1.Text = "SAVE" Then
            sqldatasave()

        End If

    End Sub
    Private Sub ReaderInitalize()
        ' If the reader cannot be set up, the form is disposed and closed before it is used.
        If (InitRead()) Then
            StartRead()
        Else
            Me.Dispose()
            Me.Close()

        End If
    End Sub

    Private Sub TermReaderOnClosingForm()
        TermReader()
    End Sub

    Private Function InitRead() As Boolean
        ' With a reader already made, nothing is set and the function returns the default False.
        If MyReader IsNot Nothing Then
        Else
            Try
                ' Creates instance of specified reader.
                Dim device As Symbol.Generic.Device = _
                  Symbol.StandardForms.SelectDevice.Select(Symbol.Barcode.Device.Title, Symbol.Barcode.Device.AvailableDevices)

                ' No device selected ends setup with False, so ReaderInitalize closes the form.
                If device Is Nothing Then
                    ' Device is null just return 
                    MessageBox.Show("No Device Selected", "SelectDevice")

                    InitRead = False
                    Exit Function
                End If

                MyReader = New Symbol.Barcode.Reader(device)


                ' Creates instance of ReaderData.
                MyReaderData = New Symbol.Barcode.ReaderData( _
                Symbol.Barcode.ReaderDataTypes.Text, Symbol.Barcode.ReaderDataLengths.DefaultMaximumLength)


                ' Enables reader, specified by the ReaderData
                MyReader.Actions.Enable()


                ' Create a read notification handler
                MyReadNotifyHander = New EventHandler(AddressOf MyReader_ReadNotify)
            Catch ex As Symbol.Exceptions.InvalidRequestException
                MessageBox.Show("InitReader" & vbLf & "Invalid Operation" & vbLf & ex.Message)
                InitRead = False
                Exit Function
            Catch ex As Symbol.Exceptions.OperationFailureException
                MessageBox.Show("InitReader" & vbLf & "Operation Failure" & ex.Message)
                InitRead = False
                Exit Function
            Catch ex As Symbol.Exceptions.UnimplementedFunctionException
                MessageBox.Show("InitReader" & vbLf & "Unimplemented Function" & ex.Message)
                InitRead = False
                Exit Function
            End Try
            ' Create an activate & deactivate handlers

            MyActivateHandler = New EventHandler(AddressOf ReaderForm_Activated)
            MyDeActivateHandler = New EventHandler(AddressOf ReaderForm_Deactivate)
            ' These handlers are attached only after the reader exists, and TermReader removes
            ' them before disposing it.
            AddHandler Me.Activated, MyActivateHandler
            AddHandler Me.Deactivate, MyDeActivateHandler
            ' All set to read barcodes
            InitRead = True
        End If
    End Function

    Private Sub TermReader()
        If MyReader IsNot Nothing Then
            ' Instance is not null, dispose of the reader
            RemoveHandler Me.Activated, MyActivateHandler
            RemoveHandler Me.Deactivate, MyDeActivateHandler
            ' StopRead unsubscribes ReadNotify and flushes pending reads before the reader is
            ' disabled and disposed.
            StopRead()
            Try
                ' Terminates reader
                MyReader.Actions.Disable()
                ' Disposes instance of reader

                MyReader.Dispose()
                ' Clearing this lets a second TermReader skip the reader. The lost-connection path
                ' calls TermReader and then Close, and OnClosing calls it again.
                MyReader = Nothing
            Catch ex As Symbol.Exceptions.InvalidRequestException
                MessageBox.Show("InitReader" & vbLf & "Invalid Operation" & vbLf & ex.Message)

            Catch ex As Symbol.Exceptions.OperationFailureException
                MessageBox.Show("InitReader" & vbLf & "Operation Failure" & ex.Message)

            Catch ex As Symbol.Exceptions.UnimplementedFunctionException
                MessageBox.Show("InitReader" & vbLf & "Unimplemented Function" & ex.Message)

            End Try
        End If
        ' Dispose of the ReaderData object
        If MyReaderData IsNot Nothing Then
            MyReaderData.Dispose()
            MyReaderData = Nothing
        End If
    End Sub

    Private Sub StartRead()
        ' Start a read
        If MyReader Is Nothing And MyReaderData Is Nothing Then
            ' Just return cause we have nothing valid
            Exit Sub
        End If
        Try
            ' Subscribe to ReadNotify Event, once: the handler from the last read is removed first
            RemoveHandler MyReader.ReadNotify, MyReadNotifyHander
            AddHandler MyReader.ReadNotify, MyReadNotifyHander

            ' Submit a read, as long as the reader is enabled this read will remain active.
            MyReader.Actions.Read(MyReaderData)

        Catch ex As Symbol.Exceptions.UnimplementedFunctionException
            MessageBox.Show("StartRead" & vbLf & "Unimplemented Function" & vbLf & _
              ex.Message)

        Catch ex As Symbol.Exceptions.InvalidIndexerException
            MessageBox.Show("StartRead" & vbLf & "Invalid Indexer" & vbLf & ex.Message)

        Catch ex As Symbol.Exceptions.OperationFailureException
            MessageBox.Show("StopRead" & vbLf & "Operation Failure" & vbLf & _
              "Result = 0x" & ex.Result.ToString("X8") & vbLf & ex.Message)

        Catch ex As Symbol.Exceptions.InvalidRequestException
            MessageBox.Show("StartRead" & vbLf & "Invalid Request" & vbLf & _
              ex.Message)
        End Try
    End Sub

    Private Sub StopRead()
        If MyReader Is Nothing Then
            Exit Sub
        End If
        Try
            ' Disable the ReadNotify Event Handler
            RemoveHandler MyReader.ReadNotify, MyReadNotifyHander
            ' Flush the reader, terminates all pending actions
            MyReader.Actions.Flush()
        Catch ex As Symbol.Exceptions.UnimplementedFunctionException
            MessageBox.Show("StartRead" & vbLf & "Unimplemented Function" & vbLf & _
              ex.Message)

        Catch ex As Symbol.Exceptions.InvalidRequestException
            MessageBox.Show("StartRead" & vbLf & "Invalid Request" & vbLf & _
              ex.Message)

        Catch ex As Symbol.Exceptions.OperationFailureException
            MessageBox.Show("StopRead" & vbLf & "Operation Failure" & vbLf & _
              "Result = 0x" & ex.Result.ToString("X8") & vbLf & _
              ex.Message)
        End Try
    End Sub

    Private Sub MyReader_ReadNotify(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim TheReaderData As Symbol.Barcode.ReaderData = _
          MyReader.GetNextReaderData

        Select Case TheReaderData.Result
            Case Symbol.Results.SUCCESS
                ' Setting BarcodeData raises TextChanged, which runs the lookup. Scanning the same
                ' barcode again leaves the text unchanged and raises no event, so READ AGAIN is
                ' the way to repeat it.
                HandleData(TheReaderData)

                ' Start another read, if the reader is still enabled that read will occur
                ' otherwise a success message box will return
                StartRead()

            Case Symbol.Results.CANCELED
            ' Nothing to do, user canceled the operation. 
            ' Depending on the application, one may want to add a statusbar display 
            ' or some indicator
            Case Else
                Beep()
                Dim MessageString As String = _
                  "Read Failed" & vbLf & "Result = " & _
                  CInt(TheReaderData.Result).ToString("X8")
                MessageBox.Show(MessageString, "ReadNotify")
        End Select
    End Sub
    Private Sub HandleData(ByVal TheReaderData As Symbol.Barcode.ReaderData)

        ' Copy reader data
        BarcodeData.Text = TheReaderData.Text

    End Sub
    Private Sub ReaderForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' If the data is pending then it will be handled by the read notify handler below, 
        ' otherwise submit a new read. This scenario occurs when the read succeeds and is 
        ' handled, a new read is automatically submitted but the scanner reads another barcode
        ' while the application is disabled - the form has been dismissed. When the form returns
        ' If we were to submit another read, then the new data would never get handled.
        If MyReaderData.IsPending = False Then
            Call StartRead()
        End If
    End Sub
    Private Sub ReaderForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The flush drops the outstanding read while the form is in the background. Activated
        ' submits a new one when the form returns.
        StopRead()
    End Sub

    ''' <summary>
    ''' This fires on every change, including ClearText emptying the box, so a failed DNS check
    ''' after a save or cancel also closes the form.
    ''' </summary>
    Private Sub BarcodeData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BarcodeData.TextChanged
        If QuickInternetCheck() = True Then

            databasedataread()
            TextBoxesValidation()

        ElseIf QuickInternetCheck() = False Then
            MessageBox.Show("Lost Internet Connection")
            TermReader()
            ClearText()
            Me.Close()
        End If
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        If MenuItem3.Text = "CANCEL" Then
            ClearText()
        ElseIf MenuItem3.Text = "CLOSE" Then
            Me.Close()
        End If
    End Sub

    Private Sub TextBoxesValidation()
        Dim BLANK_TEXT As String = ""
        Dim READ_TEXT As String = "READ AGAIN"
        Dim SAVE As String = "SAVE"
        Dim CANCEL As String = "CANCEL"
        Dim CLOSE_TEXT As String = "CLOSE"
        ' In VB, comparing a String to Nothing with = treats Nothing as "", so these tests mean
        ' "is empty". Combinations not listed, such as a return entered with no barcode, leave
        ' both menu texts unchanged.
        If ((BarcodeData.Text = Nothing) And (DrawData.Text = Nothing) And (ReturnData.Text = Nothing)) Then
            ' BLANK_TEXT is empty, so the left item shows blank and neither the click nor the Enter
            ' handler matches it, which makes it do nothing.
            MenuItem1.Text = BLANK_TEXT
            MenuItem3.Text = CLOSE_TEXT
        ElseIf ((BarcodeData.Text <> Nothing) And (DrawData.Text = Nothing) And (ReturnData.Text = Nothing)) Then
            ' A barcode with no draw means the lookup filled nothing, so the left item offers
            ' another lookup.
            MenuItem1.Text = READ_TEXT
            MenuItem3.Text = CANCEL
        ElseIf ((BarcodeData.Text <> Nothing) And (DrawData.Text <> Nothing) And (ReturnData.Text = Nothing)) Then
            ' A draw without a return count still blanks SAVE, so a save needs ReturnData filled.
            MenuItem1.Text = BLANK_TEXT
            MenuItem3.Text = CANCEL
        ElseIf ((BarcodeData.Text <> Nothing) And (DrawData.Text <> Nothing) And (ReturnData.Text <> Nothing)) Then
            MenuItem1.Text = SAVE
            MenuItem3.Text = CANCEL
        End If
    End Sub

    Private Sub DrawData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrawData.TextChanged
        Call TextBoxesValidation()
    End Sub

    Private Sub ReturnData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReturnData.TextChanged
        TextBoxesValidation()
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so Enter reaches the form even while a text box has focus.
    ''' </summary>
    Private Sub scanner_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            If MenuItem1.Text = "READ AGAIN" Then

                If QuickInternetCheck() = True Then

                    databasedataread()
                    TextBoxesValidation()

                ElseIf QuickInternetCheck() = False Then
                    MessageBox.Show("Lost Internet Connection")
                    TermReader()
                    ClearText()
                    Me.Close()
                End If

            ElseIf MenuItem1.Text = "SAVE" Then
                sqldatasave()

            End If
        End If
    End Sub

    ''' <summary>
    ''' This only resolves a host name. True means DNS answered, not that the database server is
    ''' reachable.
    ''' </summary>
    Private Function QuickInternetCheck() As Boolean
        Try
            Dim ipEntry As IPHostEntry = Dns.GetHostEntry(My.Settings.ScannerServiceHost)
            Return True
        Catch ex As Sockets.SocketException
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub Label1_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.ParentChanged

    End Sub
End Class
