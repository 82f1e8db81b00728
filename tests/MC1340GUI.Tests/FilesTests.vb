Imports MC1340GUI.My

''' <summary>Jobs 6, 7 and 12's error line: Save, "Load from file" and the data that Send packs.</summary>
Public Class FilesTests
    ''' <summary>
    ''' Read once for each test, because xUnit makes a new instance of the class for every test.
    ''' </summary>
    ReadOnly thisYear As Integer = Now.Year

    <Fact>
    Sub SaveThenLoadRestoresPatternsCalendarAndTitle()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   Box(f, 1, 0).Text = "Lights"
                   Times(f, 1, "07:30-08:00", "18:00-23:00")
                   Times(f, 3, "06:15-06:45")
                   Day(f, 10).PerformClick()
                   f.btnP1.PerformClick()
                   ' Index 2 is the third year in the list. Day 100 gets pattern 3 there, while
                   ' day 10 got pattern 1 in the first year.
                   f.ComboYear.SelectedIndex = 2
                   Day(f, 100).PerformClick()
                   f.btnP3.PerformClick()
                   f.TabControl1.SelectedIndex = 2
                   f.txtFileName.Text = "1LoadTest"
                   ' The saved name drops the leading "1" from "1LoadTest", and the same name is
                   ' used for the file, the title and SavedFileName.
                   Assert.Equal("Save file:    LoadTest", Answering("Yes", Sub() f.btnSave.PerformClick()))
                   Assert.True(IO.File.Exists(SETTINGS_PATH & "LoadTest.txt"))
                   Assert.Equal("Lormenex: LoadTest", f.Text)
                   Assert.Equal("LoadTest", Settings.SavedFileName)
                   ' Saving clears both change flags.
                   Assert.False(f.patternBoxHasChanged Or f.calendarButtonHasBeenClicked)

                   Dim g = NewMain(2)
                   g.ComboBoxFiles.SelectedItem = "LoadTest"
                   g.btnLoad.PerformClick()
                   Assert.Equal("Lights", Box(g, 1, 0).Text)
                   ' Boxes 1 to 9 hold hours and minutes in order: 07 30 08 00 18 00 23 00. The
                   ' unused slot after them reads 00.
                   Assert.Equal({"07", "30", "08", "00", "18", "00", "23", "00", "00"}, Enumerable.Range(1, 9).Select(Function(p) Box(g, 1, p).Text))
                   ' In pattern 3, "06:15-06:45" fills boxes 1 to 4 with 06, 15, 06 and 45, so box
                   ' 4 is the off minute.
                   Assert.Equal("45", Box(g, 3, 4).Text)
                   ' LightBlue marks pattern 1 and LightGreen marks pattern 3. Each day keeps its
                   ' colour only in the year where it was set.
                   Assert.Equal(Color.LightBlue, Day(g, 10).BackColor)
                   Assert.Equal(Color.White, Day(g, 100).BackColor)
                   g.ComboYear.SelectedIndex = 2
                   Assert.Equal(Color.LightGreen, Day(g, 100).BackColor)
                   Assert.Equal(Color.White, Day(g, 10).BackColor)
                   Assert.Equal("Lormenex: LoadTest", g.Text)
                   Assert.Equal("LoadTest", g.activeCalendar)
                   Assert.StartsWith("LoadTest ", calendarTitleAndDate)
                   Assert.Equal(g.ComboBoxFiles.SelectedIndex, Settings.LoadFileIndex)
                   Assert.False(g.patternBoxHasChanged Or g.calendarButtonHasBeenClicked)

                   ' The next start chooses the file loaded last, even the last in the list.
                   saveToFile("Other", New String(170) {}, New String(5, 370) {})
                   ' The list is refreshed and LoadFileIndex set to its last index, so the next
                   ' start must select the final item.
                   g.refreshComboboxFilesToLoad()
                   Settings.LoadFileIndex = g.ComboBoxFiles.Items.Count - 1
                   Assert.Equal(Settings.LoadFileIndex, NewMain(2).ComboBoxFiles.SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Sub ALeapYearsLastDayIsNotSavedWithTheNextYearShown()
        UI.Run(Sub()
                   Dim f = NewMain(1)
                   ' Both values are offsets 0 to 4 from thisYear. For example, if thisYear is a
                   ' leap year, then leap = 0 and common = 1.
                   Dim leap As Integer = Enumerable.Range(0, 5).First(Function(i) Date.IsLeapYear(thisYear + i))
                   Dim common As Integer = Enumerable.Range(0, 5).First(Function(i) Not Date.IsLeapYear(thisYear + i))
                   ' The leap year is shown first, then a common year. Select All, P1 and clearing
                   ' day 365 all act on the common year.
                   f.ComboYear.SelectedIndex = leap
                   f.ComboYear.SelectedIndex = common
                   f.btnSelectAll.PerformClick()
                   f.btnP1.PerformClick()
                   Day(f, 365).PerformClick()
                   f.btnClearPattern.PerformClick()
                   f.TabControl1.SelectedIndex = 2
                   f.txtFileName.Text = "LeapTest"
                   Answering("Yes", Sub() f.btnSave.PerformClick())

                   Dim g = NewMain(2)
                   g.ComboBoxFiles.SelectedItem = "LeapTest"
                   g.btnLoad.PerformClick()
                   g.TabControl1.SelectedIndex = 1
                   g.ComboYear.SelectedIndex = common
                   ' Day 364 of the common year keeps pattern 1, and day 366, which exists only in
                   ' the leap year, must stay empty.
                   Assert.Equal(Color.LightBlue, Day(g, 364).BackColor)
                   g.ComboYear.SelectedIndex = leap
                   Assert.Equal(Color.White, Day(g, 366).BackColor)
               End Sub)
    End Sub

    <Fact>
    Sub UnreadableFileLeavesTheFormAndReportsInTheErrorLine()
        UI.Run(Sub()
                   ' saveToFile returns True on success. "Other" is saved before the form is made.
                   Assert.True(saveToFile("Other", New String(170) {}, New String(5, 370) {}))
                   Dim f = NewMain(2)
                   Box(f, 1, 0).Text = "Kept"
                   ' "Missing" is added only to the list and has no file behind it, so loading it
                   ' fails.
                   f.ComboBoxFiles.Items.Add("Missing")
                   f.ComboBoxFiles.SelectedItem = "Missing"
                   f.btnLoad.PerformClick()
                   Assert.Contains("Missing", f.txtErrorMessages.Text)
                   ' After the failed load, the pattern boxes and activeCalendar are left as they
                   ' were.
                   Assert.Equal("Kept", Box(f, 1, 0).Text)
                   Assert.Equal("No Active Calendar", f.activeCalendar)
                   f.btnClrErrors.PerformClick()
                   Assert.Equal("", f.txtErrorMessages.Text)
               End Sub)
    End Sub

    <Fact>
    Sub PackedCalendarHoldsTimesThenDaysInWholePackets()
        UI.Run(Sub()
                   ' Both arrays are zero-based, so they hold 171 pattern slots and 6 × 371
                   ' calendar slots, the same sizes as in the other saves.
                   Dim patterns(170) As String, calendar(5, 370) As String
                   ' Each pattern takes 21 slots: a name when i Mod 21 = 1, then the values 2 to
                   ' 20 and 0. That is 8 patterns in slots 1 to 168.
                   For i As Integer = 1 To 168
                       patterns(i) = If(i Mod 21 = 1, "Name", CStr(i Mod 21))
                   Next
                   calendar(0, 10) = "btn010-10-01-" & thisYear & "#P2"
                   calendar(1, 32) = "btn032-01-02-" & (thisYear + 1) & "#P8"
                   Assert.True(saveToFile("PackTest", patterns, calendar))
                   Dim packed = packArray(loadFromFile("PackTest"))
                   Dim yy As String = Format(thisYear Mod 100, "00"), yy1 As String = Format((thisYear + 1) Mod 100, "00")
                   ' Names are dropped and values padded to two digits. Slot 2 gives packed(0) =
                   ' "02", slot 20 gives packed(18) = "20", and slot 23 (23 Mod 21 = 2) gives
                   ' packed(20) = "02".
                   Assert.Equal("02", packed(0))
                   Assert.Equal("20", packed(18))
                   Assert.Equal("02", packed(20))
                   ' Each calendar entry packs as day, month, two-digit year and pattern, starting
                   ' after the 8 × 20 = 160 time entries.
                   Assert.Equal({"10", "01", yy, "02", "01", "02", yy1, "08"}, packed.Skip(160).Take(8))
                   ' The 168 entries are padded up to 186, which is 6 packets of 31, and the 18
                   ' padding entries are Nothing.
                   Assert.Equal(186, packed.Length)
                   Assert.All(packed.Skip(168), Sub(p) Assert.Null(p))
                   ' Padding fills the last packet only: 31 entries make one packet, 32 and 50 two.
                   Assert.Equal({31, 62, 62}, {31, 32, 50}.Select(Function(n) packArray(Enumerable.Repeat("1", n).ToArray()).Length))
               End Sub)
    End Sub
End Class
