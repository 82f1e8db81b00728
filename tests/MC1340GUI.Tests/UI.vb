Imports System.Threading
Imports System.Collections.Concurrent

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs every test's form code on one thread with a message loop, as the program does, and keeps
''' the program's files and settings in a folder of the test run's own.
''' </summary>
Friend Module UI
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private uiThread As Thread

    Sub Run(action As Action)
        If uiThread Is Nothing Then
            Dim home As String = IO.Path.Combine(IO.Path.GetTempPath(), "MC1340GUI.Tests." & Process.GetCurrentProcess().Id)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(home, "config"))
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", IO.Path.Combine(home, "data"))
            uiThread = New Thread(Sub()
                                      For Each a In work.GetConsumingEnumerable()
                                          a()
                                      Next
                                  End Sub)
            uiThread.SetApartmentState(ApartmentState.STA)
            ' A month-first culture, so nothing the program reads or writes may hang on the culture.
            uiThread.CurrentCulture = New Globalization.CultureInfo("en-US")
            uiThread.IsBackground = True
            uiThread.Start()
        End If
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            work.Add(Sub()
                         Try
                             action()
                         Catch ex As Exception
                             failure = ex
                         End Try
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Lets the forms' timers and events run until the condition holds or time is up.</summary>
    Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 10) As Boolean
        Dim stopAt As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > stopAt Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return True
    End Function

    ''' <summary>A fresh main window in the program's own frmMain, shown on the given tab.</summary>
    Function NewMain(Optional tab As Integer = 0) As FormMain
        If frmMain IsNot Nothing Then frmMain.Dispose()
        frmMain = New FormMain()
        frmMain.Show()
        frmMain.TabControl1.SelectedIndex = tab
        Application.DoEvents()
        Return frmMain
    End Function
End Module

''' <summary>Finds the program's own boxes and day buttons by the names the form gives them.</summary>
Friend Module Find
    ''' <summary>Pattern k's box: part 0 is its name, part n (1 to 20) its nth time box.</summary>
    Function Box(f As FormMain, k As Integer, part As Integer) As TextBox
        Dim prefix As String = "txtBox" & Format((k - 1) * 21 + 1 + part, "000")
        For Each c As Control In f.TabPage1.Controls
            If TypeOf c Is TextBox AndAlso c.Name.StartsWith(prefix) Then Return c
        Next
        Return Nothing
    End Function

    ''' <summary>Sets pattern k's times from "hh:mm-hh:mm" pairs, one for each slot.</summary>
    Sub Times(f As FormMain, k As Integer, ParamArray slots() As String)
        For j As Integer = 0 To slots.Length - 1
            Dim t() As String = slots(j).Split(":"c, "-"c)
            For n As Integer = 0 To 3
                Box(f, k, j * 4 + 1 + n).Text = t(n)
            Next
        Next
    End Sub

    Function Day(f As FormMain, dayOfYear As Integer) As Button
        Dim prefix As String = "btn" & Format(dayOfYear, "000") & "-"
        For Each c As Control In f.TabPage2.Controls
            If TypeOf c Is Button AndAlso c.Name.StartsWith(prefix) Then Return c
        Next
        Return Nothing
    End Function

    Function Days(f As FormMain) As List(Of Button)
        Dim all As New List(Of Button)
        For Each c As Control In f.TabPage2.Controls
            If TypeOf c Is Button AndAlso c.Name Like "btn###-*" Then all.Add(c)
        Next
        Return all
    End Function

    Function DateOf(b As Button) As Date
        Return New Date(CInt(Mid(b.Name, 14, 4)), CInt(Mid(b.Name, 11, 2)), CInt(Mid(b.Name, 8, 2)))
    End Function

    ''' <summary>
    ''' Runs an action that opens a message box, answers the box with the named button from a
    ''' timer, and returns the box's caption (Nothing when no box showed).
    ''' </summary>
    Function Answering(answer As String, action As Action) As String
        Dim caption As String = Nothing
        Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name.Contains("MessageBox") Then
                                       For Each c As Control In f.Controls
                                           If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = answer Then
                                               caption = f.Text
                                               t.Stop()
                                               CType(c, Button).PerformClick()
                                               Exit Sub
                                           End If
                                       Next
                                   End If
                               Next
                           End Sub
        t.Start()
        action()
        t.Dispose()
        Return caption
    End Function
End Module
