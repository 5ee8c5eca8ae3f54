Imports System.Diagnostics
Imports System.Threading

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own forms on the test's thread, with the user32 stand-in's monitors, and
''' works them as a user does: xdotool presses the keys and clicks.
''' </summary>
Module Desk
    Public Const TwoMonitors As String = "800x600+0+0,800x600+800+0"
    Public Const ThreeMonitors As String = "800x600+0+0,800x600+800+0,800x600+1600+0"

    ''' <summary>Starts Form1 as the program does, with these monitors and this saved file (Nothing: none).</summary>
    Function Start(ByVal monitors As String, Optional ByVal saved As String = Nothing) As Form1
        Environment.SetEnvironmentVariable("USER32_MONITORS", monitors)
        Form1.inipath = Path.GetTempFileName()
        If saved Is Nothing Then File.Delete(Form1.inipath) Else File.WriteAllText(Form1.inipath, saved)
        Form1.cfgMonitorArray.Clear()
        Form1.cfgMonitorArrayDeviceName.Clear()
        Form1.cfgDualMonitorKey = ""
        Form1.cfgMultiMonitorPrevKey = ""
        Form1.cfgMultiMonitorNextKey = ""
        Dim main As New Form1
        main.Show()
        Assert.True(Pump(Function() Not main.Visible))
        Return main
    End Function

    ''' <summary>
    ''' Opens the settings from the tray menu. Each step works the open dialog in turn, from a timer,
    ''' so that the dialog's own loop handles the keys and clicks in between; then it closes.
    ''' </summary>
    Sub Settings(ByVal main As Form1, ByVal ParamArray steps As Action(Of Form2)())
        Dim failure As Exception = Nothing
        Dim done As Integer = 0
        Using timer As New System.Windows.Forms.Timer With {.Interval = 300}
            AddHandler timer.Tick, Sub()
                                       Dim dialog As Form2 = Global.AlneTor.My.MyProject.Forms.Form2
                                       Try
                                           steps(done)(dialog)
                                           done += 1
                                       Catch ex As Exception
                                           failure = ex
                                           done = steps.Length
                                       End Try
                                       If done = steps.Length Then
                                           timer.Stop()
                                           If dialog.Visible Then dialog.Close()
                                       End If
                                   End Sub
            timer.Start()
            main.SettingsToolStripMenuItem.PerformClick()
        End Using
        If failure IsNot Nothing Then Throw New Exception("In the settings dialog", failure)
    End Sub

    ''' <summary>Exits from the tray menu and closes the target window, if any.</summary>
    Sub Quit(ByVal main As Form1, Optional ByVal w As Form = Nothing)
        If w IsNot Nothing Then w.Close()
        main.ExitToolStripMenuItem.PerformClick()
    End Sub

    Function Saved(ByVal order As String, Optional ByVal dual As String = "", Optional ByVal prev As String = "", Optional ByVal nextKey As String = "") As String
        Dim text As String = "DualMonitorKey:" & dual & vbLf & "MultiMonitorPrevKey:" & prev & vbLf & "MultiMonitorNextKey:" & nextKey & vbLf & vbLf
        For Each n As Char In order
            text &= "MonitorArray:X11 Display Adapter / X11 Monitor 800x600 / \\.\DISPLAY" & n & vbLf
        Next
        Return text
    End Function

    ''' <summary>A window at (100, 100) on the first monitor, holding the input focus, the pointer on it.</summary>
    Function Target() As Form
        Dim w As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100), .Size = New Size(200, 150), .FormBorderStyle = FormBorderStyle.None}
        w.Show()
        Xdo("windowfocus --sync " & w.Handle.ToString())
        Xdo("mousemove --sync 150 150")
        Pump(Function() w.Location = New Point(100, 100))
        Return w
    End Function

    Sub Xdo(ByVal args As String)
        Using p As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>Handles the forms' messages until done holds or five seconds pass.</summary>
    Function Pump(ByVal done As Func(Of Boolean), Optional ByVal milliseconds As Integer = 5000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            If done() Then Return True
            Thread.Sleep(20)
        End While
        Return done()
    End Function

    ''' <summary>Presses the keys and waits for the window to move, or a second to pass.</summary>
    Function PressMoves(ByVal keys As String, ByVal w As Form) As Point
        Dim before As Point = w.Location
        Xdo("key " & keys)
        Pump(Function() w.Location <> before, 1000)
        Return w.Location
    End Function
End Module
