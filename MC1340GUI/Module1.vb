Module Module1
    Friend MWPOWER_MAX As Integer = 100
    Friend MWPOWER_MIN As Integer = 0
    Friend MWSWEEP_MIN As Integer = 5850
    Friend MWSWEEP_MAX As Integer = 6650
    Friend MWRAMP_MAX As Integer = 10000
    Friend MWRAMP_MIN As Integer = 100
    Friend calendarTitleAndDate As String
    Friend SETTINGS_PATH As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Simpod\"
    Friend SETTINGS_FILENAME As String = "\Settings.txt"
    Friend frmComms As FormComms = New FormComms()
    Friend frmMain As FormMain = New FormMain()
    Friend requestSendToSimpod As Boolean = False

    Friend Function saveToFile(filename As String, patternArray() As String, calendarArray(,) As String) As Boolean
        'this function also saves a calendar array that is 5 columns wide and 366 rows long.
        'the array may or may not be populated with #P commands.

        Dim saveFileStream As IO.StreamWriter
        Dim i As Integer
        Dim dataToWrite As String = Nothing
        Dim patternRowIterator As Integer
        Dim patternColumnIterator As Integer
        Dim success As Boolean = False
        Dim x As Integer
        Dim year, month, day, lastDayOfYear As String
        Try
            'Check that the folder exists before we try to save the file
            If (Not System.IO.Directory.Exists(SETTINGS_PATH)) Then
                System.IO.Directory.CreateDirectory(SETTINGS_PATH)
            End If
            ' False overwrites any existing file of the same name.
            saveFileStream = My.Computer.FileSystem.OpenTextFileWriter(SETTINGS_PATH & filename & ".txt", False)

            'This CompletedArray contains the pattern array followed by the calendar array.
            'The pattern array has 1+ 8 rows, each with 1+ 21 entries (only 6 are used).
            'The calendar is one big stream of 193 commands.

            'Output the current time:
            i = 1
            Dim StrDate As String = Now.ToShortDateString()
            Dim StrTime As String = Now.ToShortTimeString()
            dataToWrite = filename & " " & StrDate & " " & StrTime
            saveFileStream.WriteLine(dataToWrite)
            dataToWrite = Nothing
            ' Index 0 of patternArray is skipped. Indexes 1 to 168 are read, so it needs at least
            ' 169 elements.
            For patternRowIterator = 0 To 7
                dataToWrite = dataToWrite & patternArray(i)
                i += 1
                For patternColumnIterator = 2 To 21
                    dataToWrite = dataToWrite & ", "
                    'Make sure there is always a two-character field
                    dataToWrite = dataToWrite & Format(Val(patternArray(i)), "00")
                    i += 1
                Next
                saveFileStream.WriteLine(dataToWrite)
                dataToWrite = Nothing
            Next

            'Jan, Feb, Mar, Apr, May (Only write up to the last day of the year that has a #P command.
            For x = 0 To 4
                For i = 1 To 366
                    ' calendarArray must allow rows up to 366 in each of columns 0 to 4.
                    If InStr(calendarArray(x, i), "#P") Then
                        'Location of end of file= MWPxxxxxxCx
                        year = Mid(calendarArray(x, i), 16, 2) 'MWSxys...d...pCn
                        dataToWrite = year
                        lastDayOfYear = year & "1231"
                        month = Mid(calendarArray(x, i), 11, 2)
                        dataToWrite = dataToWrite & month
                        day = Mid(calendarArray(x, i), 8, 2)
                        dataToWrite = dataToWrite & day
                        dataToWrite = dataToWrite & ","
                        dataToWrite = dataToWrite & Mid(calendarArray(x, i), 20, 1)
                        dataToWrite = dataToWrite & ","
                        saveFileStream.Write(dataToWrite)
                        ' InStr returns a position, so any match counts as True. The loader reads
                        ' these characters as year, month and day, so a column stops at an entry
                        ' for 31 December of its year.
                        If InStr(dataToWrite, lastDayOfYear) Then
                            Exit For
                        End If
                    End If
                Next
                ' Each of the 5 columns ends its line even when it holds no entries, so there are
                ' always 5 calendar lines.
                saveFileStream.Write(vbCrLf)
            Next
            saveFileStream.WriteLine("------End------")
            saveFileStream.Close()
            success = True
        Catch exc As Exception
            ' On any failure the function returns False.
            Dim eMessage As String = exc.Message & " from Module1.saveCalendarToFile()" & vbCrLf & "Changes have not been saved" & vbCrLf & vbCrLf & "This might be because the file is read only, the disk is full or the path is too long." & vbCrLf & vbCrLf & "If you cannot rectify this problem yourself then contact support."
            frmMain.txtErrorMessages.AppendText(eMessage)
        End Try
        Return success

    End Function

    Friend Function loadFromFile(filename As String) As String()

        'this function loads patterns and calendar from a file.

        Dim successcount As Integer
        Dim lengthOfCommand As Integer
        Dim dateEntry As String
        ' The array has 3841 slots, and unfilled slots stay Nothing.
        Dim dataArray(3840) As String
        Try
            Using tfp As New Microsoft.VisualBasic.FileIO.TextFieldParser(SETTINGS_PATH + filename + ".txt")
                tfp.TextFieldType = FileIO.FieldType.Delimited
                tfp.SetDelimiters(",")
                successcount = 0
                While Not tfp.EndOfData
                    Try
                        Dim fields As String() = tfp.ReadFields
                        For Each field In fields
                            ' 169 is the header field plus 8 pattern rows of 21 fields. This
                            ' relies on the header line containing no comma.
                            If successcount < 169 Then
                                dataArray(successcount) = field
                                successcount += 1
                            Else
                                'Here we convert the MWconfiguration commands read from the file into commands that we can then send to the processor arrays.
                                'First determine the length of the command.  This is important!
                                lengthOfCommand = Len(field)
                                Select Case lengthOfCommand
                                    ' The loader reads the six characters as YYMMDD. For example,
                                    ' "241231" becomes "31-12-2024", which packArray later splits
                                    ' back into 31, 12 and 24.
                                    Case (6)
                                        'This is the ideal length of command and it will be created from this GUI.
                                        'Now construct the calendar array command:
                                        dateEntry = Mid(field, 5, 2)
                                        dateEntry = dateEntry & "-"
                                        dateEntry = dateEntry & Mid(field, 3, 2)
                                        dateEntry = dateEntry & "-" & "20"
                                        dateEntry = dateEntry & Mid(field, 1, 2)
                                        dataArray(successcount) = dateEntry
                                        successcount += 1
                                    Case (1)
                                        'This is the length of the command in older configuration files.
                                        dataArray(successcount) = field
                                        successcount = successcount + 1
                                    ' The empty field left by each trailing comma and the
                                    ' "------End------" line both land here and are dropped.
                                    Case Else
                                        'This is an invalid length and so we ignore this line.
                                End Select
                            End If
                        Next
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        frmMain.txtErrorMessages.AppendText("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try

                End While
            End Using
        Catch ex As Exception
            frmMain.txtErrorMessages.AppendText(ex.Message)
            frmMain.refreshComboboxFilesToLoad()
            frmMain.ComboBoxFiles.SelectedIndex = 0
        End Try
        Return dataArray
    End Function
    Friend Function packArray(sourceArray As String()) As String()
        'In the sourceArray we allow for a single digit entry (such as 5) or a double digit entry (such as 16.)
        'We pack the array by padding the single entries (such as 0 or 5) to two digits (00 or 05).
        'Each field that correctly ends up with two digits is passed to the compiled array.  Any field that does not end up with two digits is removed.
        'The clean update is loaded into the compiled array.  The arrays are thus of different length.
        Dim length As Integer = sourceArray.Length - 1
        Dim i As Integer 'iterator for the source array
        Dim compiledArray() As String = Nothing
        Dim counter As Integer = 0
        Dim remainder As Integer
        Dim fullRows As Integer
        Dim finishingLoopValue As Integer


        'This takes only the digits and eliminates any letters in the sourcearray.
        For i = 0 To length
            ' Only the first character is tested, so an entry such as "31-12-2024" passes.
            If Char.IsDigit(sourceArray(i)) Then
            Else
                ' This writes into the caller's array, so its non-digit entries become Nothing
                ' there too.
                sourceArray(i) = Nothing
            End If
        Next

        'This continues to populate the compiled array starting at the first index.
        For i = 0 To length
            If sourceArray(i) IsNot Nothing Then
                If sourceArray(i).Length = 1 Then
                    ReDim Preserve compiledArray(counter)
                    compiledArray(counter) = "0" & sourceArray(i)
                    counter += 1
                ElseIf sourceArray(i).Length = 2 Then
                    ReDim Preserve compiledArray(counter)
                    compiledArray(counter) = sourceArray(i)
                    counter += 1
                Else
                    'A date entry from loadFromFile contains three parts; Day, Month and Year, with dash characters in between (DD-MM-20YY)
                    'So we need to strip the dash characters and break the other entries into pairs of two numbers and load them into the stream.
                    ReDim Preserve compiledArray(counter)
                    compiledArray(counter) = Mid(sourceArray(i), 1, 2)
                    counter += 1
                    ReDim Preserve compiledArray(counter)
                    compiledArray(counter) = Mid(sourceArray(i), 4, 2)
                    counter += 1
                    ReDim Preserve compiledArray(counter)
                    compiledArray(counter) = Mid(sourceArray(i), 9, 2)
                    counter += 1
                End If
            End If
        Next i

        'this calculates the remainder and the number of full lines.
        'if the remainder is not zero, it works out how much padding is required to get the compiled array populated to the "fullRows" number (the array is zero based so a full row of 31 numbers are numbered from 0 to 30.)
        length = compiledArray.Length
        ' Worked example: 40 entries give remainder 9, fullRows 1, and padding up to 62 slots.
        ' 50 entries are also padded to 62, and 31 entries get no padding.
        remainder = length Mod 31
        fullRows = length \ 31
        ' Padding slots hold Nothing, not "00".
        If remainder Then
            finishingLoopValue = (fullRows + 1) * 31
            While counter < finishingLoopValue
                ReDim Preserve compiledArray(counter)
                compiledArray(counter) = Nothing
                counter += 1
            End While
        End If

        Return compiledArray
    End Function


End Module
