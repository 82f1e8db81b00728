' Stand-in for the Simpod device: it plays the device's end of the serial line (the far end of a
' socat pseudo-terminal pair) for FormComms, and prints what it receives.
' It sends "<Simpod>" once a second until the date-and-time message ending in "##" arrives. Then
' it answers each calendar header "<title>#SC=<n>" with "OK" and reads the n packets "{...}", or
' with "NAK" once it holds as many calendars as it was started to hold.
' Run (with the ptyshim preloaded): mono Simpod.exe <port> [calendars it can hold, default 1]
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports System.Threading

Module Program
    Sub Main(args As String())
        Dim capacity As Integer = If(args.Length > 1, CInt(args(1)), 1)
        Dim held As Integer = 0
        Dim port As New SerialPort(args(0), 9600, Parity.None, 8, StopBits.One)
        Dim received As String = ""
        port.Open()
        Console.WriteLine("Simpod stand-in on " & args(0) & ", room for " & capacity & " calendar(s)")
        Do
            port.Write("<Simpod>")
            received &= ReadFor(port, 1000)
        Loop Until received.Contains("##")
        Console.WriteLine("Date and time received: " & received.Substring(0, received.IndexOf("##")))
        received = ""
        Do
            Dim chunk As String = ReadFor(port, 200)
            received &= chunk
            Dim header As Match = Regex.Match(received, "^(.*)#SC=(\d+)$", RegexOptions.Singleline)
            If chunk = "" And header.Success Then
                Console.WriteLine("Header: " & received)
                If held >= capacity Then
                    port.Write("NAK")
                    Console.WriteLine("NAK: no room, already holding " & held & " calendar(s)")
                Else
                    port.Write("OK")
                    Dim packets As String = ""
                    While Regex.Matches(packets, "\{[^}]*\}").Count < CInt(header.Groups(2).Value)
                        packets &= ReadFor(port, 100)
                    End While
                    held += 1
                    PrintCalendar(header.Groups(1).Value, packets)
                End If
                received = ""
            End If
        Loop
    End Sub

    Function ReadFor(port As SerialPort, milliseconds As Integer) As String
        Dim text As String = ""
        Dim stopAt As Date = Now.AddMilliseconds(milliseconds)
        While Now < stopAt
            If port.BytesToRead > 0 Then text &= port.ReadExisting()
            Thread.Sleep(20)
        End While
        Return text
    End Function

    ''' <summary>
    ''' The packets hold two-digit entries: 8 patterns of five on/off pairs (hour, minute), then a
    ''' day, month, year and pattern number for each day. Padding slots are empty.
    ''' </summary>
    Sub PrintCalendar(title As String, packets As String)
        Dim data As String = ""
        For Each packet As Match In Regex.Matches(packets, "\{([^}]*)\}")
            data &= packet.Groups(1).Value
        Next
        Console.WriteLine("Calendar received: " & title)
        For p As Integer = 0 To 7
            Dim line As String = "  Pattern " & (p + 1) & ":"
            For slot As Integer = 0 To 4
                Dim t As String = Mid(data, p * 40 + slot * 8 + 1, 8)
                line &= "  on " & Mid(t, 1, 2) & ":" & Mid(t, 3, 2) & " off " & Mid(t, 5, 2) & ":" & Mid(t, 7, 2)
            Next
            Console.WriteLine(line)
        Next
        For i As Integer = 321 To data.Length Step 8
            Dim d As String = Mid(data, i, 8)
            Console.WriteLine("  " & Mid(d, 1, 2) & "-" & Mid(d, 3, 2) & "-20" & Mid(d, 5, 2) & ": pattern " & CInt(Mid(d, 7, 2)))
        Next
    End Sub
End Module
