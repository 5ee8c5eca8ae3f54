''' <summary>
''' Starts Form1 with a saved order and keys, opens the focused Target window at (100, 100) with the
''' pointer at (150, 150), presses keys and checks where window and pointer land; Quit in Finally
''' releases the keys.
''' </summary>
Public Class MoveTests
    <Fact>
    Public Sub DualKeySendsTheWindowToTheOtherMonitorWithThePointer()
        Dim main As Form1 = Start(TwoMonitors, Saved("12", dual:="Ctrl+Alt+Right"))
        Dim w As Form = Target()
        Try
            ' The centre (200, 175) is on the monitor at x 0 and the other starts at x 800.
            Assert.Equal(New Point(900, 100), PressMoves("ctrl+alt+Right", w))
            Assert.Equal(New Point(950, 150), Cursor.Position)
            Dim outline As Form3 = Global.AlneTor.My.MyProject.Forms.Form3
            Assert.True(outline.Visible)
            Assert.Equal(Cursor.Position, outline.Location)
            Assert.Equal(New Point(100, 100), PressMoves("ctrl+alt+Right", w))
            Assert.True(Pump(Function() Not outline.Visible))
        Finally
            Quit(main, w)
        End Try
    End Sub

    <Fact>
    Public Sub NextAndPrevFollowTheSavedOrderAndWrap()
        Dim main As Form1 = Start(ThreeMonitors, Saved("312", prev:="Ctrl+Alt+Left", nextKey:="Ctrl+Alt+Right"))
        Dim w As Form = Target()
        Try
            ' Order 3, 1, 2 puts the start at index 1; next goes to index 2 (x 800), then wraps (2
            ' + 1) Mod 3 to index 0 (x 1600).
            Assert.Equal(New Point(900, 100), PressMoves("ctrl+alt+Right", w))
            Assert.Equal(New Point(1700, 100), PressMoves("ctrl+alt+Right", w))
            Assert.Equal(New Point(100, 100), PressMoves("ctrl+alt+Right", w))
            Assert.Equal(New Point(1700, 100), PressMoves("ctrl+alt+Left", w))
            Assert.Equal(New Point(1750, 150), Cursor.Position)
        Finally
            Quit(main, w)
        End Try
    End Sub
End Class
