Imports System.Diagnostics
Imports VSPC.My

''' <summary>
''' VSPC's window (002) behind activation: its forms as the program joins them, through the
''' default instances that Form1.main runs.
''' </summary>
Module VspcTests
    ''' <summary>
    ''' Both the pulse-width tests and the child save test read and write this registry key.
    ''' </summary>
    Const CashDrawerKey As String = "software\NORVORA\CashDrawer"

    ''' <summary>The window as main leaves it: keyboard built, then shown.</summary>
    Private Function ShownVspc() As VSPC.Form1
        ' Only the first call builds the keyboard and shows the window. Later tests reuse the same
        ' default instance, so values such as vcom and the text boxes carry over from one test to
        ' the next. DoEvents lets the window's pending messages run before the form is returned.
        If Not Forms.Form1.Visible Then
            Forms.Form2.MakeKeyBoard()
            Forms.Form1.Show()
            System.Windows.Forms.Application.DoEvents()
        End If
        Return Forms.Form1
    End Function

    ''' <summary>
    ''' Loads vspe.vspe from Bin and deletes it so the next save starts without it. Returns one
    ''' "name initString" entry per device in index order, joined with "|". VploadTests uses it as
    ''' well.
    ''' </summary>
    Friend Function SavedDevices() As String
        Dim vspe As New VSPELib.VSPEApiClass
        Check(vspe.vspe_loadConfiguration(Bin & "vspe.vspe"), "the saved configuration loads")
        File.Delete(Bin & "vspe.vspe")
        Dim devices As New List(Of String)
        For i As Integer = 0 To vspe.vspe_getDevicesCount() - 1
            ' inUse and kind are filled by the call but never used.
            Dim name As String = "", initString As String = "", inUse As Integer, kind As Integer
            vspe.vspe_getDeviceInfo(vspe.vspe_getDeviceIdByIdx(i), name, initString, inUse, kind)
            devices.Add(name & " " & initString)
        Next
        Return String.Join("|", devices)
    End Function

    Public Sub LoadShowsVersionAndPulseWidthFromRegistry()
        ' Each pair holds a registry pulsewidth value and the label it should produce: 4 gives
        ' "200ms" and 0 gives "50ms".
        For Each test As Object() In {New Object() {4, "200ms"}, New Object() {0, "50ms"}}
            SetValue(CashDrawerKey, "pulsewidth", test(0))
            ' A new instance, not the default one, so each pass reads the registry value just
            ' written.
            Dim window As New VSPC.Form1
            window.Show()
            Equal("NORVORA Virtual Serial Port Configuration  v2.1", window.Text, "title")
            Equal(test(1), window.Label11.Text, "pulse label for " & test(0))
            window.Hide()
        Next
    End Sub

    Public Sub ChangeButtonsSetSlotAndLabel()
        Dim window As VSPC.Form1 = ShownVspc()
        ' Button13 opens Form3 for vcom(5) with the box preset to "COM". After OK, "COM7" becomes
        ' slot value 7 and the label text "COM7".
        window.Button13.PerformClick()
        Equal("COM", Forms.Form3.TextBox1.Text, "preset")
        Forms.Form3.TextBox1.Text = "COM7"
        Forms.Form3.OK_Button.PerformClick()
        Equal(7, window.vcom(5), "MSR slot")
        Equal("COM7", window.Label14.Text, "MSR label")

        window.Button8.PerformClick()
        ' OK with no digits in the box stores 0 and shows "Unassigned".
        Forms.Form3.OK_Button.PerformClick()
        Equal(0, window.vcom(1), "drawer 1 slot with no number")
        Equal("Unassigned", window.Label9.Text, "drawer 1 label with no number")

        window.Button14.PerformClick()
        Forms.Form3.TextBox1.Text = "COM9"
        ' Cancel drops the typed "COM9", so slot 6 and its label stay unchanged.
        Forms.Form3.Cancel_Button.PerformClick()
        Equal(0, window.vcom(6), "iButton slot after Cancel")
        Equal("Unassigned", window.Label15.Text, "iButton label after Cancel")
    End Sub

    Public Sub PulseButtonSetsPulseWidthAndLabel()
        Dim window As VSPC.Form1 = ShownVspc()
        window.Button10.PerformClick()
        ' Form4 opens showing the current pulsewidth. Choosing 4 gives the same "200ms" label as
        ' the registry case above.
        Equal(CDec(window.pulsewidth), Forms.Form4.NumericUpDown1.Value, "shown pulse width")
        Forms.Form4.NumericUpDown1.Value = 4
        Forms.Form4.OK_Button.PerformClick()
        Equal(4, window.pulsewidth, "pulse width")
        Equal("200ms", window.Label11.Text, "pulse label")
    End Sub

    Public Sub EditButtonsTypeIntoTheirBoxes()
        Dim window As VSPC.Form1 = ShownVspc()
        ' Finds a Form2 key by its caption. First throws if no key has that text.
        Dim key As Func(Of String, Button) = Function(text) Forms.Form2.Controls.OfType(Of Button)().First(Function(b) b.Text = text)
        window.TextBox6.Text = "old"
        window.Button7.PerformClick()
        Check(Forms.Form2.Visible AndAlso Not window.Enabled, "the editor open over a disabled window")
        Equal("Serial MSR Preamble", Forms.Form2.Lb1.Text, "heading")
        ' Traced: "A", then "A1", Back gives "A", then "AB", Space gives "AB ", and % gives "AB
        ' %". OK then replaces "old" completely.
        For Each typed As String In {"A", "1", "Back", "B", "Space", "%"}
            key(typed).PerformClick()
        Next
        Forms.Form2.OK_Button.PerformClick()
        Equal("AB %", window.TextBox6.Text, "MSR preamble")
        Check(window.Enabled AndAlso Not Forms.Form2.Visible, "the window enabled again")

        window.TextBox1.Text = "kept"
        ' Button2 opens the same editor for the track separator. Cancel must leave "kept"
        ' untouched.
        window.Button2.PerformClick()
        key("C").PerformClick()
        Forms.Form2.Cancel_Button.PerformClick()
        Equal("kept", window.TextBox1.Text, "track separator after Cancel")
        Check(window.Enabled AndAlso Not Forms.Form2.Visible, "the window enabled after Cancel")
    End Sub

    Public Sub AboutMenuShowsNameAndVersion()
        Dim window As VSPC.Form1 = ShownVspc()
        window.AboutToolStripMenuItem.PerformClick()
        Dim about As VSPC.AboutBox1 = Forms.AboutBox1
        Check(about.Visible, "About shown")
        ' The About box is expected to show the same name and version as the window title.
        Equal(window.Text, about.LabelProductName.Text, "name and version")
        about.OKButton.PerformClick()
        Check(Not about.Visible, "About closed")
    End Sub

    ''' <summary>saveit ends its process, so it runs in a child: Runner's "save-vspc".</summary>
    Public Sub SaveSettingsStoresDevicesRegistryAndStartsPrograms()
        ' Runs Tests.exe again under mono with the argument "save-vspc", so the save's End stops
        ' only the child process. INPOUT32_LOG is pointed at /dev/null for the child.
        Dim start As New ProcessStartInfo("mono", """" & Bin & "Tests.exe"" save-vspc")
        start.UseShellExecute = False
        start.EnvironmentVariables("INPOUT32_LOG") = "/dev/null"
        ' The model is written before the child starts, so the save inside the child reads 680.
        SetValue("software\NORVORA\Model", "model", "680")
        Dim ended As Integer
        Using child As Process = Process.Start(start)
            child.WaitForExit()
            ended = child.ExitCode
        End Using
        Dim helperStarted As Boolean = StopStarted("NORVORA Serial MSR-iButton.exe")
        Dim drawerPolled As Boolean = DrawerPolls()
        StopStarted("NORVORA Virtual Cash Drawer.exe")
        Equal(0, ended, "saveit's End")
        ' The child uses the same slots as the first VploadTests case (5, 6, 0, 0, 8, 8), so the
        ' device list must match.
        Equal("Pair 5;102;0|Pair 6;103;0|Connector 105;0|Pair 8;104;0|Mapper 105;104", SavedDevices(), "devices")
        Equal(3, GetValue(CashDrawerKey, "pulsewidth"), "pulse width")
        Equal("yes", GetValue(CashDrawerKey, "SeparateStatus"), "separate status")
        ' A fresh window is used only to read back the saved strings through readit. The expected
        ' values are the text box values set in SaveSettingsInChild, joined with commas.
        Dim reader As New VSPC.Form1
        Equal("|,;,^%?,[,],LIFT", String.Join(",", {"Track Separator", "MSR Preamble", "MSR Postamble", "iButton Preamble", "iButton Postamble", "iButton Liftoff"}.Select(Function(name) reader.readit(name))), "reader strings")
        Check(helperStarted, "the MSR-iButton helper started")
        Check(drawerPolled, "the Virtual Cash Drawer started and still polls the drawer sensors")
    End Sub

    ''' <summary>
    ''' Runs only in the child. Button1 saves and then ends the process, so nothing after the click
    ''' runs.
    ''' </summary>
    Friend Sub SaveSettingsInChild()
        Dim window As VSPC.Form1 = ShownVspc()
        window.vcom(1) = 5
        window.vcom(2) = 6
        window.vcom(5) = 8
        window.vcom(6) = 8
        window.TextBox1.Text = "|"
        window.TextBox6.Text = ";"
        window.TextBox5.Text = "^%?"
        window.TextBox2.Text = "["
        window.TextBox3.Text = "]"
        window.TextBox4.Text = "LIFT"
        window.pulsewidth = 3
        ' The parent expects this checkbox to be saved as SeparateStatus "yes".
        window.CheckBox1.Checked = True
        window.Button1.PerformClick()
    End Sub

End Module
