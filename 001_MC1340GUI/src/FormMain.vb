' Lets the user define eight time patterns, each a name and up to five on/off hour and minute
' pairs, and assign them to days of a one-year button calendar for this year or one of the next
' four. Pattern textboxes are created in code and feed patternArray by their creation number. Day
' buttons carry their index, date and any #Pn code in their Name, which is mirrored into that
' year's row of yearlyCalendarArray. Pattern buttons rewrite the selected names, and saving hands
' both arrays to saveToFile.
Imports System.IO

Public Class FormMain

    ''' <summary>
    ''' Prefix for the window title; the name of a successfully saved file is appended after it.
    ''' </summary>
    Private Const FORM_TEXT As String = "Lormenex: "
    ''' <summary>
    ''' Running counter for createLabel. It is incremented before use, so slot 0 of
    ''' genericLabelArray stays empty and the first label gets index 1.
    ''' </summary>
    Private labelsIndex As Integer = 0
    ''' <summary>
    ''' The textbox counter is also the box's number in its name and its slot in patternArray, so
    ''' creation order in createPatternGrid fixes every index used below.
    ''' </summary>
    Private textboxIndex As Integer = 0
    ''' <summary>
    ''' One button per day of the shown year, indexed from 1 (first day of the first month) up to
    ''' 365 or 366. Slot 0 and the tail stay Nothing, which every loop over 1 To 370 checks before
    ''' use.
    ''' </summary>
    Dim calendarButtonsArray(370) As Button
    ''' <summary>
    ''' Selection flags by the same day index as calendarButtonsArray; after Select all a flag can
    ''' be True for a slot that has no button.
    ''' </summary>
    Dim selectedButtonArray(370) As Boolean
    ''' <summary>
    ''' Row is the year offset from thisYear (0 to 5, of which the combo offers 0 to 4), column is
    ''' the day index; each entry is a button name, with a pattern code appended when one is
    ''' assigned.
    ''' </summary>
    Dim yearlyCalendarArray(5, 370) As String
    Dim patternTextboxArray As TextBox()
    ''' <summary>
    ''' Text of each pattern textbox by its creation number: 21 per pattern, the name first and then
    ''' 20 time fields, 168 in all.
    ''' </summary>
    Dim patternArray(170) As String
    Dim genericLabelArray As Label()
    ''' <summary>
    ''' Colours for patterns 1 to 8, used both for the pattern name boxes and for days carrying that
    ''' pattern's code.
    ''' </summary>
    Dim colorP1 As Color = Color.LightBlue
    Dim colorP2 As Color = Color.LightPink
    Dim colorP3 As Color = Color.LightGreen
    Dim colorP4 As Color = Color.Wheat
    Dim colorP5 As Color = Color.LightSalmon
    Dim colorP6 As Color = Color.Orchid
    Dim colorP7 As Color = Color.DarkGray
    Dim colorP8 As Color = Color.Goldenrod
    Dim colorDefault As Color = Color.White
    ''' <summary>
    ''' Marks a selected day; Button_Clicked reads the colour back to decide whether a click selects
    ''' or deselects.
    ''' </summary>
    Dim colorSelected As Color = Color.CadetBlue
    Dim thisYear As Integer
    Friend activeCalendar As String = "No Active Calendar"

    Public Sub New()
        InitializeComponent()
        ' Attached after InitializeComponent, which creates btnLoad.
        AddHandler btnLoad.Click, AddressOf btnLoad_Click
    End Sub

#Region "General form routines"
    Private Sub FormMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' create calendar grid
        thisYear = Now.Year
        ' The combo offers this year and the four after it; the selected item minus thisYear gives
        ' the row of yearlyCalendarArray used by every year-based routine.
        ComboYear.Items.Add(thisYear)
        ComboYear.Items.Add(thisYear + 1)
        ComboYear.Items.Add(thisYear + 2)
        ComboYear.Items.Add(thisYear + 3)
        ComboYear.Items.Add(thisYear + 4)
        ' Builds the yearly name rows before the year is selected below, because setting
        ' SelectedIndex raises ComboYear_SelectedIndexChanged, which draws buttons from these
        ' rows.
        initAllYearlyCalendarArray()
        ComboYear.SelectedIndex = 0
        createPatternGrid()
        txtFileLocation.Text = SETTINGS_PATH
        ' Runs after createPatternGrid so patternArray starts with the boxes' initial texts; those
        ' texts were set before the TextChanged handlers were attached, so no validation ran for
        ' them.
        updatePatternArray()
        refreshComboboxFilesToLoad()
        ' A stored index is used when it is at most Count - 1; otherwise the first file, if any, is
        ' selected.
        If My.Settings.LoadFileIndex <= (ComboBoxFiles.Items.Count - 1) Then
            ComboBoxFiles.SelectedIndex = My.Settings.LoadFileIndex
        ElseIf ComboBoxFiles.Items.Count > 0 Then
            ComboBoxFiles.SelectedIndex = 0
        End If
        txtFileName.Text = My.Settings.SavedFileName
    End Sub
    ''' <summary>
    ''' Fills rows 0 to 5, one year more than the combo offers.
    ''' </summary>
    Private Sub initAllYearlyCalendarArray()
        For i = 0 To 5
            initCalendarArrayForYear(i)
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds one year's row with plain names, dropping any pattern codes. Days are numbered on
    ''' across months, so with a 31-day first month the first day of the second month is index 32,
    ''' named btn032-01-02- followed by the four-digit year.
    ''' </summary>
    Private Sub initCalendarArrayForYear(ByVal yearIndex As Integer)
        Dim btnIndex As Integer = 1
        Dim nameStr As String
        Dim year As Integer
        Dim month As Integer
        Dim day As Integer
        year = thisYear + yearIndex
        For month = 1 To 12
            Dim daysThisMonth As Integer = DateTime.DaysInMonth(year, month)
            For day = 1 To daysThisMonth
                ' Every plain name is exactly 17 characters (btn, three index digits, then
                ' -dd-MM-yyyy). The pattern handlers cut names back to 17 to drop a code,
                ' Button_Clicked reads characters 4 to 6 as the index, and calendarHasData reads
                ' character 20 as the pattern digit.
                nameStr = "btn" & Format(btnIndex, "000")
                nameStr &= "-" & Format(day, "00")     ' ddMMyyyy
                nameStr &= "-" & Format(month, "00")
                nameStr &= "-" & Format(year, "0000")
                yearlyCalendarArray(yearIndex, btnIndex) = nameStr
                btnIndex += 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Draws the weekday header, month labels and one button per day for selectedYear. Each button
    ''' is named from yearlyCalendarArray, so codes stored for that year come back with it;
    ''' colouring is left to applyPatterns.
    ''' </summary>
    Private Sub createCalendarGridFromYearlyArray(ByVal selectedYear As Integer)
        ' create calendar grid
        Dim Xorigin As Integer = 40
        Dim Yorigin As Integer = 200
        Dim Xinterval As Integer = 25
        Dim Yinterval As Integer = 19
        Dim yrIndex As Integer
        Dim Ylinterval As Integer = 19
        Dim Xplace As Integer = Xorigin + 2
        Dim Yplace As Integer = Yorigin - 20
        ' Five weeks plus Sunday and Monday give 37 columns, enough for the widest row: a 31-day
        ' month starting on Saturday is shifted 6 columns and ends in column 37.
        For i = 0 To 4
            createLabel(Xplace, Yplace, "S", 22, 2, Color.Red)
            Xplace += Xinterval
            createLabel(Xplace, Yplace, "M", 22, 2, Color.Black)
            Xplace += Xinterval
            createLabel(Xplace, Yplace, "T", 22, 2, Color.Black)
            Xplace += Xinterval
            createLabel(Xplace, Yplace, "W", 22, 2, Color.Black)
            Xplace += Xinterval
            createLabel(Xplace, Yplace, "T", 22, 2, Color.Black)
            Xplace += Xinterval
            createLabel(Xplace, Yplace, "F", 22, 2, Color.Black)
            Xplace += Xinterval
            createLabel(Xplace, Yplace, "S", 22, 2, Color.Red)
            Xplace += Xinterval
        Next
        createLabel(Xplace, Yplace, "S", 22, 2, Color.Red)
        Xplace += Xinterval
        createLabel(Xplace, Yplace, "M", 22, 2, Color.Black)


        ' Month labels sit left of the grid; the seventh month's label gets 2 extra pixels, while
        ' the button rows below keep a fixed Yinterval.
        Xplace = Xorigin - 30
        Yplace = Yorigin + 2
        createLabel(Xplace, Yplace, "Jan", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Feb", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Mar", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Apr", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "May", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Jun", 28, 2, Color.Black)
        Yplace += Ylinterval + 2
        createLabel(Xplace, Yplace, "Jul", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Aug", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Sep", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Oct", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Nov", 28, 2, Color.Black)
        Yplace += Ylinterval
        createLabel(Xplace, Yplace, "Dec", 28, 2, Color.Black)

        Yplace = Yorigin

        ' btnIndex runs on across months, matching the numbering in initCalendarArrayForYear, so
        ' button i shows the day named in column i of the row.
        Dim btnIndex As Integer = 1
        Dim firstOfMonth As Date
        Dim firstWeekday As Integer
        ' selectedYear must lie between thisYear and thisYear + 5 for this row index to exist.
        yrIndex = selectedYear - thisYear
        For month As Integer = 1 To 12
            Dim daysThisMonth As Integer = DateTime.DaysInMonth(selectedYear, month)
            firstOfMonth = New Date(selectedYear, month, 1)
            ' Weekday counts Sunday as 1, so the row's first button is shifted right by
            ' firstWeekday - 1 columns.
            firstWeekday = Weekday(firstOfMonth, FirstDayOfWeek.Sunday)
            Xplace = Xorigin
            Xplace += (Xinterval * (firstWeekday - 1))
            For dayIndex = 1 To daysThisMonth
                createAbutton(Xplace, Yplace, dayIndex, btnIndex, yearlyCalendarArray(yrIndex, btnIndex))
                Xplace += Xinterval
                btnIndex += 1
            Next
            Yplace += Yinterval
        Next
    End Sub
    ''' <summary>
    ''' Creates one day's button in its slot with the stored name, so any pattern code travels with
    ''' it, and with the default colour, then hooks Button_Clicked.
    ''' </summary>
    Private Sub createAbutton(ByVal X As Integer, ByVal Y As Integer, ByVal day As Integer, ByVal btnIndex As Integer, ByVal name As String)
        Dim txt As String = Format(day, "00")
        calendarButtonsArray(btnIndex) = New Button
        With calendarButtonsArray(btnIndex)
            .Name = name
            .Size = New Size(27, 20)
            .Visible = True
            .Location = New Point(X, Y)
            .Text = txt
            .Font = New Font("Microsoft Sans Serif", 7, FontStyle.Regular)
            .BackColor = colorDefault
        End With
        AddHandler calendarButtonsArray(btnIndex).Click, AddressOf Me.Button_Clicked
        ' Day buttons go on TabPage2, where labels created with where = 2 also go.
        TabPage2.Controls.Add(calendarButtonsArray(btnIndex))
    End Sub
    ''' <summary>
    ''' Toggles one day's selection. The index comes from characters 4 to 6 of the name, so
    ''' btn032-... gives 32. Deselecting sets white, then setButtonColor restores the colour of any
    ''' code in the name.
    ''' </summary>
    Private Sub Button_Clicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim txt As String
        Dim btnNum As Integer

        lblInfoB.Text = sender.name
        txt = Mid(sender.name, 4, 3)
        btnNum = Val(txt)
        ' The decision rests on the colour, so a button's look and its selectedButtonArray flag
        ' must stay in step.
        If sender.backcolor = colorSelected Then
            selectedButtonArray(btnNum) = False
            sender.BackColor = colorDefault
            setButtonColor(btnNum)
        Else
            selectedButtonArray(btnNum) = True
            sender.BackColor = colorSelected
        End If
    End Sub
    ''' <summary>
    ''' Marks every slot 1 to 370, including slots with no button this year; the pattern handlers
    ''' skip those because they check for Nothing first.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        For i = 1 To 370
            selectedButtonArray(i) = True
            If calendarButtonsArray(i) IsNot Nothing Then
                calendarButtonsArray(i).BackColor = colorSelected
            End If
        Next
    End Sub
    ''' <summary>
    ''' On Yes, resets the shown year's row to plain names, so every pattern code for that year is
    ''' lost, then redraws the grid and clears all selection flags.
    ''' </summary>
    Private Sub btnClearSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSelected.Click
        Dim res As DialogResult
        res = MessageBox.Show("This will clear all days with patterns assigned. Do you want to continue?", "Clear calendar?", MessageBoxButtons.YesNo)
        ' Computed before the answer is checked but used only on Yes.
        Dim yr As Integer = ComboYear.SelectedItem - thisYear
        If res = DialogResult.Yes Then
            initCalendarArrayForYear(yr)
            clearCalendarButtonsArray()
            createCalendarGridFromYearlyArray(CInt(ComboYear.SelectedItem))
            For i = 1 To 370
                selectedButtonArray(i) = False
            Next
        End If
    End Sub
    ''' <summary>
    ''' Builds eight pattern rows on TabPage1: a name box, then five slots with on and off hour and
    ''' minute boxes. Pattern p (1 to 8) has its name at 21*(p-1)+1 and its 20 time boxes right
    ''' after, ordered onH, onM, offH, offM per slot; for p = 3 the name is 43 and the times 44 to
    ''' 63.
    ''' </summary>
    Private Sub createPatternGrid()
        Dim hPitch As Integer = 27
        Dim vPitch As Integer = 22
        Dim gPitch As Integer = 80
        Dim vgPitch As Integer = 60
        Dim Xplace As Integer = 250
        Dim Yplace As Integer = 20
        Dim Xtemp As Integer
        Dim Ytemp As Integer
        Xtemp = Xplace
        Ytemp = Yplace
        createLabel(Xtemp - 175, Ytemp + 5, "Pattern Name", 100, 1, Color.Black)
        For i = 0 To 7
            Xtemp = Xplace
            Ytemp = Yplace + (vgPitch * i)
            createLabel(Xtemp - 220, Ytemp + 24, (i + 1).ToString & ":", 20, 1, Color.Black)
            createTextbox(Xtemp - 200, Ytemp + 22, 150, 20, "Pattern" & (i + 1).ToString, 30, True, "")
            For j = 1 To 5
                ' Labels use their own counter, so placing On and Off before each slot does not
                ' shift textbox numbers.
                createLabel(Xtemp - 22, Ytemp + 2, "On", 22, 1, Color.Black)
                createLabel(Xtemp - 22, Ytemp + 23, "Off", 22, 1, Color.Black)
                ' Moves right for minutes, down for the off row, back left, right again, then
                ' jumps right by gPitch and back up, leaving Xtemp at the next slot's on-hour
                ' position.
                createTextbox(Xtemp, Ytemp, 22, 15, "00", 2, True, "onH")
                Xtemp += hPitch
                createTextbox(Xtemp, Ytemp, 22, 15, "00", 2, True, "onM")
                Ytemp += vPitch
                Xtemp -= hPitch
                createTextbox(Xtemp, Ytemp, 22, 15, "00", 2, True, "offH")
                Xtemp += hPitch
                createTextbox(Xtemp, Ytemp, 22, 15, "00", 2, True, "offM")
                Xtemp += gPitch
                Ytemp -= vPitch
            Next
        Next
        ' Indices 1, 22, 43 up to 148 are the eight name boxes, 21 apart, coloured to match the
        ' days assigned to each pattern.
        patternTextboxArray(1).BackColor = colorP1
        patternTextboxArray(22).BackColor = colorP2
        patternTextboxArray(43).BackColor = colorP3
        patternTextboxArray(64).BackColor = colorP4
        patternTextboxArray(85).BackColor = colorP5
        patternTextboxArray(106).BackColor = colorP6
        patternTextboxArray(127).BackColor = colorP7
        patternTextboxArray(148).BackColor = colorP8
    End Sub
    ''' <summary>
    ''' Grows genericLabelArray by one on each call and adds the label to TabPage1 when where is 1
    ''' or to TabPage2 when it is 2; any other value creates a label that is not shown.
    ''' </summary>
    Private Sub createLabel(ByVal X As Integer, ByVal Y As Integer, ByVal txt As String, ByVal width As Integer, ByVal where As Integer, ByVal color As Color)
        labelsIndex += 1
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
        If where = 1 Then
            TabPage1.Controls.Add(genericLabelArray(labelsIndex))
        End If
        If where = 2 Then
            TabPage2.Controls.Add(genericLabelArray(labelsIndex))
        End If
    End Sub
    ''' <summary>
    ''' Appends a textbox named txtBox, its three-digit number and nameSuffix, and places it on
    ''' TabPage1. The suffix carries the field type (onH, onM, offH, offM) that TextBox_TextChanged
    ''' reads back from the name.
    ''' </summary>
    Private Sub createTextbox(ByVal Xloc As Integer, ByVal Yloc As Integer, ByVal Xsize As Integer, ByVal Ysize As Integer, _
                              ByVal text As String, ByVal length As Integer, ByVal withHandler As Boolean, _
                              ByVal nameSuffix As String)
        Dim textboxIDStr As String
        textboxIndex += 1
        textboxIDStr = Format(textboxIndex, "000")
        ReDim Preserve patternTextboxArray(textboxIndex)
        patternTextboxArray(textboxIndex) = New TextBox
        With patternTextboxArray(textboxIndex)
            .Name = "txtBox" & textboxIDStr & nameSuffix
            ' Text is set before the handlers are attached, so the initial value raises no
            ' validation.
            .Text = text
            .BackColor = Color.White
            .Location = New Point(Xloc, Yloc)
            .Size = New Size(Xsize, Ysize)
            .MaxLength = length
            .TextAlign = HorizontalAlignment.Center
        End With
        If withHandler = True Then
            AddHandler patternTextboxArray(textboxIndex).TextChanged, AddressOf Me.TextBox_TextChanged
            AddHandler patternTextboxArray(textboxIndex).Leave, AddressOf Me.TextBox_ControlLeave
        End If
        TabPage1.Controls.Add(patternTextboxArray(textboxIndex))
    End Sub
    ''' <summary>
    ''' Selects the whole entry when focus leaves, so on return typing replaces it.
    ''' </summary>
    Private Sub TextBox_ControlLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        sender.selectAll()
    End Sub
    ''' <summary>
    ''' Handles edits in every pattern textbox. Characters 7 to 9 of the name give the patternArray
    ''' slot. Time boxes (22 wide) are validated and stored only when valid, then all eight patterns
    ''' are rechecked for order; name boxes (150 wide) are stored once leading digits are gone.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ctrlName As String = sender.name     ' identify control just changed
        Dim txt As String
        Dim num As Integer
        Dim validData As Boolean = True

        txt = sender.name
        txt = Mid(txt, 7, 3)
        num = Val(txt)
        If sender.size.width < 25 Then
            If Not IsNumeric(sender.text) Then
                validData = False
            End If
            ' Only the time suffixes hold a capital H or M, so hours above 23 and minutes above 59
            ' are rejected; 75 typed in an onM box turns it red and patternArray keeps the last
            ' valid value.
            If InStr(ctrlName, "H") And Val(sender.text) > 23 Then validData = False
            If InStr(ctrlName, "M") And Val(sender.text) > 59 Then validData = False
            If validData = False Then
                sender.backColor = Color.Red
            Else
                patternArray(num) = sender.text
                sender.backColor = SystemColors.Window ' a valid entry is no longer red
                Dim outOfSeq As Integer = 0
                ' Start indices are 21*(p-1)+2, the first on-hour box of each pattern; each call
                ' returns how many pairs it marked orange, and any nonzero total shows the
                ' sequence warning.
                outOfSeq += colourOutOfSequenceTimes(2)
                outOfSeq += colourOutOfSequenceTimes(23)
                outOfSeq += colourOutOfSequenceTimes(44)
                outOfSeq += colourOutOfSequenceTimes(65)
                outOfSeq += colourOutOfSequenceTimes(86)
                outOfSeq += colourOutOfSequenceTimes(107)
                outOfSeq += colourOutOfSequenceTimes(128)
                outOfSeq += colourOutOfSequenceTimes(149)

                If outOfSeq <> 0 Then
                    lblTimeSequenceError.Visible = True
                Else
                    lblTimeSequenceError.Visible = False
                End If
            End If
        Else
            ' Removing a leading digit changes Text, which raises this handler again; this repeats
            ' until the name starts with a non-digit, so 12ab ends as ab.
            txt = Mid(sender.text, 1, 1)
            If IsNumeric(txt) Then
                txt = Mid(sender.text, 2)
                sender.text = txt
                patternArray(num) = sender.text
            Else
                patternArray(num) = sender.text
            End If
        End If
        lblinfo.Text = sender.name
    End Sub
    ''' <summary>
    ''' Walks one pattern's ten times in order (on1, off1 through on5, off5), each as hour*60 +
    ''' minutes. A nonzero time not later than the one before is marked orange and counted: on 08:00
    ''' (480) then off 07:30 (450) marks the off pair. A pair with a non-numeric hour is skipped,
    ''' and any exception ends the walk with the count so far.
    ''' </summary>
    Private Function colourOutOfSequenceTimes(ByVal startIndex As Integer) As Integer
        Dim time As Integer
        Dim prevTime As Integer = 0
        Dim arrayLimit As Integer = 0
        Dim count As Integer = 0
        Try
            arrayLimit = patternTextboxArray.Length - 1
            For index = startIndex To startIndex + 18 Step 2
                If IsNumeric(patternTextboxArray(index).Text) Then
                    time = Val(patternTextboxArray(index).Text) * 60
                    time = time + Val(patternTextboxArray(index + 1).Text)  ' convert H:MM to minutes
                    If prevTime >= time And time > 0 Then   ' blank times are assumed to be off
                        patternTextboxArray(index).BackColor = Color.Orange  ' zero allows first to be blank
                        patternTextboxArray(index + 1).BackColor = Color.Orange
                        count += 1
                    Else
                        ' A red box keeps its colour until its own text is valid again.
                        If patternTextboxArray(index).BackColor <> Color.Red Then patternTextboxArray(index).BackColor = SystemColors.Window
                        If patternTextboxArray(index + 1).BackColor <> Color.Red Then patternTextboxArray(index + 1).BackColor = SystemColors.Window
                    End If
                    ' prevTime follows every numeric pair, zero included, so after a 00:00 pair
                    ' the next nonzero time is compared with 0 and passes.
                    prevTime = time
                End If
            Next
        Catch ex As Exception
        End Try
        Return count
    End Function
    ''' <summary>
    ''' Copies each textbox's text into patternArray by position; slot 0 of patternTextboxArray is
    ''' Nothing and fails the TypeOf test, so count matches the textbox numbers starting at 1.
    ''' </summary>
    Private Sub updatePatternArray()
        Dim text As String
        Dim count As Integer = 0
        For Each c As Control In patternTextboxArray
            If TypeOf c Is TextBox Then
                count += 1
                text = c.Text
                patternArray(count) = text
            End If
        Next
    End Sub
