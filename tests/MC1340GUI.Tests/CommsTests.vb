Imports System.Text.RegularExpressions
Imports MC1340GUI.My

''' <summary>Jobs 8, 9 and 10 over a serial pair whose far end the test plays, and 12's Open folder.</summary>
Public Class CommsTests
    Implements IClassFixture(Of SerialPair)
    ''' <summary>
    ''' The fixture's serial pair is shared by every test in this class. The program opens
    ''' ProgramPort, and the test writes to Device and reads what the program sent with Read.
    ''' </summary>
    ReadOnly pair As SerialPair

    ''' <summary>
    ''' xUnit builds one SerialPair for the class and passes that same instance to each test's
    ''' constructor.
    ''' </summary>
    Public Sub New(pair As SerialPair)
        Me.pair = pair
    End Sub

    ''' <summary>Picks the pair's port in the Comms window and greets until the date and time arrive.</summary>
    Function Connect() As String
        ' OK closes any open port and sets selectedPort. The next read then throws, state 0
        ' reopens on the pair's port, and state 10 starts waiting for the greeting.
        frmComms.Show()
        frmComms.btnChangeCOMport.PerformClick()
        frmComms.ComboCOMPort.SelectedItem = pair.ProgramPort
        frmComms.btnOK.PerformClick()
        Dim received As String = ""
        ' greetAt starts at Now so the first poll greets at once. After that it greets once a
        ' second, because state 10 only matches "Simpod" inside a single read.
        Dim greetAt As Date = Now
        ' The loop ends on "##", which closes the date and time message written in state 20. It is
        ' given 20 as its limit, and the other WaitFor calls give none.
        Assert.True(WaitFor(Function()
                                If Now >= greetAt Then
                                    pair.Device.Write("<Simpod>")
                                    greetAt = Now.AddSeconds(1)
                                End If
                                received &= pair.Read()
                                Return received.Contains("##")
                            End Function, 20))
        ' "##" arrives in state 25. Its 1 s delay must pass before state 30 turns the Send button
        ' on.
        Assert.True(WaitFor(Function() frmComms.commsState = 30 And frmMain.btnSendToSimpod.Enabled))
        Return received
    End Function

    ''' <summary>Reads what the program sends until it has been quiet for half a second.</summary>
    Function ReadUntilQuiet() As String
        ' quietFrom moves forward on every chunk that is not empty, so the half second counts from
        ' the last data received.
        Dim received As String = "", quietFrom As Date = Now
        WaitFor(Function()
                    Dim chunk As String = pair.Read()
                    If chunk <> "" Then quietFrom = Now
                    received &= chunk
                    ' The loop also needs some data, so it does not return "" before the program
                    ' has written anything.
                    Return received <> "" And Now > quietFrom.AddMilliseconds(500)
                End Function)
        Return received
    End Function

    ''' <summary>Pattern 2 on 15 January, saved and loaded through the Files tab.</summary>
    Function LoadedCalendar(name As String) As FormMain
        ' The helper sets pattern 2 to on 06:00 and off 07:15, gives day 15 pattern 2, and then
        ' saves and loads the file on the Files tab (index 2). After that the form has an active
        ' calendar and calendarTitleAndDate is set, both of which a send needs.
        Dim f = NewMain(1)
        Times(f, 2, "06:00-07:15")
        Day(f, 15).PerformClick()
        f.btnP2.PerformClick()
        f.TabControl1.SelectedIndex = 2
        f.txtFileName.Text = name
        Answering("Yes", Sub() f.btnSave.PerformClick())
        f.ComboBoxFiles.SelectedItem = name
        f.btnLoad.PerformClick()
        Return f
    End Function

    <Fact>
    Sub ConnectsOnThePortChosenInTheCommsWindow()
        UI.Run(Sub()
                   Dim f = NewMain()
                   ' Clicking the connection button is expected to bring up the Comms window.
                   f.btnSimpodConnected.PerformClick()
                   Assert.True(frmComms.Visible)
                   frmComms.btnChangeCOMport.PerformClick()
                   ' The port list is filled from the system's serial port names when Change is
                   ' clicked, so the pair's port must appear in it.
                   Assert.Contains(pair.ProgramPort, frmComms.ComboCOMPort.Items.Cast(Of String))
                   Dim before As String = frmComms.lblCOMport.Text
                   ' The X button closes the chooser without touching selectedPort, so the label
                   ' keeps the earlier port.
                   frmComms.btnX.PerformClick()
                   Assert.False(frmComms.ComboCOMPort.Visible)
                   Assert.Equal(before, frmComms.lblCOMport.Text)

                   Dim dateTime As String = Connect()
                   ' The date and time come as dd/MM/yyyy HH:mm:ss, then "-0" and the day of the
                   ' week, then "##". For example, a Wednesday ends "-03##". The quoted slashes
                   ' keep the test's date culture-free, as the program's invariant format is.
                   Assert.Matches("^" & Now.ToString("dd'/'MM'/'yyyy") & " \d\d:\d\d:\d\d-0" & CInt(Now.DayOfWeek) & "##$", dateTime)
                   Assert.Equal("Simpod connected", f.btnSimpodConnected.Text)
                   Assert.Equal(Color.YellowGreen, f.btnSimpodConnected.BackColor)
                   Assert.True(f.btnSendToSimpod.Enabled)
                   ' The port is saved to the settings in state 10, once "Simpod" has been read on
                   ' it.
                   Assert.Equal(pair.ProgramPort, Settings.Port)
                   Assert.Equal(pair.ProgramPort, frmComms.lblCOMport.Text)
                   Assert.Contains("Simpod", frmComms.TextBoxRxData.Text)
                   frmComms.btnClear.PerformClick()
                   Assert.Equal("", frmComms.TextBoxRxData.Text)
                   frmComms.ButtonHide.PerformClick()
                   Assert.False(frmComms.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub SendsTheLoadedCalendarInPackets()
        UI.Run(Sub()
                   Dim f = LoadedCalendar("SendTest")
                   Connect()
                   Assert.Equal("Info", Answering("OK", Sub() f.btnSendToSimpod.PerformClick()))
                   ' The header ends "#SC=6" because packArray gives 186 entries, and 186 / 31 = 6
                   ' packets.
                   Assert.Equal(calendarTitleAndDate & "#SC=6", ReadUntilQuiet())
                   ' "OK" moves state 50 to 300. From there, state 310 writes one packet on each
                   ' 100 ms tick.
                   pair.Device.Write("OK")
                   Dim packets As String = ""
                   Assert.True(WaitFor(Function()
                                           packets &= pair.Read()
                                           Return Regex.Matches(packets, "\{[^}]*\}").Count = 6
                                       End Function))
                   ' The times are 8 patterns of 40 digits. Pattern 1 is all zeros, pattern 2
                   ' starts with 06000715, and the rest are zeros, which makes 320 characters.
                   Dim times As String = "000000000000000000000000000000000000000006000715" & New String("0"c, 272)
                   ' The first packet is 31 two-digit entries, which is 62 characters, or 64 with
                   ' its braces.
                   Assert.Equal("{" & times.Substring(0, 62) & "}", packets.Substring(0, 64))
                   ' Without the braces, the packets hold 320 time characters and one day entry:
                   ' 15, 01, year, pattern 02. That is 164 entries, and the other 22 entries add
                   ' no characters.
                   Assert.Equal(times & "15" & "01" & Format(Now.Year Mod 100, "00") & "02", Regex.Replace(packets, "[{}]", ""))
                   Assert.True(WaitFor(Function() f.btnSimpodConnected.Text = "Done. 6/6 packets transferred successfully"))
                   Assert.True(WaitFor(Function() frmComms.commsState = 30))
               End Sub)
    End Sub

    <Fact>
    Sub NakReportsNoSpaceThenReturnsToConnected()
        UI.Run(Sub()
                   Dim f = LoadedCalendar("NakTest")
                   Connect()
                   Answering("OK", Sub() f.btnSendToSimpod.PerformClick())
                   ' Only the packet count is checked here, because the title and date come from
                   ' calendarTitleAndDate.
                   Assert.EndsWith("#SC=6", ReadUntilQuiet())
                   ' "NAK" moves state 50 to 200. That state turns the button red and waits 5 s in
                   ' state 205.
                   pair.Device.Write("NAK")
                   Assert.True(WaitFor(Function() f.btnSimpodConnected.BackColor = Color.Red))
                   Assert.Equal("Simpod cannot accept new calendar, no space. Try deleting calendar in Simpod", f.btnSimpodConnected.Text)
                   ' A send tried during that wait is refused, and 598 shows that nothing reached
                   ' the port.
                   Assert.Equal("Simpod is not ready", Answering("OK", Sub() f.btnSendToSimpod.PerformClick()))
                   Assert.True(WaitFor(Function() frmComms.commsState = 30))
                   Assert.Equal("Simpod connected", f.btnSimpodConnected.Text)
                   Assert.Equal("", pair.Read())

                   ' A loaded file that is gone by the time of the send: nothing is sent, and the
                   ' link goes back to ready.
                   IO.File.Delete(SETTINGS_PATH & "NakTest.txt")
                   ' The error box is cleared so that the count on 607 sees only this attempt.
                   f.txtErrorMessages.Clear()
                   ' loading the deleted file fails inside state 40. Its Catch adds the message
                   ' and waits 2 s in state 205 before returning to 30.
                   Answering("OK", Sub() f.btnSendToSimpod.PerformClick())
                   Assert.True(WaitFor(Function() frmComms.commsState = 205))
                   Assert.True(WaitFor(Function() frmComms.commsState = 30))
                   ' There is exactly one message because state 30 clears requestSendToSimpod
                   ' before moving to 40, so each request runs state 40 once.
                   Assert.Equal(1, Regex.Matches(f.txtErrorMessages.Text, "Failed to write").Count)
                   Assert.Equal("Simpod connected", f.btnSimpodConnected.Text)
                   Assert.Equal("", pair.Read())
               End Sub)
    End Sub

    <Fact>
    Sub SendChecksPatternsAndLoadedFile()
        UI.Run(Sub()
                   Connect()
                   Dim f = NewMain(2)
                   Assert.True(WaitFor(Function() f.btnSendToSimpod.Enabled))
                   ' A fresh form with no loaded calendar is refused with this message.
                   Assert.Equal("Calendar or Pattern Error", Answering("OK", Sub() f.btnSendToSimpod.PerformClick()))
                   f = LoadedCalendar("CheckTest")
                   ' With calendarTitleAndDate cleared, the send is refused and
                   ' requestSendToSimpod stays False, so state 30 never moves to 40.
                   calendarTitleAndDate = Nothing
                   Assert.Equal("No calendar found", Answering("OK", Sub() f.btnSendToSimpod.PerformClick()))
                   Assert.False(requestSendToSimpod)
               End Sub)
    End Sub

    <Fact>
    Sub OpenFolderRunsExplorerOnTheSettingsFolder()
        UI.Run(Sub()
                   ' The stubs folder is found five levels above the test output directory. It is
                   ' put first on PATH with the ':' separator, so the explorer.exe found there
                   ' runs, and EXPLORER_LOG names the temp file this test reads.
                   Dim stubs As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs"))
                   Dim log As String = IO.Path.GetTempFileName()
                   Environment.SetEnvironmentVariable("PATH", stubs & ":" & Environment.GetEnvironmentVariable("PATH"))
                   Environment.SetEnvironmentVariable("EXPLORER_LOG", log)
                   Dim f = NewMain(2)
                   ' A saved file makes sure the folder holds something. The arrays have 171
                   ' pattern entries and 6 × 371 calendar entries.
                   saveToFile("FolderTest", New String(170) {}, New String(5, 370) {})
                   ' A Label has no PerformClick, so the protected Control.OnClick is called by
                   ' reflection to raise Click.
                   GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.lblOpenFolder, {EventArgs.Empty})
                   Assert.True(WaitFor(Function() IO.File.ReadAllText(log).Contains("FolderTest.txt")))
                   ' The log must start with the settings folder in forward slashes with no slash
                   ' at the end.
                   Assert.StartsWith("explorer.exe: open " & SETTINGS_PATH.Replace("\", "/").TrimEnd("/"c), IO.File.ReadAllText(log))
               End Sub)
    End Sub
End Class
