' Provides a settings dialog for the hotkeys and the monitor order, reading and writing Form1's
' shared configuration fields directly. On load it disables the key boxes that don't apply to the
' current monitor count, then fills the list from the saved order or, if none is saved, from a
' Win32 display-device walk. Each key box turns the pressed combination into text. Closing the
' form, whether by Button1 or otherwise, rewrites the whole settings file and rebuilds Form1's
' monitor list from the list box order.
Imports System.Runtime.InteropServices
Imports System.IO


Public Class Form2
    ''' <summary>
    ''' These are the modeNum values EnumDisplaySettings takes to read the current mode or the
    ''' registry mode instead of a numbered mode.
    ''' </summary>
    Const ENUM_CURRENT_SETTINGS As Integer = -1
    Const ENUM_REGISTRY_SETTINGS As Integer = -2


    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        config_save()
    End Sub
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListBox1.Items.Clear()
        ' With two monitors only the left/right key matters, so the order list and the next/prev
        ' boxes are disabled. With more than two, only the dual box is disabled. With one monitor,
        ' everything stays enabled.
        If Form1.monitorCount = 2 Then
            ListBox1.Enabled = False
            txtNext.Enabled = False
            txtPrev.Enabled = False
        ElseIf Form1.monitorCount > 2 Then
            txtDual.Enabled = False
        End If

        ' Only the ko-KR culture gets translated labels; every other culture keeps the designer
        ' text.
        If Globalization.CultureInfo.CurrentCulture.Name = "ko-KR" Then
            Label4.Text = "모니터의 순서 변경, 더블클릭시 맨아래로 이동"
            Label1.Text = "듀얼모니터 환경에서 좌우로 보낼 단축키"
            Label2.Text = "다중모니터 환경에서 이전 모니터로 보낼 단축키"
            Label3.Text = "다중모니터 환경에서 다음 모니터로 보낼 단축키"
            Button1.Text = "저장하기"
        End If

        ' An empty saved order means no MonitorArray lines were loaded, so the live device list is
        ' shown instead.
        If Form1.cfgMonitorArray.Count = 0 Then
            show_display_devices()
        Else
            For a = 0 To Form1.cfgMonitorArray.Count - 1
                ListBox1.Items.Add(Form1.cfgMonitorArray.Item(a).ToString())
            Next
        End If

    End Sub

    Private Sub config_save()
        ' Passing False overwrites the file. It is written as three key lines, a blank line, then
        ' one MonitorArray line per list entry in list order.
        Dim writer As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Form1.inipath, False)
        ' The boxes start empty on load, so an empty box keeps the key already held in Form1.
        If txtDual.Text.Length > 0 Then Form1.cfgDualMonitorKey = txtDual.Text
        If txtNext.Text.Length > 0 Then Form1.cfgMultiMonitorNextKey = txtNext.Text
        If txtPrev.Text.Length > 0 Then Form1.cfgMultiMonitorPrevKey = txtPrev.Text
        writer.WriteLine("DualMonitorKey:" & Form1.cfgDualMonitorKey)
        writer.WriteLine("MultiMonitorPrevKey:" & Form1.cfgMultiMonitorPrevKey)
        writer.WriteLine("MultiMonitorNextKey:" & Form1.cfgMultiMonitorNextKey)

        writer.WriteLine("")


        ' Form1's list is rebuilt here so the new order applies at once, without rereading the
        ' file.
        Form1.cfgMonitorArray.Clear()
        For a = 0 To ListBox1.Items.Count - 1
            writer.WriteLine("MonitorArray:" & ListBox1.Items(a).ToString())
            Form1.cfgMonitorArray.Add(ListBox1.Items(a).ToString())


        Next

        writer.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        config_save()


        ' Me.Close raises FormClosing, which saves again. With the boxes cleared, that second save
        ' keeps the Form1 values just set and writes the same content.
        txtDual.Text = ""
        txtNext.Text = ""
        txtPrev.Text = ""

        Me.Close()

    End Sub

    Public Shared Sub show_display_devices()
        Dim devNum As Integer
        Dim device As New DISPLAY_DEVICE(0)
        Dim monitor As New DISPLAY_DEVICE(0)
        ' As a Shared method it fills the list box of Form2's default instance.
        Form2.ListBox1.Items.Clear()

        devNum = 0
        ' The first call walks adapters until it returns False. The second asks for monitor 0 of
        ' that adapter, so only one monitor per adapter is listed, and none for an adapter without one.
        While (EnumDisplayDevices(Nothing, devNum, device, 0))

            ' monitor 세부정보 있으면서 드라이버 설치되었으면 선택리스트 만듬
            If EnumDisplayDevices(device.DeviceName, 0, monitor, 0) AndAlso monitor.DeviceString <> "" Then
                ' Each entry reads "adapter text / monitor text / adapter device name", trimmed.
                ' The device name at the end tells apart two monitors of the same model.
                Form2.ListBox1.Items.Add(device.DeviceString.Trim & " / " & monitor.DeviceString.Trim & " / " & device.DeviceName.Trim)
            End If
            devNum = devNum + 1
        End While
    End Sub

    ''' <summary>
    ''' Builds the same entries as show_display_devices into Form1's lists and also stores the bare
    ''' device names, appending to whatever the lists already hold.
    ''' </summary>
    Public Shared Sub show_display_devicesArray()
        Dim devNum As Integer
        Dim device As New DISPLAY_DEVICE(0)
        Dim monitor As New DISPLAY_DEVICE(0)


        devNum = 0
        While (EnumDisplayDevices(Nothing, devNum, device, 0))

            ' monitor 세부정보 있으면서 드라이버 설치되었으면 선택리스트 만듬
            If EnumDisplayDevices(device.DeviceName, 0, monitor, 0) AndAlso monitor.DeviceString <> "" Then
                Form1.cfgMonitorArray.Add(device.DeviceString.Trim & " / " & monitor.DeviceString.Trim & " / " & device.DeviceName.Trim)
                Form1.cfgMonitorArrayDeviceName.Add(device.DeviceName.Trim)
            End If
            devNum = devNum + 1
        End While
    End Sub


    ''' <summary>
    ''' Mirrors the Win32 DISPLAY_DEVICE layout. The ByValTStr sizes fix each string's buffer
    ''' length, so cb can report the exact structure size the API checks.
    ''' </summary>
    Structure DISPLAY_DEVICE
        Public cb As Integer
        <MarshalAs(UnmanagedType.ByValTStr,
        sizeConst:=32)>
        Public DeviceName As String
        <MarshalAs(UnmanagedType.ByValTStr,
        sizeConst:=128)>
        Public DeviceString As String
        Public StateFlags As Integer
        <MarshalAs(UnmanagedType.ByValTStr,
        sizeConst:=128)>
        Public DeviceID As String
        <MarshalAs(UnmanagedType.ByValTStr,
        sizeConst:=128)>
        Public DeviceKey As String
        ''' <summary>
        ''' The flags argument only seeds StateFlags, and every caller here passes 0. The strings
        ''' are sized to their buffers before cb is measured.
        ''' </summary>
        Public Sub New(ByVal flags As Integer)
            cb = 0
            StateFlags = flags
            DeviceName = New String(" "c, 32)
            DeviceString = New String(" "c, 128)
            DeviceID = New String(" "c, 128)
            DeviceKey = New String(" "c, 128)
            ' cb must equal the marshalled size, or EnumDisplayDevices rejects the structure.
            cb = Marshal.SizeOf(Me)
        End Sub
    End Structure

    <DllImport("User32.dll")>
    Private Shared Function EnumDisplayDevices(ByVal lpDevice As String, ByVal iDevNum As Integer,
    ByRef lpDisplayDevice As DISPLAY_DEVICE, ByVal dwFlags As Integer) _
            As Boolean
    End Function


    ''' <summary>
    ''' Follows the display variant of Win32 DEVMODE, with the position and orientation fields where
    ''' the printer fields would be. dmSize must hold the structure's size before
    ''' EnumDisplaySettings is called.
    ''' </summary>
    Structure DEVMODE
        Private Const CCHDEVICENAME As Integer = 32
        Private Const CCHFORMNAME As Integer = 32

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=CCHDEVICENAME)>
        Public dmDeviceName As String

        Public dmSpecVersion As Short

        Public dmDriverVersion As Short

        Public dmSize As Short

        Public dmDriverExtra As Short

        Public dmFields As Integer

        Public dmPositionX As Integer

        Public dmPositionY As Integer

        Public dmDisplayOrientation As ScreenOrientation

        Public dmDisplayFixedOutput As Integer

        Public dmColor As Short

        Public dmDuplex As Short

        Public dmYResolution As Short

        Public dmTTOption As Short

        Public dmCollate As Short

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=CCHFORMNAME)>
        Public dmFormName As String

        Public dmLogPixels As Short

        Public dmBitsPerPel As Integer

        Public dmPelsWidth As Integer

        Public dmPelsHeight As Integer

        Public dmDisplayFlags As Integer

        Public dmDisplayFrequency As Integer

        Public dmICMMethod As Integer

        Public dmICMIntent As Integer

        Public dmMediaType As Integer

        Public dmDitherType As Integer

        Public dmReserved1 As Integer

        Public dmReserved2 As Integer

        Public dmPanningWidth As Integer

        Public dmPanningHeight As Integer

    End Structure


    <DllImport("user32.dll")>
    Shared Function EnumDisplaySettings(ByVal deviceName As String, ByVal modeNum As Integer, ByRef devMode As DEVMODE) As Boolean
    End Function

    ''' <summary>
    ''' Each key box records the combination pressed in it, as text that Form1 turns back into the
    ''' key it registers. A lone modifier waits for the key that goes with it.
    ''' </summary>
    Private Sub txtKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDual.KeyDown, txtPrev.KeyDown, txtNext.KeyDown
        ' Suppressing the key press keeps the typed character out of the box, so only the
        ' converted text remains.
        e.SuppressKeyPress = True
        If e.KeyCode = Keys.ControlKey OrElse e.KeyCode = Keys.Menu OrElse e.KeyCode = Keys.ShiftKey Then Return
        ' KeyData carries the modifier flags, so the text names the modifiers together with the
        ' key.
        CType(sender, TextBox).Text = New KeysConverter().ConvertToString(e.KeyData)
    End Sub

    ' Every key counts as input in the key boxes, so Alt and arrow combinations reach KeyDown
    ' instead of moving the focus.
    Private Sub txtKey_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles txtDual.PreviewKeyDown, txtPrev.PreviewKeyDown, txtNext.PreviewKeyDown
        e.IsInputKey = True
    End Sub

    ''' <summary>
    ''' Double-clicking moves the selected entry to the end, so clicking the entries in the wanted
    ''' order rebuilds the whole sequence.
    ''' </summary>
    Private Sub ListBox1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListBox1.MouseDoubleClick
        Try
            If ListBox1.SelectedItems.Count = 1 Then
                Dim item As String = ListBox1.SelectedItem.ToString


                ' Remove by value drops the first equal entry. Identical entries have the same
                ' text, so the list ends up the same either way.
                ListBox1.Items.Remove(item)
                ListBox1.Items.Add(item)

            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
