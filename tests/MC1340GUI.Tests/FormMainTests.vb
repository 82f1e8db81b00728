Imports MC1340GUI.My

''' <summary>Jobs 1 to 5, 11 and 12 of the main window, through the program's own forms.</summary>
Public Class FormMainTests
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test reads the year afresh; per the
    ''' assertions below, year-box index 1 shows thisYear + 1.
    ''' </summary>
    ReadOnly thisYear As Integer = Now.Year

    <Fact>
    Sub StartShowsForm1ThenTheMainWindowWithCommsRunning()
        UI.Run(Sub()
                   ' Assigned directly rather than through NewMain, so it is not shown here; the
                   ' test expects Form1 to bring it up.
                   frmMain = New FormMain()
                   ' Emptied first so the last WaitFor can pass only once FormComms' timer has
                   ' written the port again.
                   frmComms.lblLastSaveCOM.Text = ""
                   Dim start As Form1 = MyProject.Forms.Form1
                   start.Show()
                   Assert.True(start.Visible)
                   ' WaitFor pumps messages with Application.DoEvents for up to ten seconds so
                   ' Form1's events can run; on timeout it returns False and the assertion fails
                   ' instead of hanging.
                   Assert.True(WaitFor(Function() frmMain.Visible))
                   Assert.False(start.Visible)
                   Assert.False(start.Enabled)
                   ' FormComms' timer writes the saved port on every tick.
                   Assert.True(WaitFor(Function() frmComms.lblLastSaveCOM.Text = Settings.Port))
               End Sub)
    End Sub

    <Fact>
    Sub PatternsTakeNamesAndTimes()
        UI.Run(Sub()
                   Dim f = NewMain()
                   ' The name box is expected to drop the leading digits, so "12Lights" reads back
                   ' as "Lights".
                   Box(f, 1, 0).Text = "12Lights"
                   ' Times splits each slot on ':' and '-' into four parts for boxes j*4+1 to
                   ' j*4+4, so these two slots fill parts 1 to 8, the range the loop checks.
                   Times(f, 1, "07:30-08:00", "18:00-23:00")
                   Assert.Equal("Lights", Box(f, 1, 0).Text)
                   For part As Integer = 1 To 8
                       Assert.Equal(SystemColors.Window, Box(f, 1, part).BackColor)
                   Next
                   Assert.False(f.lblTimeSequenceError.Visible Or f.lbl2359.Visible Or f.lbl0000.Visible Or f.lblFirstOn.Visible)
                   Assert.True(f.patternBoxHasChanged)
               End Sub)
    End Sub

    <Theory>
    <InlineData("ab", 1)>
    <InlineData("24", 1)>
    <InlineData("60", 2)>
    <InlineData("", 3)>
    Sub BadTimeEntriesTurnRed(text As String, part As Integer)
        UI.Run(Sub()
                   Dim f = NewMain()
                   ' Box numbers boxes (k-1)*21+1+part, so pattern 2, part 1 is the box named from
                   ' "txtBox023".
                   Box(f, 2, part).Text = text
                   Assert.Equal(Color.Red, Box(f, 2, part).BackColor)
                   ' An edit in another pattern's box must leave this box's red marking in place.
                   Box(f, 1, 1).Text = "09"
                   Assert.Equal(Color.Red, Box(f, 2, part).BackColor)
                   ' "23" is valid in an hour or a minute box, so the colour must leave red.
                   Box(f, 2, part).Text = "23"
                   Assert.NotEqual(Color.Red, Box(f, 2, part).BackColor)
               End Sub)
    End Sub

    <Fact>
    Sub TimeChecksMarkOrangeAndShowTheirLabel()
        UI.Run(Sub()
                   Dim f = NewMain()
                   ' The off time is before the on time, so part 3, the first off-hour box, is the
                   ' one expected orange.
                   Times(f, 3, "08:00-07:30")
                   Assert.Equal(Color.Orange, Box(f, 3, 3).BackColor)
                   Assert.True(f.lblTimeSequenceError.Visible)
                   Times(f, 3, "07:00-07:30")
                   Assert.False(f.lblTimeSequenceError.Visible)

                   Times(f, 4, "23:59-00:00")
                   Assert.Equal(Color.Orange, Box(f, 4, 1).BackColor)
                   Assert.True(f.lbl2359.Visible)

                   ' Here the expected orange box is part 2, the minutes of the on time.
                   Times(f, 5, "00:00-08:00")
                   Assert.Equal(Color.Orange, Box(f, 5, 2).BackColor)
                   Assert.True(f.lbl0000.Visible)

                   ' The label is expected while slot 1 is 00:00-00:00; rewriting only slot 1
                   ' below clears it, while slot 2 stays.
                   Times(f, 6, "00:00-00:00", "09:00-10:00")
                   Assert.True(f.lblFirstOn.Visible)
                   Times(f, 6, "08:00-08:30")
                   Assert.False(f.lblFirstOn.Visible)
               End Sub)
    End Sub

    <Fact>
    Sub YearBoxRedrawsTheGrid()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   Assert.Equal(5, f.ComboYear.Items.Count)
                   f.ComboYear.SelectedIndex = 1
                   Dim shown = Days(f)
                   ' 337 is 365 minus February's 28 days, so the count is 365 or 366; for a leap
                   ' year it is 29 + 337 = 366.
                   Assert.Equal(Date.DaysInMonth(thisYear + 1, 2) + 337, shown.Count)
                   Assert.All(shown, Sub(b) Assert.Equal(thisYear + 1, DateOf(b).Year))
                   ' Each day stands in the column of its weekday heading, S M T W T F S.
                   Assert.All(shown, Sub(b) Assert.Equal(CInt(DateOf(b).DayOfWeek), (b.Left - 40) \ 25 Mod 7))
                   ' Changing the year moves the first picker to 1 January of that year.
                   Assert.Equal(New Date(thisYear + 1, 1, 1), f.DateTimePicker1.Value)
               End Sub)
    End Sub

    <Fact>
    Sub YearSwitchKeepsEachYearsColours()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   Day(f, 10).PerformClick()
                   f.btnP2.PerformClick()
                   Day(f, 30).PerformClick()
                   ' Day 10 got P2 in the year at index 0; in the year at index 3 the same day
                   ' must start white.
                   f.ComboYear.SelectedIndex = 3
                   Assert.Equal(Color.White, Day(f, 10).BackColor)
                   Day(f, 20).PerformClick()
                   f.btnP4.PerformClick()
                   ' Day 30 was selected in the other year, so P4 must not reach it here.
                   Assert.Equal(Color.White, Day(f, 30).BackColor)
                   f.ComboYear.SelectedIndex = 0
                   ' Switching back restores each year's own colours: day 10's P2 returns, day
                   ' 20's P4 stays with index 3.
                   Assert.Equal(Color.LightPink, Day(f, 10).BackColor)
                   Assert.Equal(Color.White, Day(f, 20).BackColor)
                   f.ComboYear.SelectedIndex = 3
                   Assert.Equal(Color.Wheat, Day(f, 20).BackColor)
               End Sub)
    End Sub

    <Fact>
    Sub SelectingDays()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   ' Day builds the prefix "btn045-"; DateOf reads the day, month and year from
                   ' characters 8, 11 and 14, so this is 14 February.
                   Dim d = Day(f, 45)
                   d.PerformClick()
                   Assert.Equal(Color.CadetBlue, d.BackColor)
                   ' The label shows the name of the button last clicked.
                   Assert.Equal(d.Name, f.lblClickedButton.Text)
                   d.PerformClick()
                   Assert.Equal(Color.White, d.BackColor)

                   f.btnSelectAll.PerformClick()
                   Assert.All(Days(f), Sub(b) Assert.Equal(Color.CadetBlue, b.BackColor))
                   ' Answering clicks "Yes" from a 100 ms timer while the button's handler runs,
                   ' and returns the box's caption.
                   Assert.Equal("Select all days?", Answering("Yes", Sub() f.btnCancelSelection.PerformClick()))
                   Assert.All(Days(f), Sub(b) Assert.Equal(Color.White, b.BackColor))
               End Sub)
    End Sub

    <Theory>
    <InlineData("Weekdays", "1,2,3,4,5")>
    <InlineData("Weekends", "0,6")>
    <InlineData("Mondays", "1")>
    <InlineData("Tuesdays", "2")>
    <InlineData("Wednesdays", "3")>
    <InlineData("Thursdays", "4")>
    <InlineData("Fridays", "5")>
    <InlineData("Saturdays", "6")>
    <InlineData("Sundays", "0")>
    <InlineData("All days", "0,1,2,3,4,5,6")>
    Sub GoSelectsTheFilteredDaysBetweenTheDates(choice As String, weekdays As String)
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   ' Fourteen days, two full weeks, so every weekday falls inside the range twice.
                   Dim first As New Date(thisYear, 3, 3), last As New Date(thisYear, 3, 16)
                   f.ComboSelectDays.SelectedItem = choice
                   f.DateTimePicker1.Value = first
                   f.DateTimePicker2.Value = last
                   f.btnGo.PerformClick()
                   For Each b In Days(f)
                       ' The codes 0 to 6 are single characters, so Contains on the comma list
                       ' matches exactly one code each.
                       Dim wanted As Boolean = DateOf(b) >= first And DateOf(b) <= last And weekdays.Contains(CInt(DateOf(b).DayOfWeek).ToString)
                       ' The button's name is the failure message, so a wrong day is named in the
                       ' output.
                       Assert.True(wanted = (b.BackColor = Color.CadetBlue), b.Name)
                   Next
               End Sub)
    End Sub

    <Fact>
    Sub GoWithTheSecondDateNotAfterTheFirstShowsAnError()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   f.ComboSelectDays.SelectedItem = "All days"
                   f.DateTimePicker1.Value = New Date(thisYear, 5, 1)
                   ' Equal dates count as the second not after the first.
                   f.DateTimePicker2.Value = New Date(thisYear, 5, 1)
                   Assert.Equal("Lormenex: Select date error", Answering("OK", Sub() f.btnGo.PerformClick()))
                   Assert.DoesNotContain(Days(f), Function(b) b.BackColor = Color.CadetBlue)
               End Sub)
    End Sub

    <Fact>
    Sub PatternButtonsAssignAndNoneRemoves()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   Day(f, 3).PerformClick()
                   Day(f, 4).PerformClick()
                   f.btnP1.PerformClick()
                   Assert.Equal(Color.LightBlue, Day(f, 3).BackColor)
                   ' A pattern is recorded in the button's name as a "#P1" suffix.
                   Assert.EndsWith("#P1", Day(f, 4).Name)
                   Day(f, 4).PerformClick()
                   f.btnP3.PerformClick()
                   Assert.Equal(Color.LightGreen, Day(f, 4).BackColor)
                   ' 20 is the 17-character day name plus "#P3", so the new suffix replaces "#P1"
                   ' rather than being added to it.
                   Assert.Equal(20, Day(f, 4).Name.Length)
                   Assert.EndsWith("#P3", Day(f, 4).Name)
                   ' A day still selected when a pattern is assigned shows its colour once cleared.
                   Day(f, 3).PerformClick()
                   ' Clearing removes the suffix and leaves the 17-character name.
                   f.btnClearPattern.PerformClick()
                   Assert.Equal(Color.White, Day(f, 3).BackColor)
                   Assert.Equal(17, Day(f, 3).Name.Length)
                   ' After "Yes", every day is white and day 4's suffix is gone.
                   Assert.Equal("Clear calendar?", Answering("Yes", Sub() f.btnClearSelected.PerformClick()))
                   Assert.All(Days(f), Sub(b) Assert.Equal(Color.White, b.BackColor))
                   Assert.Equal(17, Day(f, 4).Name.Length)
               End Sub)
    End Sub

    <Fact>
    Sub GearMenuShowsAboutAndExits()
        UI.Run(Sub()
                   Dim f = NewMain()
                   ' The gear button toggles the menu strip each time it is pressed.
                   f.btnSettings.PerformClick()
                   Assert.True(f.MenuStrip1.Visible)
                   f.btnSettings.PerformClick()
                   Assert.False(f.MenuStrip1.Visible)

                   ' The default instance is the same Form1 that opens the program; shown as
                   ' About, its timer is expected off.
                   Dim about As Form1 = MyProject.Forms.Form1
                   f.AboutToolStripMenuItem.PerformClick()
                   Assert.True(about.Visible)
                   Assert.False(about.Timer1.Enabled)
                   about.ButtonHide.PerformClick()
                   Assert.False(about.Visible)
                   ' After this item, Form1's default instance is expected to be disposed.
                   f.FileToolStripMenuItem.PerformClick()
                   Assert.True(about.IsDisposed)
               End Sub)
    End Sub
End Class
