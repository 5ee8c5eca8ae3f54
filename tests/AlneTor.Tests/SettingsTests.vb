Imports System.Globalization
Imports System.Threading

Public Class SettingsTests
    <Fact>
    Public Sub StartReadsTheSavedFile()
        Dim main As Form1 = Start(ThreeMonitors, Saved("312", prev:="Ctrl+Alt+Left", nextKey:="Ctrl+Alt+Right"))
        Try
            ' monitorCount comes from Form2's live device list, not from the three MonitorArray
            ' lines, though here both agree.
            Assert.Equal(3, Form1.monitorCount)
            Assert.Equal("Ctrl+Alt+Left", Form1.cfgMultiMonitorPrevKey)
            Assert.Equal("Ctrl+Alt+Right", Form1.cfgMultiMonitorNextKey)
            ' Each device name is the text after the last " / " of a MonitorArray line, kept in
            ' the saved order 3, 1, 2.
            Assert.Equal(New String() {"\\.\DISPLAY3", "\\.\DISPLAY1", "\\.\DISPLAY2"}, Form1.cfgMonitorArrayDeviceName.ToArray(GetType(String)))
            Assert.True(main.NotifyIcon1.Visible)
            Assert.NotNull(main.NotifyIcon1.Icon)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact>
    Public Sub WithoutSavedOrderTheDialogListsTheLiveMonitorsOnce()
        ' A fourth adapter output has no monitor attached: it is neither listed nor counted.
        Dim main As Form1 = Start(ThreeMonitors & ",none")
        Dim listed As Object() = Nothing
        Try
            Assert.Equal(3, Form1.monitorCount)
            Settings(main, Sub(dialog)
                               listed = dialog.ListBox1.Items.Cast(Of Object).ToArray()
                               ' With three monitors the dual box is off and the next box on,
                               ' matching which hotkeys register_keys registers.
                               Assert.False(dialog.txtDual.Enabled)
                               Assert.True(dialog.txtNext.Enabled)
                           End Sub)
            ' Form1_Load already filled this list through show_display_devices, yet each monitor
            ' must appear only once, in device order.
            Assert.Equal(New Object() {"X11 Display Adapter / X11 Monitor 800x600 / \\.\DISPLAY1",
                                       "X11 Display Adapter / X11 Monitor 800x600 / \\.\DISPLAY2",
                                       "X11 Display Adapter / X11 Monitor 800x600 / \\.\DISPLAY3"}, listed)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact>
    Public Sub UnderKoreanTheDialogLabelsAreKorean()
        Dim main As Form1 = Start(TwoMonitors)
        Dim culture As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' The culture changes only after Start and is restored in Finally, so later tests run
        ' under the original one.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("ko-KR")
        Try
            Settings(main, Sub(dialog)
                               Assert.Equal("듀얼모니터 환경에서 좌우로 보낼 단축키", dialog.Label1.Text)
                               Assert.False(dialog.ListBox1.Enabled)
                               Assert.False(dialog.txtNext.Enabled)
                           End Sub)
        Finally
            Thread.CurrentThread.CurrentCulture = culture
            Quit(main)
        End Try
    End Sub

    <Fact>
    Public Sub DoubleClickMovesAnEntryToTheBottomAndTheMoveFollowsAtOnce()
        Dim main As Form1 = Start(ThreeMonitors, Saved("123", nextKey:="Ctrl+Alt+Right"))
        Dim w As Form = Nothing
        Try
            Settings(main, Sub(dialog)
                               ' ItemHeight * 3 \ 2 is half way down the second row: with
                               ' ItemHeight 13 it gives 19, between 13 and 26, so DISPLAY2 is the
                               ' entry double-clicked.
                               Dim second As Point = dialog.ListBox1.PointToScreen(New Point(20, dialog.ListBox1.ItemHeight * 3 \ 2))
                               Xdo("mousemove --sync " & second.X & " " & second.Y & " click --repeat 2 --delay 80 1")
                           End Sub,
                           Sub(dialog) dialog.Button1.PerformClick())
            ' The double-clicked DISPLAY2 is now last, giving order 1, 3, 2; ReadAllLines drops
            ' nothing after the final line break, so an empty line is appended to match Split,
            ' which ends with one.
            Assert.Equal(Saved("132", nextKey:="Ctrl+Alt+Right").Split(vbLf), File.ReadAllLines(Form1.inipath).Concat({""}))
            w = Target()
            ' follow_order runs when the dialog closes, so the move uses the new order at once:
            ' from DISPLAY1 at index 0 to DISPLAY3 at x 1600.
            Assert.Equal(New Point(1700, 100), PressMoves("ctrl+alt+Right", w))
        Finally
            Quit(main, w)
        End Try
    End Sub

    <Fact>
    Public Sub PressedKeyIsSavedAndReadBackAndAnEmptyBoxKeepsTheSavedKey()
        Dim main As Form1 = Start(ThreeMonitors, Saved("123", prev:="Ctrl+Alt+Left"))
        Dim w As Form = Nothing
        Try
            Settings(main, Sub(dialog)
                               Dim box As Point = dialog.txtNext.PointToScreen(New Point(10, 5))
                               ' The click gives the next box the focus, so the pressed
                               ' combination lands in it.
                               Xdo("mousemove --sync " & box.X & " " & box.Y & " click 1")
                               Xdo("key ctrl+alt+Right")
                           End Sub,
                           Sub(dialog)
                               Assert.Equal("Ctrl+Alt+Right", dialog.txtNext.Text)
                               dialog.Button1.PerformClick()
                           End Sub)
            w = Target()
            Assert.Equal(New Point(900, 100), PressMoves("ctrl+alt+Right", w))
        Finally
            Quit(main, w)
        End Try
        main = Start(ThreeMonitors, File.ReadAllText(Form1.inipath))
        Try
            Assert.Equal("Ctrl+Alt+Left", Form1.cfgMultiMonitorPrevKey)
            Assert.Equal("Ctrl+Alt+Right", Form1.cfgMultiMonitorNextKey)
        Finally
            Quit(main)
        End Try
    End Sub

    <Fact>
    Public Sub ExitReleasesTheKeysAndRemovesTheIcon()
        Dim main As Form1 = Start(ThreeMonitors, Saved("123", nextKey:="Ctrl+Alt+Right"))
        Dim w As Form = Target()
        ' Exit is clicked directly rather than through Quit, so the target window stays open for
        ' the check below.
        main.ExitToolStripMenuItem.PerformClick()
        Assert.False(main.NotifyIcon1.Visible)
        Assert.True(main.IsDisposed)
        ' With the keys released the press changes nothing; PressMoves gives up after a second and
        ' returns the unchanged location.
        Assert.Equal(New Point(100, 100), PressMoves("ctrl+alt+Right", w))
        w.Close()
    End Sub
End Class
