''' <summary>
''' Lets the user define eight timing patterns, each a name plus five on/off time pairs, and assign
''' them to the days of a calendar for the current year and the four years after it.
''' createPatternGrid builds 168 textboxes whose positions are shared by patternTextboxArray,
''' patternArray, the time checks and the load routine: the name box of pattern p is at 21·p+1 and
''' its twenty time boxes follow it. Calendar days are buttons indexed by day of year. Each button's
''' Name is "btnNNN-DD-MM-YYYY", optionally followed by "#Pn". yearlyCalendarArray keeps those names
''' per year and is the store the buttons are rebuilt from whenever ComboYear changes. Clicks,
''' select-all or the weekday/date filter set the flags in selectedButtonArray, and the pattern
''' buttons then write suffixes back to the yearly array, which save, load and the unsaved-changes
''' flags read by Timer1 tie to the files listed from SETTINGS_PATH.
''' </summary>
Public Class FormMain
    Const FORM_TEXT As String = "Lormenex: "
    Dim labelsIndex As Integer = 0                 'tracks number of labels created
    Dim textboxIndex As Integer = 0                'tracks number of textboxes created
    ''' <summary>
    ''' Slot n holds the button for day n of the year on screen (1 to 365 or 366). Slot 0 and any
    ''' day the year lacks stay Nothing, and every loop over the array tests for that before use.
    ''' </summary>
    Dim calendarButtonsArray(370) As Button
    ''' <summary>
    ''' Selection flags use the same day-of-year index. They refer only to the year on screen and
    ''' are cleared when ComboYear changes and after a pattern is applied.
    ''' </summary>
    Dim selectedButtonArray(370) As Boolean
    ''' <summary>
    ''' The row is the year minus thisYear and the column is the day of year.
    ''' initAllYearlyCalendarArray fills rows 0 to 5. An entry is the 17-character button name,
    ''' optionally followed by "#P" and a pattern number, e.g. "btn032-01-02-2025#P4" for 1
    ''' February.
    ''' </summary>
    Dim yearlyCalendarArray(5, 370) As String '5 years of 371 days (empty zeroth position) array of   buttonname    code
    ''' <summary>
    ''' Grows by one per createTextbox call, so slot 0 stays Nothing and slot k is the k-th textbox.
    ''' For pattern p (0 to 7) the name box is 21·p+1, followed by onH, onM, offH and offM for each
    ''' of five timers.
    ''' </summary>
    Dim patternTextboxArray() As TextBox           'Array of each timing's textbox
    ''' <summary>
    ''' Indexed like patternTextboxArray, with slots 1 to 168 in use. A time entry changes only when
    ''' its box's text passes validation, so it keeps the last valid value while the box is red.
    ''' </summary>
    Dim patternArray(170) As String                 'text of each pattern textbox
    Dim genericLabelArray() As Label

    Dim colorP1 As Color = Color.LightBlue
    Dim colorP2 As Color = Color.LightPink
    Dim colorP3 As Color = Color.LightGreen
    Dim colorP4 As Color = Color.Wheat
    Dim colorP5 As Color = Color.LightSalmon
    Dim colorP6 As Color = Color.Orchid
    Dim colorP7 As Color = Color.DarkGray
    Dim colorP8 As Color = Color.Goldenrod
    Dim colorDefault As Color = Color.White
    Dim colorSelected As Color = Color.CadetBlue
    ''' <summary>
    ''' Fixed at load. Every year row index and every ComboYear item is computed relative to it.
    ''' </summary>
    Dim thisYear As Integer
    Friend activeCalendar As String = "No Active Calendar"
    ''' <summary>
    ''' Set by pattern textbox edits and cleared by save and load. Timer1_Tick reads it together
    ''' with calendarButtonHasBeenClicked to show lblUnsavedChanges.
    ''' </summary>
    Friend patternBoxHasChanged As Boolean
    ''' <summary>
    ''' Set by a click on any calendar day, even one that only changes the selection.
    ''' </summary>
    Friend calendarButtonHasBeenClicked As Boolean

    Public Sub New()
        InitializeComponent()
        ' btnLoad_Click has no Handles clause, so this AddHandler is its only link to the button.
        AddHandler btnLoad.Click, AddressOf btnLoad_Click
    End Sub

    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        thisYear = Now.Year               'displays this year (always). On load, displays full year
        ComboYear.Items.Add(thisYear)
        ComboYear.Items.Add(thisYear + 1)
        ComboYear.Items.Add(thisYear + 2)
        ComboYear.Items.Add(thisYear + 3)
        ComboYear.Items.Add(thisYear + 4)
        ' Must run before ComboYear.SelectedIndex is set below, because that assignment raises
        ' ComboYear_SelectedIndexChanged, which builds the day buttons from yearlyCalendarArray.
        initAllYearlyCalendarArray()
        ComboYear.SelectedIndex = 0
        createPatternGrid()             'creates patterns labels and textboxes
        txtFileLocation.Text = SETTINGS_PATH
        ' The textboxes received their default text before their TextChanged handlers were
        ' attached, so no handler stored it. This copies it into patternArray once.
        updatePatternArray()                             'store patterns in array from textboxes
        refreshComboboxFilesToLoad()
        ' The saved index is used when it is at most the last item; otherwise the first file is
        ' chosen.
        Try
            ' With no files listed, setting index 0 throws, and the Catch leaves the combo box
            ' without a selection.
            If My.Settings.LoadFileIndex > ComboBoxFiles.Items.Count - 1 Then
                ComboBoxFiles.SelectedIndex = 0
            Else
                ComboBoxFiles.SelectedIndex = My.Settings.LoadFileIndex
            End If
        Catch ex As Exception 'there may be no calendar files yet
        End Try
        txtFileName.Text = My.Settings.SavedFileName
        ComboSelectDays.SelectedIndex = 0
        ' These repeat the full span of thisYear that the index change above already set.
        DateTimePicker1.Value = New Date(thisYear, 1, 1)
        DateTimePicker2.Value = New Date(thisYear, 12, 31)
    End Sub
    Private Sub initAllYearlyCalendarArray()
        ' Rows 0 to 5 are rebuilt, one more year than ComboYear offers. Rebuilding a row erases
        ' its patterns, which btnLoad_Click relies on before it applies a file.
        For i As Integer = 0 To 5
            initCalendarArrayForYear(i)             'loop for all 5 years. This array initialised from project start empty for each new patch name
        Next i
    End Sub
    ''' <summary>
    ''' Builds one row of plain day names, dropping any "#Pn" suffix. ButtonCounter carries on
    ''' across months, so the column equals the day of year. For 2025, 1 February gets counter 32
    ''' and the name "btn032-01-02-2025". A leap year fills 366 columns.
    ''' </summary>
    Private Sub initCalendarArrayForYear(ByVal yearIndex As Integer)
        Dim ButtonCounter As Integer = 1            'tracks number of buttons created
        Dim ThisButton As String
        Dim y As Integer
        Dim thisMonth As Integer
        y = thisYear + yearIndex
        For thisMonth = 1 To 12
            Dim numDaysInMonth As Integer = DateTime.DaysInMonth(y, thisMonth)
            For z As Integer = 1 To numDaysInMonth
                ThisButton = "btn" & Format(ButtonCounter, "000")
                ThisButton = ThisButton & "-" & Format(z, "00")
                ThisButton = ThisButton & "-" & Format(thisMonth, "00")
                ThisButton = ThisButton & "-" & Format(y, "0000")
                yearlyCalendarArray(yearIndex, ButtonCounter) = ThisButton
                ButtonCounter += 1
            Next
        Next
    End Sub
    Private Sub createCalendarGridFromYearlyArray(ByVal selectedYear As Integer)
        Dim ButtonCounter As Integer
        Dim xStartLoc As Integer = 40                       'start location of calendar
        Dim yStartLoc As Integer = 200
        Dim XOffset As Integer = 25                         'x offset of each button
        Dim YOffset As Integer = 19                         'day offset between each row of weeks. Weekday name is +3pixels
        Dim MonthYoffset As Integer = 19                         'day offset between each row of weeks. Weekday name is +3pixels
        Dim X, Y As Integer
        Dim firstOfMonth As Date
        Dim firstWeekday As Integer
        Dim yearOffset As Integer
        ButtonCounter = 1
        X = xStartLoc + 2
        Y = yStartLoc - 20
        ' Five Sunday-to-Saturday groups plus the extra S and M give 37 header columns. That is
        ' the most a month can need: a 31-day month that starts on a Saturday occupies columns 7
        ' to 37.
        For i As Integer = 0 To 4
            createLabel(X, Y, "S", 22, 2, Color.Red)
            X = X + XOffset
            createLabel(X, Y, "M", 22, 2, Color.Black)
            X = X + XOffset
            createLabel(X, Y, "T", 22, 2, Color.Black)
            X = X + XOffset
            createLabel(X, Y, "W", 22, 2, Color.Black)
            X = X + XOffset
            createLabel(X, Y, "T", 22, 2, Color.Black)
            X = X + XOffset
            createLabel(X, Y, "F", 22, 2, Color.Black)
            X = X + XOffset
            createLabel(X, Y, "S", 22, 2, Color.Red)
            X = X + XOffset
        Next
        createLabel(X, Y, "S", 22, 2, Color.Red)
        X = X + XOffset
        createLabel(X, Y, "M", 22, 2, Color.Black)

        'create month names vertical
        X = xStartLoc - 30
        Y = yStartLoc + 2
        createLabel(X, Y, "Jan", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Feb", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Mar", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Apr", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "May", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Jun", 28, 2, Color.Black)

        ' Adds 2 pixels between the Jun and Jul labels only. The button rows below stay YOffset
        ' apart.
        Y = Y + MonthYoffset + 2
        createLabel(X, Y, "Jul", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Aug", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Sep", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Oct", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Nov", 28, 2, Color.Black)
        Y = Y + MonthYoffset
        createLabel(X, Y, "Dec", 28, 2, Color.Black)


        yStartLoc = 200
        Y = yStartLoc
        ButtonCounter = 1
        ' Selects the yearlyCalendarArray row, so selectedYear must lie between thisYear and
        ' thisYear+5.
        yearOffset = selectedYear - thisYear

        ' Draws one row per month. ButtonCounter is not reset per month, so it matches the
        ' day-of-year column. For example, 1 March 2025 is a Saturday: firstWeekday is 7, X
        ' becomes 40 + 25·6 = 190, and the counter is 60.
        For thisMonth As Integer = 1 To 12
            Dim numDaysInMonth As Integer = DateTime.DaysInMonth(selectedYear, thisMonth)
            firstOfMonth = New Date(selectedYear, thisMonth, 1)
            firstWeekday = Weekday(firstOfMonth, FirstDayOfWeek.Sunday)
            X = xStartLoc
            ' firstWeekday runs from 1 (Sunday) to 7, so the first button of the month shifts
            ' firstWeekday-1 columns to the right.
            X += (XOffset * (firstWeekday - 1))
            For z As Integer = 1 To numDaysInMonth
                ' The button takes its name from the yearly array, so a day that already has "#Pn"
                ' keeps it. The colour is applied afterwards by applyPatterns.
                createAbutton(X, Y, z, ButtonCounter, yearlyCalendarArray(yearOffset, ButtonCounter))
                X += XOffset
                ButtonCounter += 1
            Next
            Y += YOffset
        Next

    End Sub
    Private Sub createAbutton(ByVal X As Integer, ByVal Y As Integer, ByVal day As Integer, ByVal btnIndex As Integer, ByVal name As String)
        Dim daystring As String
        daystring = Format(day, "00")
        ' Every button starts white, is wired to Button_Clicked and is placed on TabPage2. Slot
        ' btnIndex is overwritten without disposing any earlier button, so callers clear the array
        ' first.
        calendarButtonsArray(btnIndex) = New Button
        With calendarButtonsArray(btnIndex)
            .Name = name
            .Size = New Size(27, 20)
            .Visible = True
            .Location = New Point(X, Y)
            .Text = daystring
            .Font = New Font("Microsoft Sans Serif", 7, FontStyle.Regular)
            .BackColor = colorDefault
        End With
        AddHandler calendarButtonsArray(btnIndex).Click, AddressOf Button_Clicked
        TabPage2.Controls.Add(calendarButtonsArray(btnIndex))
    End Sub

    Private Sub Button_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim calendarbtnIndex As String
        ' Characters 4 to 6 of the name are the day-of-year digits, e.g. "btn060-01-03-2025#P2"
        ' gives 60.
        calendarbtnIndex = Mid(sender.name, 4, 3)
        Dim index As Integer = Val(calendarbtnIndex)
        lblClickedButton.Text = sender.name
        calendarButtonHasBeenClicked = True
        ' Only a day showing the selection colour is deselected, and setButtonColor then restores
        ' its pattern colour from the name. Any other colour, including a pattern colour, makes
        ' the day selected.
        If sender.backcolor = colorSelected Then
            selectedButtonArray(index) = False
            sender.backcolor = colorDefault
            setButtonColor(index)
        Else
            selectedButtonArray(index) = True
            sender.backcolor = colorSelected
        End If
    End Sub
    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        ' Flags all 370 slots, including days this year lacks. The pattern buttons skip those
        ' because they test the button slot for Nothing first.
        For i As Integer = 1 To 370
            selectedButtonArray(i) = True
            If calendarButtonsArray(i) IsNot Nothing Then calendarButtonsArray(i).BackColor = colorSelected
        Next
    End Sub
    Private Sub btnClearSelected_Click(sender As Object, e As EventArgs) Handles btnClearSelected.Click
        Dim result As DialogResult, yearIndex As Integer
        result = MessageBox.Show("This will clear all days with patterns assigned. Do you want to continue?", "Clear calendar?", MessageBoxButtons.YesNo)
        ' ComboYear.SelectedItem holds the year number, so subtracting thisYear gives the row of
        ' the shown year.
        yearIndex = ComboYear.SelectedItem - thisYear
        If result = DialogResult.Yes Then
            ' Only the row of the shown year is rebuilt. Patterns in the other year rows are kept.
            initCalendarArrayForYear(yearIndex)          'initialise the calendar array to blank meaning no pattern selected for any date
            clearCalendarButtonsArray()
            ' Disposes and recreates the buttons from the now plain names, so every day of the
            ' year appears white.
            createCalendarGridFromYearlyArray(ComboYear.SelectedItem)
            For i As Integer = 1 To 370
                selectedButtonArray(i) = False
            Next
        End If
    End Sub
    Private Sub createPatternGrid()
        Dim outerbuttonXoffset As Integer = 27                        'origin (0,0) is top left of panel
        Dim innerbuttonYoffset As Integer = 22
        Dim ButtonXsize As Integer = 80
        Dim ButtonYsize As Integer = 60
        Dim XLoc As Integer = 250
        Dim YLoc As Integer = 20
        Dim X, Y As Integer
        X = XLoc
        Y = YLoc
        createLabel(X - 175, Y + 5, "Pattern Name", 100, 1, Color.Black)
        ' Each pattern occupies a 60-pixel band and 21 textboxes: one name box, then five timers
        ' of four boxes each.
        For i As Integer = 0 To 7
            X = XLoc
            Y = YLoc + (ButtonYsize * i)
            createLabel(X - 220, Y + 24, (i + 1).ToString & ":", 20, 1, Color.Black)
            createTextbox(X - 200, Y + 22, 150, 20, "Pattern" & (i + 1).ToString, 30, True, "")
            ' Within a timer, the on pair sits on the upper row and the off pair 22 pixels below.
            ' After the four boxes, X moves 27+80 pixels to the next timer and Y returns to the
            ' band's top.
            For j As Integer = 1 To 5
                createLabel(X - 22, Y + 2, "On", 22, 1, Color.Black)
                createLabel(X - 22, Y + 23, "Off", 22, 1, Color.Black)
                ' The suffixes onH, onM, offH and offM carry the H or M that TextBox_TextChanged
                ' tests to choose 23 or 59 as the upper limit.
                createTextbox(X, Y, 22, 15, "00", 2, True, "onH")
                X = X + outerbuttonXoffset
                createTextbox(X, Y, 22, 15, "00", 2, True, "onM")
                Y = Y + innerbuttonYoffset
                X = X - outerbuttonXoffset
                createTextbox(X, Y, 22, 15, "00", 2, True, "offH")
                X = X + outerbuttonXoffset
                createTextbox(X, Y, 22, 15, "00", 2, True, "offM")
                X = X + ButtonXsize
                Y = Y - innerbuttonYoffset
            Next

        Next
        ' Indices 1, 22, 43 … 148 are the eight name boxes. Colouring them shows which colour each
        ' pattern's calendar days receive.
        patternTextboxArray(1).BackColor = colorP1
        patternTextboxArray(1 * 21 + 1).BackColor = colorP2
        patternTextboxArray(2 * 21 + 1).BackColor = colorP3
        patternTextboxArray(3 * 21 + 1).BackColor = colorP4
        patternTextboxArray(4 * 21 + 1).BackColor = colorP5
        patternTextboxArray(5 * 21 + 1).BackColor = colorP6
        patternTextboxArray(6 * 21 + 1).BackColor = colorP7
        patternTextboxArray(7 * 21 + 1).BackColor = colorP8
    End Sub

    Private Sub createLabel(ByVal X As Integer, ByVal Y As Integer, ByVal txt As String, ByVal width As Integer, ByVal where As Integer, ByVal color As Color)
        'where tab1 is 1, tab2 is 2
        labelsIndex += 1                'increment number of labels created
        ' Each call adds a new slot and a new control, and no label is reused. A where value other
        ' than 1 or 2 adds the label to neither page.
        ReDim Preserve genericLabelArray(labelsIndex)
        genericLabelArray(labelsIndex) = New Label
        With genericLabelArray(labelsIndex)
            .Text = txt
            .Location = New System.Drawing.Point(X, Y)
            .Size = New Size(width, 16)
            .BackColor = Color.Transparent
            .TextAlign = ContentAlignment.MiddleCenter
            .ForeColor = color
        End With
        If where = 1 Then TabPage1.Controls.Add(genericLabelArray(labelsIndex))
        If where = 2 Then TabPage2.Controls.Add(genericLabelArray(labelsIndex))

    End Sub
    Private Sub createTextbox(ByVal Xloc As Integer, Yloc As Integer, Xsize As Integer, Ysize As Integer,
                              ByVal text As String, ByVal length As Integer, ByVal withHandler As Boolean,
                              ByVal nameSuffix As String)        'generic procedure that creates a generic textbox
        textboxIndex += 1              'increment index of textboxes    
        ' The index is written as three digits, so names read "txtBox" + "NNN" + suffix.
        ' TextBox_TextChanged reads characters 7 to 9 to find the slot.
        Dim indexName As String = Format(textboxIndex, "000")
        ReDim Preserve patternTextboxArray(textboxIndex)
        patternTextboxArray(textboxIndex) = New TextBox
        With patternTextboxArray(textboxIndex)
            .Name = "txtBox" & indexName & nameSuffix
            .Text = text
            .BackColor = Color.White
            .Location = New Point(Xloc, Yloc)
            .Size = New Size(Xsize, Ysize)
            .MaxLength = length
            .TextAlign = HorizontalAlignment.Center
        End With
        ' The handlers are attached after the text is set, so the default text raises no
        ' TextChanged.
        If withHandler Then
            AddHandler patternTextboxArray(textboxIndex).TextChanged, AddressOf Me.TextBox_TextChanged
            AddHandler patternTextboxArray(textboxIndex).Leave, AddressOf Me.TextBox_ControlLeave
        End If
        Me.TabPage1.Controls.Add(patternTextboxArray(textboxIndex))
    End Sub
    Private Sub TextBox_ControlLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'this happens when the text box loses focus.        e.g. sender is the text box
        sender.selectAll()

    End Sub
    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'occurs when textbox's text property changes. e.g. time entry is changed by user
        Dim s As String = sender.name
        Dim ok As Boolean = True
        Dim name As String
        Dim nameIndex As Integer
        name = sender.name
        'this part extracts the timing index from the textbox name
        name = Mid(name, 7, 3)    'extract numerical part of string which is in pos 7 onwards
        ' The three digits give the same index into patternArray as into patternTextboxArray, e.g.
        ' "txtBox044onH" gives 44.
        nameIndex = CInt(Val(name))
        patternBoxHasChanged = True      'boolean to signal and timer loop to activate warning to user
        ' Only the time boxes are narrower than 25 pixels (22 wide). Name boxes are 150 wide and
        ' take the Else branch.
        If sender.size.width < 25 Then
            If IsNumeric(sender.text) = False Then ok = False
            ' Non-numeric text, including an empty box, fails. Hours above 23 fail for names with
            ' H and minutes above 59 fail for names with M, so "7a", "" or "24" in an hour box
            ' turn red.
            If InStr(s, "H") And (Val(sender.text) > 23) Then ok = False
            If InStr(s, "M") And (Val(sender.text) > 59) Then ok = False
            If ok = False Then
                sender.BackColor = Color.Red
            Else
                ' Only valid text reaches patternArray, so saving uses the last valid value of a
                ' red box.
                patternArray(nameIndex) = sender.text                'store each textbox text in patternArray
                sender.BackColor = SystemColors.Window               'a valid entry is no longer red
                Dim total As Integer = 0                             'to change out of sequence time to orange
                ' The sequence check runs first because it resets non-red boxes to the window
                ' colour. The three checks after it only add orange, so their marks survive this
                ' pass. Index 2+21·p is the onH box of pattern p's first timer.
                total += colourOutOfSequenceTimes(2)
                total += colourOutOfSequenceTimes(2 + 21)
                total += colourOutOfSequenceTimes(2 + 21 * 2)
                total += colourOutOfSequenceTimes(2 + 21 * 3)
                total += colourOutOfSequenceTimes(2 + 21 * 4)
                total += colourOutOfSequenceTimes(2 + 21 * 5)
                total += colourOutOfSequenceTimes(2 + 21 * 6)
                total += colourOutOfSequenceTimes(2 + 21 * 7)
                ' Each warning label is shown while any pattern has at least one flagged time and
                ' hidden otherwise.
                If total Then lblTimeSequenceError.Visible = True Else lblTimeSequenceError.Visible = False
                total = 0                                           'to change 2359 to orange
                total += invalidTimeAtStartIndex(2)
                total += invalidTimeAtStartIndex(2 + 21)
                total += invalidTimeAtStartIndex(2 + 21 * 2)
                total += invalidTimeAtStartIndex(2 + 21 * 3)
                total += invalidTimeAtStartIndex(2 + 21 * 4)
                total += invalidTimeAtStartIndex(2 + 21 * 5)
                total += invalidTimeAtStartIndex(2 + 21 * 6)
                total += invalidTimeAtStartIndex(2 + 21 * 7)
                If total Then lbl2359.Visible = True Else lbl2359.Visible = False
                total = 0                                           'to change 0000 to orange for on time
                total += invalidOnTimeAtStartIndex(2)
                total += invalidOnTimeAtStartIndex(2 + 21)
                total += invalidOnTimeAtStartIndex(2 + 21 * 2)
                total += invalidOnTimeAtStartIndex(2 + 21 * 3)
                total += invalidOnTimeAtStartIndex(2 + 21 * 4)
                total += invalidOnTimeAtStartIndex(2 + 21 * 5)
                total += invalidOnTimeAtStartIndex(2 + 21 * 6)
                total += invalidOnTimeAtStartIndex(2 + 21 * 7)
                If total Then lbl0000.Visible = True Else lbl0000.Visible = False

                total = 0
                ' checkfirstOnTime returns a Boolean through an Integer result, so each flagged
                ' pattern adds -1. Total is therefore nonzero whenever any pattern is flagged.
                total += checkfirstOnTime(2)
                total += checkfirstOnTime(2 + 21)
                total += checkfirstOnTime(2 + 21 * 2)
                total += checkfirstOnTime(2 + 21 * 3)
                total += checkfirstOnTime(2 + 21 * 4)
                total += checkfirstOnTime(2 + 21 * 5)
                total += checkfirstOnTime(2 + 21 * 6)
                total += checkfirstOnTime(2 + 21 * 7)
                If total Then lblFirstOn.Visible = True Else lblFirstOn.Visible = False
            End If
        Else
            ' In a name box, a leading digit is removed. Assigning sender.text raises this handler
            ' again, so digits are stripped one at a time, e.g. "12Day" to "2Day" to "Day", and
            ' each call then stores the final text.
            s = Mid(sender.text, 1, 1)
            If IsNumeric(s) Then
                s = Mid(sender.text, 2)
                sender.text = s
                patternArray(nameIndex) = sender.text
            Else
                patternArray(nameIndex) = sender.text
            End If
        End If

    End Sub
    ''' <summary>
    ''' i is the onH box of timer 1. z visits the on times of timers 2 to 5 (i+4, i+8, i+12, i+16).
    ''' Timer 1's on pair turns orange when it reads 00:00 while a later timer has a non-zero on
    ''' time, e.g. timer 1 on 00:00 and timer 2 on 06:00.
    ''' </summary>
    Private Function checkfirstOnTime(ByVal i As Integer) As Integer
        Dim nonzero As Boolean = False
        For z As Integer = i + 4 To i + 16 Step 4
            If Val(patternTextboxArray(z).Text) <> 0 Then nonzero = True
            If Val(patternTextboxArray(z + 1).Text) <> 0 Then nonzero = True
        Next
        If nonzero Then
            If Val(patternTextboxArray(i).Text) <> 0 Then nonzero = False
            If Val(patternTextboxArray(i + 1).Text) <> 0 Then nonzero = False
            If nonzero Then
                patternTextboxArray(i).BackColor = Color.Orange
                patternTextboxArray(i + 1).BackColor = Color.Orange
            End If
        End If
        Return nonzero
    End Function
    ''' <summary>
    ''' For each of the five timers, an on time of 00:00 with an off time that is not 00:00 turns
    ''' the on pair orange and is counted. Or on the two Val results is nonzero when either is, so
    ''' on 00:00 and off 06:30 counts 1. i is ByVal, so stepping it by 4 does not affect the caller.
    ''' </summary>
    Private Function invalidOnTimeAtStartIndex(ByVal i As Integer) As Integer
        Dim total As Integer = 0
        For j As Integer = 0 To 4
            If Val(patternTextboxArray(i).Text) = 0 And Val(patternTextboxArray(i + 1).Text) = 0 Then                                 'could be 0000, 0001, 0010 or 0011
                If (Val(patternTextboxArray(i + 2).Text) Or Val(patternTextboxArray(i + 3).Text)) <> 0 Then                        'would be 01 or 001 or 010 or 0011 hence change to orange
                    patternTextboxArray(i).BackColor = Color.Orange
                    patternTextboxArray(i + 1).BackColor = Color.Orange
                    total = total + 1
                End If
            End If
            i = i + 4
        Next
        Return total
    End Function
    Private Function invalidTimeAtStartIndex(ByVal i As Integer) As Integer
        Dim total As Integer = 0
        For j As Integer = 0 To 4
            ' Compares text, not values, so only the exact strings "23" and "59" in a timer's on
            ' pair match. Off pairs are not checked.
            If (patternTextboxArray(i).Text = "23") And (patternTextboxArray(i + 1).Text = "59") Then
                patternTextboxArray(i).BackColor = Color.Orange
                patternTextboxArray(i + 1).BackColor = Color.Orange
                total = total + 1
            End If
            i = i + 4
        Next
        Return total
    End Function

    Private Function colourOutOfSequenceTimes(ByVal startIndex As Integer) As Integer      'startindex points to #a on first timer. If time out of sequence set back-ground color of that timer's textbox to orange if not set to default white
        Dim pre As Integer = 0                  'previous time
        Dim cur As Integer = 0                  'current time
        Dim sum As Integer = 0                  'to temporarily store an intermmediate sum of H prior to calculating time
        Dim total As Integer = 0                '  returned number of out of sequence times found within each pattern
        Try
            Dim len As Integer = patternTextboxArray.Length - 1
            ' i steps by 2 over the pattern's 20 time boxes, giving ten times in the order on1,
            ' off1, on2, off2 … off5.
            For i As Integer = startIndex To startIndex + 18 Step 2
                If IsNumeric(patternTextboxArray(i).Text) Then
                    ' Converts to minutes of the day, e.g. 07:30 gives 450.
                    sum = (Val(patternTextboxArray(i).Text) * 60)
                    cur = (sum + Val(patternTextboxArray(i + 1).Text))
                    ' A time not later than the one before it is flagged, e.g. on 08:00 (480) then
                    ' off 07:30 (450). A time of 00:00 is never flagged but still sets pre to 0,
                    ' so the time after an empty slot is compared with 0 and passes. Non-numeric
                    ' boxes are skipped and leave pre unchanged.
                    If (pre >= cur) And cur > 0 Then
                        patternTextboxArray(i).BackColor = Color.Orange
                        patternTextboxArray(i + 1).BackColor = Color.Orange
                        total += 1
                    Else
                        ' A red box keeps its colour until its own text is valid again.
                        If patternTextboxArray(i).BackColor <> Color.Red Then patternTextboxArray(i).BackColor = SystemColors.Window
                        If patternTextboxArray(i + 1).BackColor <> Color.Red Then patternTextboxArray(i + 1).BackColor = SystemColors.Window
                    End If
                    pre = cur
                End If
            Next
        Catch ex As Exception
        End Try
        Return total
    End Function

    Private Sub updatePatternArray()
        'this procedure reads contents of patternTextboxArray and stores in patternArray
        Dim s As String
        Dim ctrl As Control
        Dim j As Integer = 0
        For Each ctrl In patternTextboxArray
            ' Slot 0 is Nothing and fails the TypeOf test, so j reaches 1 at the first textbox and
            ' patternArray keeps the textbox indexing.
            If TypeOf ctrl Is TextBox Then
                j += 1
                s = ctrl.Text
                patternArray(j) = s
            End If
        Next ctrl
    End Sub
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Form1.Dispose()  'close all open forms
    End Sub
    Private Sub CommsToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CommsToolStripMenuItem1.Click
        frmComms.Show()
    End Sub

    Private Sub MWGeneratorToolStripMenuItem_Click(sender As Object, e As EventArgs)          'UNUSED MENU ITEMS
        Dim frmMWgen As New FormMWsettings
        frmMWgen.Show()
    End Sub
    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        ' Each click toggles the menu strip between shown and hidden.
        MenuStrip1.Visible = Not MenuStrip1.Visible
    End Sub

    Private Sub FileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileToolStripMenuItem.Click
        Form1.Dispose()  'close all open forms
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        'About=Help
        Form1.Visible = True
        Form1.Enabled = True
        Form1.BringToFront()
        Form1.Timer1.Enabled = False
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim result As DialogResult
        result = MessageBox.Show("This will save the current pattern and calendar to the file and overwrite that file. Do you want to continue?",
                                 "Save file:    " & txtFileName.Text, MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            If txtFileName.Text IsNot "" Then
                ' saveToFile receives the arrays, not the textboxes, so what is stored is
                ' patternArray and every yearlyCalendarArray row.
                If saveToFile(txtFileName.Text, patternArray, yearlyCalendarArray) Then
                    activeCalendar = txtFileName.Text
                    ' The title becomes "Lormenex: " followed by the file name.
                    Me.Text = FORM_TEXT & activeCalendar
                    My.Settings.SavedFileName = txtFileName.Text
                    My.Settings.Save()
                    ' Refreshes the list so that a newly named file appears.
                    ' refreshComboboxFilesToLoad re-selects the previous item by its text.
                    refreshComboboxFilesToLoad()
                    ' Both flags are cleared, so lblUnsavedChanges hides on the next Timer1 tick.
                    patternBoxHasChanged = False
                    calendarButtonHasBeenClicked = False
                Else
                    txtErrorMessages.AppendText("The file " & txtFileName.Text & "was not saved")
                End If
            End If
        End If
    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs)
        Dim loadedArray() As String
        Dim fileName As String = ComboBoxFiles.SelectedItem
        Dim d As Date
        Dim y As Integer
        If fileName Is Nothing Then Exit Sub                'no file to load
        loadedArray = loadFromFile(fileName)
        ' Index 0 holds the title line that is later stored in calendarTitleAndDate.
        If loadedArray(0) Is Nothing Then Exit Sub          'file could not be read, loadFromFile reported it
        ' Entries 1 to 168 have the same index as the pattern textboxes. Setting the text raises
        ' TextBox_TextChanged, which stores it in patternArray and runs the time checks.
        For i As Integer = 1 To 168
            ' Entries 1 to 168 map directly onto textbox indices, so the file layout must follow
            ' the grid order of name box then twenty time boxes per pattern.
            patternTextboxArray(i).Text = loadedArray(i)
        Next
        initAllYearlyCalendarArray()                         'every year starts without patterns
        ' From 169 on, a day "DD-MM-20YY" is followed by its pattern number.
        For i As Integer = 169 To loadedArray.Length - 2 Step 2
            If loadedArray(i) Is Nothing Then Exit For
            ' Positions 7 to 10, 4 to 5 and 1 to 2 are year, month and day, e.g. "05-03-2026"
            ' gives 5 March 2026.
            d = New Date(Mid(loadedArray(i), 7, 4), Mid(loadedArray(i), 4, 2), Mid(loadedArray(i), 1, 2))
            y = d.Year - thisYear
            ' Dates outside rows 0 to 5, including earlier years, are ignored.
            If y >= 0 And y <= UBound(yearlyCalendarArray, 1) Then
                ' Appends to the freshly rebuilt name, e.g. "btn064-05-03-2026#P2" for pattern "2"
                ' on day 64.
                yearlyCalendarArray(y, d.DayOfYear) &= "#P" & loadedArray(i + 1)
            End If
        Next
        ' Called directly because the year selection itself has not changed, so the event would
        ' not fire.
        ComboYear_SelectedIndexChanged(ComboYear, EventArgs.Empty)      'redraw the shown year with its patterns
        activeCalendar = fileName
        Me.Text = FORM_TEXT & activeCalendar
        calendarTitleAndDate = loadedArray(0)                'heads the calendar sent to the Simpod
        txtFileName.Text = fileName
        ' FormMain_Load uses this index to pre-select the same file at the next start.
        My.Settings.LoadFileIndex = ComboBoxFiles.SelectedIndex
        My.Settings.Save()
        patternBoxHasChanged = False                         'the form now matches the file
        calendarButtonHasBeenClicked = False
    End Sub

    Private Sub ComboYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboYear.SelectedIndexChanged
        ' Clears before building: the old buttons are disposed, selection flags are cleared, the
        ' grid is built, then pattern colours are applied, and the pickers are reset to the full
        ' shown year.
        clearCalendarButtonsArray()            'first clear array of buttons. Array is created in createCalendarGridFromYearlyArray
        clearSelectedArray()                   'days selected in the year shown before are not selected in this one
        createCalendarGridFromYearlyArray(ComboYear.SelectedItem)           'Update calendar to view when combo box changed, The selected year is passed as a parameter
        applyPatterns(ComboYear.SelectedItem)
        DateTimePicker1.Value = New Date(ComboYear.SelectedItem, 1, 1)
        DateTimePicker2.Value = New Date(ComboYear.SelectedItem, 12, 31)
    End Sub
    Private Sub clearCalendarButtonsArray()
        If calendarButtonsArray IsNot Nothing Then
            ' Nothing slots are skipped. The slots are emptied, so a day that the next year lacks,
            ' such as day 366, leaves no disposed button behind.
            For Each butn In calendarButtonsArray
                If butn IsNot Nothing Then butn.Dispose()
            Next
            Array.Clear(calendarButtonsArray, 0, calendarButtonsArray.Length)
        End If
    End Sub
    ''' <summary>
    ''' The buttons already carry their names from the yearly array. This step only colours each day
    ''' whose entry contains "#P" via setButtonColor.
    ''' </summary>
    Private Sub applyPatterns(ByVal selectedYear As Integer)
        Dim n As Integer = selectedYear - thisYear         'years are stored up to 5 into future on first year index=0
        For i As Integer = 1 To 370                     'day zero is not used
            If calendarButtonsArray(i) IsNot Nothing Then
                If InStr(yearlyCalendarArray(n, i), "#P") Then
                    calendarButtonsArray(i).Name = yearlyCalendarArray(n, i)
                    setButtonColor(i)
                End If
            End If
        Next
    End Sub
    Private Sub clearSelectedArray()
        For i As Integer = 1 To 370
            selectedButtonArray(i) = False
        Next
    End Sub
    Private Sub btnP1_Click(sender As Object, e As EventArgs) Handles btnP1.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    ' The first 17 characters are the date part, so any previous "#Pn" is dropped
                    ' before the new one is added and a day holds at most one pattern.
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P1"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP1
                    ' Copies every shown button's name into the row of the shown year. It runs
                    ' once per selected day, and each call writes the same row.
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        ' Deselects everything. Days that got the pattern already show its colour, so nothing
        ' needs recolouring.
        clearSelectedArray()
    End Sub

    Private Sub btnP2_Click(sender As Object, e As EventArgs) Handles btnP2.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    ' The same steps as btnP1_Click, with "#P2" and colorP2. btnP3 to btnP8 differ
                    ' only in number and colour.
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P2"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP2
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnP3_Click(sender As Object, e As EventArgs) Handles btnP3.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P3"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP3
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnP4_Click(sender As Object, e As EventArgs) Handles btnP4.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P4"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP4
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnP5_Click(sender As Object, e As EventArgs) Handles btnP5.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P5"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP5
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnP6_Click(sender As Object, e As EventArgs) Handles btnP6.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P6"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP6
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnP7_Click(sender As Object, e As EventArgs) Handles btnP7.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P7"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP7
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnP8_Click(sender As Object, e As EventArgs) Handles btnP8.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    pattern = pattern & "#P8"
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorP8
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnClearPattern_Click(sender As Object, e As EventArgs) Handles btnClearPattern.Click
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then
                If selectedButtonArray(i) Then
                    Dim pattern As String
                    ' Keeping only the 17-character date part removes the pattern. The day turns
                    ' white and the plain name is written back to the year row.
                    pattern = Mid(calendarButtonsArray(i).Name, 1, 17)
                    calendarButtonsArray(i).Name = pattern
                    calendarButtonsArray(i).BackColor = colorDefault
                    saveToYearlyCalendarArray(ComboYear.SelectedItem)
                End If
            End If
        Next
        clearSelectedArray()
    End Sub

    Private Sub btnCancelSelection_Click(sender As Object, e As EventArgs) Handles btnCancelSelection.Click
        Dim result As DialogResult
        result = MessageBox.Show("This will cancel currently selected days and will not affect days with patterns assigned. Do you want to continue?", "Select all days?", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            ' setButtonColor restores each day's pattern colour or white from its name, replacing
            ' the selection colour.
            For i As Integer = 1 To 370
                selectedButtonArray(i) = False
                If calendarButtonsArray(i) IsNot Nothing Then
                    setButtonColor(i)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tests the suffixes in order from "#P1" to "#P8", and the first match sets the colour. A name
    ''' with none gets colorDefault. The caller must ensure slot i is not Nothing.
    ''' </summary>
    Private Sub setButtonColor(ByVal i As Integer)
        If InStr(calendarButtonsArray(i).Name, "#P1") Then
            calendarButtonsArray(i).BackColor = colorP1
        Else
            If InStr(calendarButtonsArray(i).Name, "#P2") Then
                calendarButtonsArray(i).BackColor = colorP2
            Else
                If InStr(calendarButtonsArray(i).Name, "#P3") Then
                    calendarButtonsArray(i).BackColor = colorP3
                Else
                    If InStr(calendarButtonsArray(i).Name, "#P4") Then
                        calendarButtonsArray(i).BackColor = colorP4
                    Else
                        If InStr(calendarButtonsArray(i).Name, "#P5") Then
                            calendarButtonsArray(i).BackColor = colorP5
                        Else
                            If InStr(calendarButtonsArray(i).Name, "#P6") Then
                                calendarButtonsArray(i).BackColor = colorP6
                            Else
                                If InStr(calendarButtonsArray(i).Name, "#P7") Then
                                    calendarButtonsArray(i).BackColor = colorP7
                                Else
                                    If InStr(calendarButtonsArray(i).Name, "#P8") Then
                                        calendarButtonsArray(i).BackColor = colorP8
                                    Else
                                        calendarButtonsArray(i).BackColor = colorDefault
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only slots with buttons are written, so columns past the year's last day keep their
    ''' contents.
    ''' </summary>
    Private Sub saveToYearlyCalendarArray(ByVal selectedYear As Integer)
        Dim y As Integer = selectedYear - thisYear           'years are stored up to 5 into future on first year index=0
        For i As Integer = 1 To 370
            If calendarButtonsArray(i) IsNot Nothing Then yearlyCalendarArray(y, i) = calendarButtonsArray(i).Name
        Next
    End Sub

    ''' <summary>
    ''' Exit For leaves only the day loop. The result is True if any of rows 0 to 4 has "#P" in any
    ''' column; the empty column 0 gives InStr 0.
    ''' </summary>
    Private Function checkCalendarData() As Boolean
        Dim hasPattern As Boolean = False
        For y As Integer = 0 To 4
            For i As Integer = 0 To 370
                If InStr(yearlyCalendarArray(y, i), "#P") Then
                    hasPattern = True
                    Exit For
                End If
            Next
        Next
        Return hasPattern
    End Function
    Friend Sub refreshComboboxFilesToLoad()
        Dim fileName As String
        Dim lenPath As Integer = Len(SETTINGS_PATH)
        Dim currentSelection As String = ComboBoxFiles.SelectedItem
        Try
            'first refresh the combo menu
            ComboBoxFiles.Items.Clear()
            ' Each returned path is expected to begin with SETTINGS_PATH exactly, and that prefix
            ' is cut off.
            For Each fileselement As String In My.Computer.FileSystem.GetFiles(SETTINGS_PATH)
                fileName = Mid(fileselement, lenPath + 1)
                ' Drops the last four characters of every file name whatever its extension, e.g.
                ' "summer.txt" becomes "summer".
                fileName = Mid(fileName, 1, Len(fileName) - 4)            'remove the *.txt from filename
                ComboBoxFiles.Items.Add(fileName)           'add filename for display on menu
            Next fileselement
            ' Re-selects the previous item by its text. A missing folder, or index 0 on an empty
            ' list, throws and is swallowed, leaving the list as far as it got.
            If currentSelection IsNot Nothing Then
                ComboBoxFiles.SelectedItem = currentSelection
            Else
                ComboBoxFiles.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnSendToSimpod_Click(sender As Object, e As EventArgs) Handles btnSendToSimpod.Click
        ' Three conditions are checked in order: usable calendar data, frmComms.commsState equal
        ' to 30, and a loaded title line. Only then is the shared flag requestSendToSimpod set;
        ' this handler sends nothing itself.
        If calendarHasData() Then
            If frmComms.commsState = 30 Then
                If calendarTitleAndDate IsNot Nothing Then
                    MsgBox("Sending calendar: " & calendarTitleAndDate, MsgBoxStyle.Information, "Info")
                    requestSendToSimpod = True
                Else
                    MsgBox("Please load a calendar file first", MsgBoxStyle.Exclamation, "No calendar found")
                End If
            Else
                MsgBox("Check Simpod is connected and turned on", MsgBoxStyle.Exclamation, "Simpod is not ready")
            End If
        Else
            MsgBox("Check that calendar has at least one active day and pattern has on/off times", MsgBoxStyle.Exclamation, "Calendar or Pattern Error")
        End If
    End Sub

    Private Function calendarHasData() As Boolean                 'check if any calendar date was setup with Pnn and that the pattern nn had non-zero on-off times
        Dim hasData As Boolean = False
        Dim patternId As String
        For y As Integer = 0 To 4                       'all years
            ' Scans rows 0 to 4, days 0 to 366, and keeps going after a match. Any day with a
            ' pattern whose times are filled makes the result True.
            For d As Integer = 0 To 366
                If InStr(yearlyCalendarArray(y, d), "#P") Then                'a day has been selected and set with a pattern
                    ' Character 20 is the pattern digit after the 17-character date part and "#P",
                    ' e.g. "btn010-10-01-2025#P3" gives "3".
                    patternId = Mid(yearlyCalendarArray(y, d), 20, 1)
                    If patternArrayHasPatternFor(patternId) Then   'pattern Pn is the one required
                        hasData = True
                    End If
                End If
            Next
        Next
        Return hasData
    End Function

    Private Function patternArrayHasPatternFor(ByVal id As String) As Boolean          'given pattern id 1,2 to 8, check if patternArray has non zero entries for pattern in question
        Dim startPos As Integer
        Dim pattern As Integer = CInt(Val(id))      'convert numerical part of string into an integer. e.g. P2 into 2
        ' For id "3", startPos is 21·2+2 = 44, so patternArray(44) to patternArray(63), the twenty
        ' time fields of pattern 3, are checked.
        startPos = 21 * (pattern - 1)                   'get zero based pattern start pos in patternArray
        startPos += 2                                   'base index in pattern array
        Dim s As Integer
        For j As Integer = 0 To 19
            If Val(patternArray(startPos + j)) <> 0 Then s += 1      'count number of Non-zero entries in pattern #pattern
        Next j
        'treat pattern with all zero entries as empty i.e if only one non zero entry s=0 or 1
        If s > 1 Then
            Return True             'at least 2 non zero on-off times in patternArray[startPos,j] to startPos+19
        Else
            Return False
        End If
    End Function
    Private Sub btnSimpodConnected_Click(sender As Object, e As EventArgs) Handles btnSimpodConnected.Click
        frmComms.Show()
    End Sub

    Private Sub lblOpenFolder_Click(sender As Object, e As EventArgs) Handles lblOpenFolder.Click
        ' Quoted and without its closing backslash, the folder keeps its backslashes when Mono splits
        ' the command line.
        System.Diagnostics.Process.Start("explorer.exe", """" & SETTINGS_PATH.TrimEnd("\"c) & """")
    End Sub

    Private Sub btnClrErrors_Click(sender As Object, e As EventArgs) Handles btnClrErrors.Click
        txtErrorMessages.Clear()
    End Sub

    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged
        'ensure that first char is not numeric
        Dim s As String
        ' Assigning sender.text raises this handler again, so leading digits are removed one per
        ' call until the first character is not a digit.
        s = Mid(sender.text, 1, 1)
        If IsNumeric(s) Then
            s = Mid(sender.text, 2)
            sender.text = s
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' lblWarning follows frmComms.manualDateTimeMode on every tick.
        lblWarning.Visible = frmComms.manualDateTimeMode

        If patternBoxHasChanged Or calendarButtonHasBeenClicked Then
            lblUnsavedChanges.Visible = True
        Else
            lblUnsavedChanges.Visible = False
        End If
    End Sub
    Private Sub btnGo_Click(sender As Object, e As EventArgs) Handles btnGo.Click       'user has set day range and filter, and clicks this button to directly select those filtered days based on criteria
        Dim thisDate As Date
        Dim s As String
        Dim d As String
        Dim m As String
        Dim y As String
        Dim indexName As String
        Dim index As Integer
        For Each btn As Button In calendarButtonsArray     'loop thru ll array of buttons, for each non null button, convert its name o a date and detect leap years
            If btn IsNot Nothing Then

                s = btn.Name
                ' Name positions are: day of year 4 to 6, day 8 to 9, month 11 to 12, year 14 to
                ' 17. For example, "btn060-01-03-2025" gives index 60 and 1 March 2025.
                indexName = Mid(s, 4, 3)
                index = CInt(Val(indexName))          'get the id of thgis button
                d = Mid(s, 8, 2)                         'e.g name= btn029-12-10-2024  index=029 whose date is 12 Oct 2024
                m = Mid(s, 11, 2)
                y = Mid(s, 14, 4)

                thisDate = New Date(y, m, d)
                Dim date1 As Date = DateTimePicker1.Value
                Dim date2 As Date = DateTimePicker2.Value
                ' The range test sits inside the loop, so an invalid range shows the message once,
                ' at the first button, and stops. Equal dates are refused as well.
                If date2 > date1 Then
                    applySelection(thisDate, index)
                Else
                    MsgBox("To select days, the 2nd date must be after the 1st date", MsgBoxStyle.Critical, "Lormenex: Select date error")
                    Exit Sub
                End If

            End If
        Next

    End Sub
    Private Sub applySelection(ByVal thisDate As Date, ByVal index As Integer)
        Dim d As DayOfWeek()
        d = getDayOfWeekFromDropDown()
        Dim date1 As Date = DateTimePicker1.Value
        Dim date2 As Date = DateTimePicker2.Value
        ' The picker range is inclusive at both ends. Matching days are added to any existing
        ' selection, and no day is deselected here.
        If (thisDate >= date1) And (thisDate <= date2) Then       'check date is within filtered range before processing the dates of the week. Also checks for leap years to prevent illegal dates
            For Each selectedDay As DayOfWeek In d                      'loop thru all dayofweeks in selected dropdown box
                If thisDate.DayOfWeek = selectedDay Then                    'converts string to date time to enum of weekday
                    selectedButtonArray(index) = True                         'this date is flagged to be selected. This is same as handclicking the button individually to select it
                    calendarButtonsArray(index).BackColor = colorSelected     'colorSelected day for calendar day            
                End If
            Next
        End If
    End Sub

    Private Function getDayOfWeekFromDropDown() As DayOfWeek()
        ' Returns eight slots, 0 to 7, filled below with the weekdays chosen in ComboSelectDays.
        Dim d(7) As DayOfWeek
        For j = 0 To 7
            ' Unfilled slots keep 7, which is no DayOfWeek value (Sunday is 0 to Saturday 6), so
            ' they never match a date. Text not listed below selects no day at all.
            d(j) = 7
        Next
        Select Case ComboSelectDays.SelectedItem
            Case "Mondays"
                d(0) = DayOfWeek.Monday

            Case "Tuesdays"
                d(0) = DayOfWeek.Tuesday

            Case "Wednesdays"
                d(0) = DayOfWeek.Wednesday

            Case "Thursdays"
                d(0) = DayOfWeek.Thursday

            Case "Fridays"
                d(0) = DayOfWeek.Friday

            Case "Saturdays"
                d(0) = DayOfWeek.Saturday

            Case "Sundays"
                d(0) = DayOfWeek.Sunday

            Case "Weekends"
                d(0) = DayOfWeek.Saturday
                d(1) = DayOfWeek.Sunday

            Case "Weekdays"
                d(0) = DayOfWeek.Monday
                d(1) = DayOfWeek.Tuesday
                d(2) = DayOfWeek.Wednesday
                d(3) = DayOfWeek.Thursday
                d(4) = DayOfWeek.Friday

            Case "All days"
                d(0) = DayOfWeek.Monday
                d(1) = DayOfWeek.Tuesday
                d(2) = DayOfWeek.Wednesday
                d(3) = DayOfWeek.Thursday
                d(4) = DayOfWeek.Friday
                d(5) = DayOfWeek.Saturday
                d(6) = DayOfWeek.Sunday

        End Select
        Return d
    End Function
End Class