#End Region
#Region "Menu routines"
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Form1.Dispose()
    End Sub
    ''' <summary>
    ''' frmComms is shown through its default instance, so repeated clicks bring up the same form.
    ''' </summary>
    Private Sub CommsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommsToolStripMenuItem1.Click
        frmComms.Show()
    End Sub
    Private Sub MWGeneratorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' A new settings form is created on every click.
        Dim frmMWsettings As New FormMWsettings
        frmMWsettings.Show()
    End Sub
    ''' <summary>
    ''' Shows or hides the menu strip on each press.
    ''' </summary>
    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click
        If Not MenuStrip1.Visible Then
            MenuStrip1.Visible = True
        Else
            MenuStrip1.Visible = False

        End If
    End Sub
    Private Sub FileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileToolStripMenuItem.Click
        Form1.Dispose()
    End Sub
    ''' <summary>
    ''' Brings Form1 to the front, enabled, with its Timer1 turned off.
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        Form1.Visible = True
        Form1.Enabled = True
        Form1.BringToFront()
        Form1.Timer1.Enabled = False
    End Sub
#End Region
#Region "File Save and Load"
    ''' <summary>
    ''' Asks before overwriting, then passes the file name, patternArray and all yearly rows to
    ''' saveToFile. On success the name becomes the active calendar in the title, is kept in
    ''' My.Settings for the next start, and the file list is rebuilt; on failure a message is added
    ''' to the error box.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim res As DialogResult
        res = MessageBox.Show("This will save the current pattern and calendar to the file and overwrite that file. Do you want to continue?", "Save file:    " & txtFileName.Text, MessageBoxButtons.YesNo)
        If res = DialogResult.Yes Then
            If txtFileName.Text IsNot "" Then
                If saveToFile(txtFileName.Text, Me.patternArray, yearlyCalendarArray) Then
                    Me.activeCalendar = txtFileName.Text
                    Me.Text = FORM_TEXT & Me.activeCalendar
                    My.Settings.SavedFileName = txtFileName.Text
                    My.Settings.Save()
                    refreshComboboxFilesToLoad()
                Else
                    txtErrorMessages.AppendText("The file " & txtFileName.Text & "was not saved")
                End If
            End If
        End If
    End Sub
    Private Sub ComboYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboYear.SelectedIndexChanged
        ' change calendar display to selected Year
        clearCalendarButtonsArray()
        ' Days selected in the year shown before are not selected in this one.
        clearSelectedArray()
        createCalendarGridFromYearlyArray(CInt(ComboYear.SelectedItem))
        ' New buttons are white, so applyPatterns must follow to colour days whose stored names
        ' carry a code.
        applyPatterns(CInt(ComboYear.SelectedItem))
    End Sub
    Private Sub clearCalendarButtonsArray()
        If calendarButtonsArray IsNot Nothing Then
            For Each btn In calendarButtonsArray
                If btn IsNot Nothing Then
                    btn.Dispose()
                End If
            Next
            ' Emptying the slots leaves no disposed button for a day the next year lacks, such as
            ' day 366.
            Array.Clear(calendarButtonsArray, 0, calendarButtonsArray.Length)
        End If
    End Sub
    ''' <summary>
    ''' Recolours each existing button whose stored name for the year contains #P, writing that name
    ''' back onto the button first so setButtonColor reads it.
    ''' </summary>
    Private Sub applyPatterns(ByVal selectedYear As Integer)
        Dim arrayIndex As Integer

        arrayIndex = selectedYear - thisYear
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If InStr(yearlyCalendarArray(arrayIndex, i), "#P") Then
                    calendarButtonsArray(i).Name = yearlyCalendarArray(arrayIndex, i)
                    setButtonColor(i)
                End If
            End If
        Next
    End Sub
    Private Sub clearSelectedArray()
        For i = 1 To 370
            selectedButtonArray(i) = False
        Next
    End Sub

#End Region
#Region "Pattern buttons"
    ''' <summary>
    ''' Gives pattern 1 to each selected day: the name is cut to its first 17 characters, dropping
    ''' any earlier code, then #P1 is added, so a name holds at most one code. The year row is
    ''' copied from the buttons after each change, and the selection is cleared at the end so days
    ''' keep their pattern colour.
    ''' </summary>
    Private Sub btnP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P1"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP1
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))
                End If
            End If
        Next
        clearSelectedArray()

    End Sub
    ''' <summary>
    ''' btnP2_Click to btnP8_Click repeat btnP1_Click with their own code and colour, so a change to
    ''' the name format must be made in each of them and in btnClearPattern_Click.
    ''' </summary>
    Private Sub btnP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP2.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P2"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP2
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    Private Sub btnP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP3.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P3"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP3
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    Private Sub btnP4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP4.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P4"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP4
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    Private Sub btnP5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP5.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P5"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP5
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    Private Sub btnP6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP6.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P6"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP6
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    Private Sub btnP7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP7.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P7"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP7
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    Private Sub btnP8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP8.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    patternCode += "#P8"
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorP8
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    ''' <summary>
    ''' Cuts selected days back to their 17-character plain name, removing any code, and stores the
    ''' year row.
    ''' </summary>
    Private Sub btnClearPattern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearPattern.Click
        Dim patternCode As String
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                If selectedButtonArray(i) = True Then
                    patternCode = Mid(calendarButtonsArray(i).Name, 1, 17)
                    calendarButtonsArray(i).Name = patternCode
                    calendarButtonsArray(i).BackColor = colorDefault
                    saveToYearlyCalendarArray(CInt(ComboYear.SelectedItem))

                End If
            End If
        Next
        clearSelectedArray()
    End Sub
    ''' <summary>
    ''' Clears every selection flag and restores each button's colour from its name, leaving pattern
    ''' codes untouched.
    ''' </summary>
    Private Sub btnCancelSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelSelection.Click
        Dim res As DialogResult

        res = MessageBox.Show("This will cancel currently selected days and will not affect days with patterns assigned. Do you want to continue?", "Select all days?", MessageBoxButtons.YesNo)
        If res = DialogResult.Yes Then
            For i = 1 To 370
                selectedButtonArray(i) = False
                If Not calendarButtonsArray(i) Is Nothing Then
                    setButtonColor(i)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Colours a button by the first code found, testing #P1 to #P8 in turn; a name with no code
    ''' gets the default colour. The button in slot i must exist.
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
    ''' Copies each existing button's name into the year's row; slots without a button keep their
    ''' previous entry.
    ''' </summary>
    Private Sub saveToYearlyCalendarArray(ByVal selectedYear As Integer)
        Dim arrayIndex As Integer
        arrayIndex = selectedYear - thisYear
        For i = 1 To 370
            If Not calendarButtonsArray(i) Is Nothing Then
                yearlyCalendarArray(arrayIndex, i) = calendarButtonsArray(i).Name
            End If
        Next
    End Sub
    ''' <summary>
    ''' Lists the files in SETTINGS_PATH without folder or extension: the path's length is cut from
    ''' the front and four characters from the end, so a file x.abc appears as x.
    ''' </summary>
    Friend Sub refreshComboboxFilesToLoad()
        Dim txt As String
        Dim strLen As Integer = Len(SETTINGS_PATH)
        ComboBoxFiles.Items.Clear()
        If Not Directory.Exists(SETTINGS_PATH) Then Exit Sub ' saveToFile creates it on the first save
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(SETTINGS_PATH)
            txt = Mid(foundFile, strLen + 1)
            txt = Mid(txt, 1, Len(txt) - 4)     ' removes file extension
            ComboBoxFiles.Items.Add(txt)
        Next
    End Sub
#End Region
#Region "Send to Simpod"
    ''' <summary>
    ''' Checks in turn that some day has a pattern with times, that frmComms.commsState is 30 and
    ''' that calendarTitleAndDate is set. Only when all pass does it set requestSendToSimpod; this
    ''' handler sends nothing itself.
    ''' </summary>
    Private Sub btnSendToSimpod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendToSimpod.Click
        If calendarHasData() Then
            If frmComms.commsState = 30 Then
                If calendarTitleAndDate IsNot Nothing Then
                    requestSendToSimpod = True
                Else
                    MsgBox("Please load a calendar file first", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "No calendar found")
                End If
            Else
                MsgBox("Check Simpod is connected and turned on", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Simpod is not ready")
            End If
        Else
            MsgBox("Check that calendar has at least one active day and pattern has on/off times", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Calendar or Pattern Error")
        End If
    End Sub
    ''' <summary>
    ''' True when any day in year rows 0 to 4 carries a code whose pattern has at least two nonzero
    ''' time fields. Slot 0 is never filled, and InStr on an unset entry returns 0.
    ''' </summary>
    Private Function calendarHasData() As Boolean
        Dim monthIndex, dayIndex As Integer
        Dim id As String
        calendarHasData = False
        For monthIndex = 0 To 4
            For dayIndex = 0 To 366
                If InStr(yearlyCalendarArray(monthIndex, dayIndex), "#P") Then
                    id = Mid(yearlyCalendarArray(monthIndex, dayIndex), 20, 1)
                    If patternArrayHasPatternFor(id) Then calendarHasData = True
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Maps pattern digit id to its first time slot, 21*(id-1)+2, and counts nonzero values in the
    ''' next 20 entries, so id 2 checks 23 to 42. Hours and minutes count separately: a single on
    ''' time of 08:00 counts once and fails, while 08:30 counts twice and passes.
    ''' </summary>
    Private Function patternArrayHasPatternFor(ByVal id As String) As Boolean
        Dim index As Integer
        Dim count As Integer
        Dim timesFound As Integer
        index = Val(id)
        index = 21 * (index - 1)
        index = index + 2
        For count = 0 To 19
            If Val(patternArray(index + count)) <> 0 Then
                timesFound += 1
            End If
        Next
        If timesFound > 1 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region
#Region "Form controls and utilities"
    Private Sub btnSimpodConnected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSimpodConnected.Click
        frmComms.Show()
    End Sub
    Private Sub lblOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOpenFolder.Click
        ' Opens the save folder in Windows Explorer.
        Process.Start("explorer.exe", SETTINGS_PATH)
    End Sub
    Private Sub btnClrErrors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClrErrors.Click
        txtErrorMessages.Clear()
    End Sub
    Private Sub btnBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBreak.Click
    End Sub
#End Region

    ''' <summary>
    ''' Strips leading digits from the file name as the pattern name boxes do; each removal raises
    ''' this handler again until the first character is not a digit.
    ''' </summary>
    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged
        Dim txt As String
        txt = Mid(sender.text, 1, 1)
        If IsNumeric(txt) Then
            txt = Mid(sender.text, 2)
            sender.text = txt
        End If
    End Sub
End Class
