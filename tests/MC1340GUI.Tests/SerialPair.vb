Imports System.IO.Ports

''' <summary>
''' A socat pseudo-terminal pair: the program's end is a link the Comms window lists, and the test
''' plays the Simpod on the other end (the ptyshim must be preloaded for the test run).
''' </summary>
Public Class SerialPair
    Implements IDisposable
    Public ReadOnly ProgramPort As String = "/dev/ttyUSBtest"
    Public ReadOnly Device As SerialPort
    ReadOnly devicePort As String = IO.Path.Combine(IO.Path.GetTempPath(), "simpod-test-" & Process.GetCurrentProcess().Id)
    ReadOnly socat As Process

    Public Sub New()
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & ProgramPort & " pty,raw,echo=0,link=" & devicePort) With {.UseShellExecute = False})
        Dim stopAt As Date = Now.AddSeconds(10)
        While Not (IO.File.Exists(ProgramPort) And IO.File.Exists(devicePort)) And Now < stopAt
            Threading.Thread.Sleep(50)
        End While
        Device = New SerialPort(devicePort, 9600, Parity.None, 8, StopBits.One)
        Device.Open()
    End Sub

    ''' <summary>What the program has sent and the device has not read yet.</summary>
    Public Function Read() As String
        Return If(Device.BytesToRead > 0, Device.ReadExisting(), "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Device.Close()
        socat.Kill()
        IO.File.Delete(ProgramPort)
        IO.File.Delete(devicePort)
    End Sub
End Class
