Public Class FormComms
    Inherits System.Windows.Forms.Form
    Friend COMRS232 As System.IO.Ports.SerialPort
    ''' <summary>
    ''' Starts from the saved port. The setting is only overwritten once a "Simpod" reply has been
    ''' seen on the port.
    ''' </summary>
    Private selectedPort As String = My.Settings.Port
    Friend rxCharCount As Integer = 0
    Friend SimpodConnected As Boolean = False
    Friend commsState As Integer = 0 ' state machine for comms FSM
    Friend manualDateTimeMode As Boolean = False ' read by FormMain to show lblWarning
    Dim calArray As String()
    Dim timeoutmS As Integer = 0

    Private Sub FormComms_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Called when earlier was selected
        ComboCOMPort.SelectedItem = selectedPort
        lblCOMport.Text = selectedPort
    End Sub

    Sub fillCOMPortsSelection() 'fills up the pull down selection list of available COM ports
        ComboCOMPort.Items.Clear()                       'Clear the pull-down list
        For Each sp In My.Computer.Ports.SerialPortNames 'This loads the serial ports available into the drop down list
            ComboCOMPort.Items.Add(sp)
        Next
        Try
            ' Throws when no ports were found, so the empty list is caught below.
            ComboCOMPort.SelectedIndex = 0
            ComboCOMPort.SelectedItem = lblCOMport.Text 'reselect the port as was the value set earlier 
        Catch ex As Exception 'opening may fail if there are no com ports available

        End Try
    End Sub

    Function ReceiveSerialData() As String
        Dim tmp As String
        ' Receive strings from a serial port.
        Try
            ' ReadExisting returns only what is already buffered, often an empty string. Other
            ' exceptions, such as a closed port, pass to the caller's Catch, which resets to state
            ' 0.
            ' Mono's ReadExisting waits for data when nothing is buffered, so return at once then.
            If COMRS232.BytesToRead = 0 Then Return ""
            tmp = COMRS232.ReadExisting()
            rxCharCount += tmp.Length
        Catch ex As TimeoutException
            ' Callers show this text like received data, but it is not counted in rxCharCount.
            Return "Error: Serial Port read timed out."
        End Try
        Return tmp
    End Function

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Static locals keep their values between ticks, so the packed data and counters survive
        ' from state 40 through 310.
        Static tmp As String
        Static packedCalArray(0) As String
        Static packetIDX As Integer = 0
        Static idx As Integer 'index for writing calArray to packedArray
        Static totalPackets As Integer = 0

        lblComState.Text = commsState.ToString
        lblCOMport.Text = selectedPort
        lblLastSaveCOM.Text = My.Settings.Port
        ' Normal path is 0 -> 10 -> 20 -> 25 -> 30. A send goes 30 -> 40 -> 50 -> 300 -> 305 ->
        ' 310 -> 320 -> 325 -> 30. Errors go to 200 or 500, then back to 30 or 0.
        Select Case commsState      'commsState 0 port is open and communicating,  30 closed. 
            Case 0                  'initial state, port closed. attempt to open connection
                SimpodConnected = False
                frmMain.btnSendToSimpod.Enabled = False
                frmMain.btnSimpodConnected.BackColor = Color.SkyBlue
                frmMain.btnSimpodConnected.Text = "Connect Simpod to USB and power on"
                Try
                    If COMRS232 Is Nothing Then    '     Port name, Speed,   Parity,        DataBits, StopBits
                        COMRS232 = My.Computer.Ports.OpenSerialPort(selectedPort, 9600, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One)
                        PictureBox1.Image = My.Resources.Resource1.LEDGreenSmall
                        timeoutmS = 40000 'try for upto 40S to connect to the simpod, it can take a while
                        commsState = 10 'try to connect
                    Else
                        PictureBox1.Image = My.Resources.Resource1.LEDGreenSmall
                        timeoutmS = 40000 'try for upto 40S to connect to the simpod, it can take a while
                        commsState = 10 'try to connect
                    End If
                Catch ex As Exception
                    ' State stays 0, so the open is tried again on the next tick.
                    Exit Sub
                End Try

            Case 10 ' Wait for <Simpod> message this ensures that it's the simpod that is connected.
                Try
                    If COMRS232 Is Nothing Then
                        commsState = 0
                    Else
                        tmp = ReceiveSerialData()
                        ' Any non-zero length counts as true.
                        If tmp.Length Then
                            ' Display the new data.
                            updateRxDataTextBox(tmp)
                            ' The match is only made inside a single read, so "Simpod" must arrive
                            ' within one tick's data.
                            If InStr(tmp, "Simpod") Then
                                SimpodConnected = True
                                frmMain.btnSimpodConnected.BackColor = Color.YellowGreen
                                frmMain.btnSimpodConnected.Text = "Simpod connected"

                                'Save selected port in application settings, will be used as the default next time
                                My.Settings.Port = selectedPort
                                My.Settings.Save()
                                commsState = 20
                            End If
                        ElseIf timeoutmS = 0 And selectedPort = My.Settings.Port Then 'raise an error if no return information from simpod after 40S AND last simpod is same as last
                            frmMain.btnSimpodConnected.BackColor = Color.YellowGreen
                            frmMain.btnSimpodConnected.Text = "Simpod connected"
                            SimpodConnected = True
                            commsState = 30 'enable Send button so cal can be sent.
                        End If

                        'update presence of received bytes counter on GUI
                        lblCount.Text = rxCharCount  'update the character count
                    End If

                Catch ex As Exception
                    ' Dropping the reference makes state 0 open the port again.
                    COMRS232 = Nothing
                    commsState = 0 'retry to connect
                End Try

            Case 20 'send the current date and time to the simpod
                ' DayOfWeek runs Sunday = 0 to Saturday = 6, so "-0" gives two digits, e.g.
                ' Wednesday -> "-03". The date and time take one fixed format, whatever the culture.
                Dim myDOW As Integer = Date.Now.DayOfWeek
                tmp = Date.Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) + "-0" + myDOW.ToString + "##"

                Try
                    COMRS232.Write(tmp)
                    timeoutmS = 1000
                    commsState = 25
                Catch ex As Exception
                    frmMain.btnSimpodConnected.BackColor = Color.Red
                    frmMain.btnSimpodConnected.Text = "Error sending date-time to Simpod"
                    timeoutmS = 2000
                    commsState = 500
                End Try

            Case 25 'wait a little while for settings to take affect
                If timeoutmS = 0 Then commsState = 30

            Case 30 'Comms open
                frmMain.btnSendToSimpod.Enabled = True
                Try
                    If COMRS232 Is Nothing Then
                        commsState = 0
                    Else
                        If requestSendToSimpod Then
                            ' Cleared before leaving, so one request gives one send.
                            requestSendToSimpod = False
                            commsState = 40
                        Else
                            tmp = ReceiveSerialData()
                            If tmp.Length Then
                                ' Display the new data.
                                updateRxDataTextBox(tmp)
                            End If
                            'update presence of received bytes counter on GUI
                            lblCount.Text = rxCharCount  'update the character count
                        End If
                    End If
                Catch ex As Exception
                    COMRS232 = Nothing
                    PictureBox1.Image = My.Resources.Resource1.LEDRedSmall
                    commsState = 0
                End Try

            Case 40 'attempt to start a send of a new calendar file
                frmMain.btnSimpodConnected.BackColor = Color.Yellow
                frmMain.btnSimpodConnected.Text = "Attempting to send calendar"
                Try
                    calArray = loadFromFile(frmMain.activeCalendar)
                    packedCalArray = packArray(calArray)
                    ' Each packet carries 31 entries, so the packed array is expected to be a
                    ' whole number of packets, e.g. 93 entries -> 3 packets.
                    totalPackets = packedCalArray.Length / 31
                    tmp = calendarTitleAndDate
                    ' The header ends with the packet count, e.g. "#SC=3".
                    tmp = tmp & "#SC=" & totalPackets.ToString
                    COMRS232.Write(tmp)

                    timeoutmS = 1000 'give 1S for response
                    commsState = 50
                Catch
                    ' The send is dropped, and state 205 returns to the ready state after 2 s.
                    frmMain.txtErrorMessages.AppendText("Failed to write to COM port, COMRS232.Write")
                    timeoutmS = 2000
                    commsState = 205
                End Try

            Case 50 ' waiting for 'OK' or NAK'
                Try
                    If COMRS232 Is Nothing Then
                        commsState = 0
                    Else
                        tmp = ReceiveSerialData()
                        If tmp.Length Then
                            ' Display the new data.
                            updateRxDataTextBox(tmp)
                            If InStr(tmp, "OK") Then
                                commsState = 300
                            ElseIf InStr(tmp, "NAK") Then
                                commsState = 200
                            End If
                        ElseIf timeoutmS = 0 And selectedPort = My.Settings.Port Then 'raise an error if no return information from the simpod after 1S
                            frmMain.btnSimpodConnected.Text = "Simpod comms error, No response from Simpod"
                            commsState = 0
                        End If
                        'update presence of received bytes counter on GUI
                        lblCount.Text = rxCharCount  'update the character count
                    End If
                Catch ex As Exception
                    COMRS232 = Nothing
                    commsState = 0
                End Try

            Case 200 'NAK- indicating Simpod is full, cannot accept a new calendar until one is deleted.
                frmMain.btnSimpodConnected.Text = "Simpod cannot accept new calendar, no space. Try deleting calendar in Simpod"
                frmMain.btnSimpodConnected.BackColor = Color.Red
                timeoutmS = 5000 'give 5S for response
                commsState = 205

            Case 205 'wait a little while and go back to ready state
                If timeoutmS = 0 Then
                    frmMain.btnSimpodConnected.BackColor = Color.YellowGreen
                    frmMain.btnSimpodConnected.Text = "Simpod connected"
                    commsState = 30 'ready state
                End If

            Case 300 'Start sending the cal data
                idx = 0 'start at the first row in the array of calendar dates
                packetIDX = 0 'start at the first packet
                commsState = 305

            Case 305 'delay a little while between packets before sending them.
                ' Timer1 ticks set the send rate. 100 ms gives about 10 packets per second.
                Timer1.Interval = 100
                commsState = 310

            Case 310 'send 1 packet of data at 1 packet per 100mS 
                tmp = "{"
                ' idx is not reset between packets, so packet n sends entries 31*n to 31*n+30.
                For I = 0 To 30
                    tmp &= packedCalArray(idx) 'this array is formatted ready for sending via the comms link to the Simpod
                    idx += 1                  ' advance the pointer into the array
                Next
                tmp &= "}"

                Try
                    COMRS232.Write(tmp)
                    packetIDX += 1 ' increment the packet counter
                    frmMain.btnSimpodConnected.Text = "Sending data " & packetIDX.ToString & "/" & totalPackets.ToString & " packets"
                    If packetIDX = totalPackets Then
                        Timer1.Interval = 100 'default to 100mS
                        commsState = 320 'done 
                    End If
                Catch ex As Exception
                    frmMain.btnSimpodConnected.Text = "Error, Simpod disconnected"
                    frmMain.btnSimpodConnected.BackColor = Color.Red
                    timeoutmS = 2000 'give 2S before calendar update is allowed
                    commsState = 500
                End Try

            Case 320
                frmMain.btnSimpodConnected.Text = "Done. " & packetIDX.ToString & "/" & totalPackets.ToString & " packets transferred successfully"
                frmMain.btnSimpodConnected.BackColor = Color.YellowGreen
                timeoutmS = 2000 'give 2S before calendar update is allowed
                commsState = 325

            Case 325 'send done
                If timeoutmS = 0 Then
                    commsState = 30
                End If

            Case 500 'Error state, no com port, wait before trying to reconnect
                If timeoutmS = 0 Then
                    commsState = 0
                End If

        End Select
    End Sub

    Private Sub updateRxDataTextBox(ByVal str As String)
        ' Keeps the box short. Once it is over 500 characters it is wiped before the next append.
        If TextBoxRxData.TextLength > 500 Then
            TextBoxRxData.Clear()
            TextBoxRxData.Text = "--cleared--" & vbNewLine
        End If
        TextBoxRxData.AppendText(str)
    End Sub

    Private Sub ButtonHide_Click(sender As Object, e As EventArgs) Handles ButtonHide.Click
        ' Hide rather than Close keeps both timers running, so the connection carries on in the
        ' background.
        Me.Hide()
        frmMain.MenuStrip1.Visible = False
    End Sub

    Private Sub btnChangeCOMport_Click(sender As Object, e As EventArgs) Handles btnChangeCOMport.Click
        fillCOMPortsSelection()

        ComboCOMPort.Visible = True
        btnOK.Visible = True
        btnX.Visible = True
        btnChangeCOMport.Visible = False

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If COMRS232 IsNot Nothing Then

            ' The reference is kept. The next read on the closed port throws, which sends the
            ' state machine to 0 to reopen on selectedPort.
            COMRS232.Close() 'Close port if changing
            PictureBox1.Image = My.Resources.Resource1.LEDRedSmall
        End If
        ComboCOMPort.Visible = False
        btnOK.Visible = False
        btnX.Visible = False
        btnChangeCOMport.Visible = True
        lblCOMport.Text = ComboCOMPort.SelectedItem
        selectedPort = ComboCOMPort.SelectedItem

    End Sub

    Private Sub btnX_Click(sender As Object, e As EventArgs) Handles btnX.Click
        ComboCOMPort.Visible = False
        btnOK.Visible = False
        btnX.Visible = False
        btnChangeCOMport.Visible = True

    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        TextBoxRxData.Clear()
        ' lblCount only shows the reset on the next tick in states 10, 30 or 50.
        rxCharCount = 0
    End Sub

    Private Sub TimeoutTimer_Tick(sender As Object, e As EventArgs) Handles TimeoutTimer.Tick
        ' TimeoutTimer keeps its default 100 ms interval, so each tick takes 100 off. For example,
        ' 1000 gives 10 ticks, about 1 s.
        If timeoutmS Then timeoutmS -= 100
        ' Clamps to 0, because the states wait for exactly 0.
        If timeoutmS < 0 Then timeoutmS = 0
    End Sub
End Class
