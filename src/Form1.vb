Imports System.Runtime.InteropServices
Imports System.IO


Public Class Form1
    Const ENUM_CURRENT_SETTINGS As Integer = -1
    Const WM_HOTKEY As Integer = &H312
    Const MOD_ALT As Integer = 1
    Const MOD_CONTROL As Integer = 2
    Const MOD_SHIFT As Integer = 4
    ' Hotkey ids: the dual key, then the prev and next keys.
    Const HOTKEY_DUAL As Integer = 1
    Const HOTKEY_PREV As Integer = 2
    Const HOTKEY_NEXT As Integer = 3

    Public Shared monitorCount As Integer
    ' The monitor order as "adapter / monitor / device name", and index for index its device name.
    Public Shared cfgMonitorArray As New ArrayList
    Public Shared cfgMonitorArrayDeviceName As New ArrayList
    Public Shared cfgDualMonitorKey As String = ""
    Public Shared cfgMultiMonitorPrevKey As String = ""
    Public Shared cfgMultiMonitorNextKey As String = ""
    Public Shared inipath As String = Path.Combine(Application.StartupPath, "AlneTor.ini")

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NotifyIcon1.Icon = My.Resources.move_on
        config_load()
        ' The count is taken from the same live list that Form2 shows.
        Form2.show_display_devices()
        monitorCount = Form2.ListBox1.Items.Count
        register_keys()
    End Sub

    Private Sub Form1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Reads the file config_save writes: "Key:value" lines, a blank line, one MonitorArray line per
    ''' monitor. With no saved order the live device list is taken.
    ''' </summary>
    Private Sub config_load()
        If File.Exists(inipath) Then
            For Each line As String In File.ReadAllLines(inipath)
                Dim i As Integer = line.IndexOf(":")
                If i < 0 Then Continue For
                Select Case line.Substring(0, i)
                    Case "DualMonitorKey" : cfgDualMonitorKey = line.Substring(i + 1)
                    Case "MultiMonitorPrevKey" : cfgMultiMonitorPrevKey = line.Substring(i + 1)
                    Case "MultiMonitorNextKey" : cfgMultiMonitorNextKey = line.Substring(i + 1)
                    Case "MonitorArray" : cfgMonitorArray.Add(line.Substring(i + 1))
                End Select
            Next
        End If
        If cfgMonitorArray.Count = 0 Then
            Form2.show_display_devicesArray()
        Else
            follow_order()
        End If
    End Sub

    ''' <summary>
    ''' config_save rebuilds only cfgMonitorArray, so the device names are taken again from it.
    ''' </summary>
    Private Sub follow_order()
        cfgMonitorArrayDeviceName.Clear()
        For Each entry As String In cfgMonitorArray
            cfgMonitorArrayDeviceName.Add(entry.Substring(entry.LastIndexOf(" / ") + 3))
        Next
    End Sub

    ' The dual key with exactly two monitors, prev and next with more, as Form2_Load enables them.
    Private Sub register_keys()
        If monitorCount = 2 Then
            register_key(HOTKEY_DUAL, cfgDualMonitorKey)
        ElseIf monitorCount > 2 Then
            register_key(HOTKEY_PREV, cfgMultiMonitorPrevKey)
            register_key(HOTKEY_NEXT, cfgMultiMonitorNextKey)
        End If
    End Sub

    Private Sub register_key(ByVal id As Integer, ByVal keyText As String)
        If keyText = "" Then Return
        Dim k As Keys = New KeysConverter().ConvertFromString(keyText)
        Dim modifiers As Integer = 0
        If (k And Keys.Alt) = Keys.Alt Then modifiers += MOD_ALT
        If (k And Keys.Control) = Keys.Control Then modifiers += MOD_CONTROL
        If (k And Keys.Shift) = Keys.Shift Then modifiers += MOD_SHIFT
        RegisterHotKey(Me.Handle, id, modifiers, k And Keys.KeyCode)
    End Sub

    Private Sub unregister_keys()
        For id = HOTKEY_DUAL To HOTKEY_NEXT
            UnregisterHotKey(Me.Handle, id)
        Next
    End Sub

    ''' <summary>
    ''' The keys are released while the settings are open, so that a pressed combination reaches
    ''' the key box; the saved keys and order take effect when it closes.
    ''' </summary>
    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        If Form2.Visible Then Return
        unregister_keys()
        NotifyIcon1.Icon = My.Resources.move_off
        Form2.ShowDialog()
        Form2.Dispose()
        follow_order()
        register_keys()
        NotifyIcon1.Icon = My.Resources.move_on
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        unregister_keys()
        NotifyIcon1.Visible = False
        Me.Close()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY Then
            ' With two monitors the next one in the order is the other one.
            move_window(If(m.WParam.ToInt32() = HOTKEY_PREV, -1, 1))
        End If
        MyBase.WndProc(m)
    End Sub

    Private Function monitor_bounds(ByVal deviceName As String) As Rectangle
        Dim dm As New Form2.DEVMODE
        dm.dmSize = CShort(Marshal.SizeOf(dm))
        Form2.EnumDisplaySettings(deviceName, ENUM_CURRENT_SETTINGS, dm)
        Return New Rectangle(dm.dmPositionX, dm.dmPositionY, dm.dmPelsWidth, dm.dmPelsHeight)
    End Function

    ''' <summary>
    ''' Sends the foreground window from the monitor its centre is on to the one `direction` steps
    ''' away in the saved order, wrapping at the ends, keeping its offset from the monitor's corner.
    ''' The pointer moves by the same offset and Form3 shows where it lands.
    ''' </summary>
    Private Sub move_window(ByVal direction As Integer)
        Dim hwnd As IntPtr = GetForegroundWindow()
        Dim r As RECT
        If Not GetWindowRect(hwnd, r) Then Return
        Dim count As Integer = cfgMonitorArrayDeviceName.Count
        For a = 0 To count - 1
            Dim source As Rectangle = monitor_bounds(cfgMonitorArrayDeviceName.Item(a))
            If source.Contains((r.Left + r.Right) \ 2, (r.Top + r.Bottom) \ 2) Then
                Dim target As Rectangle = monitor_bounds(cfgMonitorArrayDeviceName.Item((a + direction + count) Mod count))
                Dim offset As New Point(target.X - source.X, target.Y - source.Y)
                MoveWindow(hwnd, r.Left + offset.X, r.Top + offset.Y, r.Right - r.Left, r.Bottom - r.Top, True)
                Cursor.Position = Cursor.Position + offset
                Form3.Location = Cursor.Position
                Form3.Opacity = 1
                Form3.Show()
                Timer1.Start()
                Return
            End If
        Next
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Form3.Hide()
    End Sub

    Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <DllImport("user32.dll")>
    Private Shared Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function GetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function MoveWindow(ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Boolean) As Boolean
    End Function

End Class
