' Configures virtual serial port pairs through the VSPELib emulation API and restarts two helper
' programs that use those ports. The shared main routine stops the helpers, activates and
' initializes the API, loads the saved device configuration, and turns each Pair device back into
' a COM number in vcom slots 1 to 6 and their labels before showing the form. The form edits those
' slots and several text settings through Form2 and Form3. saveit then rebuilds every device from
' vcom, saves and starts emulation, stores the settings, relaunches the helpers and ends the
' process.
Imports System.Runtime.InteropServices
Imports VSPELib
Imports System.Threading
Imports System.IO
Imports Microsoft.Win32

Public Class Form1
    Public Version As String = "  v2.1"
    ''' <summary>
    ''' main works on the default Form1 instance, so every field and label set here belongs to the
    ''' same instance that Application.Run shows later.
    ''' </summary>
    <STAThread()> _
    Shared Sub main()

        Try
            ' Both helpers are killed before the API is touched. Exceptions are swallowed, so a
            ' process that exits during the kill does not stop startup.
            Form1.StopMSRiButton()
        Catch ex As Exception
        End Try

        Try
            Form1.StopVirtualCashDrawer()
        Catch ex As Exception
        End Try


        ' CreateSubKey opens the key, or creates it if missing. A missing value reads as the empty
        ' default, which sends control to GetData.
        Dim ModelRegKey As RegistryKey
        Try
            'Create or get an existing subkey
            ModelRegKey = Registry.CurrentUser.CreateSubKey("software\NORVORA\Model")
            'Read a value As a string
            Form1.model = ModelRegKey.GetValue("model", "")
            'Close registry key
            ModelRegKey.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        If Form1.model = "" Then
            GetData()
        End If


        ' That folder only exists on 64-bit Windows, so it picks which key file to read. Only the
        ' first line is used as the activation key.
        If IO.Directory.Exists("c:\Program Files (x86)") Then
            Form1.keytext = Form1.Path & "vspe_api_64_key.txt"
        Else
            Form1.keytext = Form1.Path & "vspe_api_32_key.txt"
        End If

        Dim objReader As StreamReader = New StreamReader(Form1.keytext)
        Form1.activationkey = objReader.ReadLine
        objReader.Close()

        ' Activate, initialize and stop run in this order. A False from any of them ends the
        ' process through ErrorBox.
        Form1.result = Form1.VSPE.vspe_activate(Form1.activationkey)
        If Form1.result = False Then Form1.ErrorBox("ERROR Activating")

        Form1.result = Form1.VSPE.vspe_initialize()
        If Form1.result = False Then Form1.ErrorBox("ERROR Initializing")

        Form1.result = Form1.VSPE.vspe_stopEmulation()
        If Form1.result = False Then Form1.ErrorBox("ERROR Stopping Emulation" & vbCrLf & "Com Port Could be in Use")

        ' Without a saved file the device list is empty, every slot stays 0 and every label keeps
        ' its designer text.
        If File.Exists(Form1.Path & "vspe.vspe") = True Then
            Form1.result = Form1.VSPE.vspe_loadConfiguration(Form1.Path & "vspe.vspe")
        End If

        Form1.vPorts.Clear()
        Dim sPort As String = ""
        Dim bIsInUse, Types As Integer
        ' Each Pair adds two entries in order, the user port and then the fixed port, so vPorts
        ' always holds an even count. A Mapper adds nothing and only sets the flag.
        For i As Integer = 0 To Form1.VSPE.vspe_getDevicesCount() - 1
            Form1.DeviceId = Form1.VSPE.vspe_getDeviceIdByIdx(i)
            Form1.VSPE.vspe_getDeviceInfo(Form1.DeviceId, Form1.Name, sPort, bIsInUse, Types)
            Select Case Form1.Name
                Case "Pair"
                    ' sPort starts with the two port numbers as "a;b;..." and Mid is 1-based. For
                    ' "5;102;0", IndexOf is 1, so Mid(sPort, 1, 1) gives "COM5". The next line
                    ' reads 3 characters from position 3 and gives "COM102".
                    Form1.vPorts.Add("COM" & Mid(sPort, 1, sPort.IndexOf(";")))
                    Form1.vPorts.Add("COM" & Mid(sPort, sPort.IndexOf(";") + 2, sPort.LastIndexOf(";") - sPort.IndexOf(";") - 1))

                Case "Mapper"
                    Form1.MapperFlag = True
            End Select
        Next i

        ' Slots are cleared so that a pair missing from the loaded configuration reads as 0, which
        ' saveit treats as "create nothing".
        For i As Integer = 1 To 6
            Form1.vcom(i) = 0
        Next

        ' Stepping back by 2 lands on the fixed port of each pair, and i - 1 is its user port.
        ' With vPorts ("COM7", "COM104"), i is 1, Mid("COM7", 4) gives "7", and vcom(5) becomes 7.
        For i As Integer = Form1.vPorts.Count - 1 To 0 Step -2
            Select Case Form1.vPorts(i)
                Case "COM102"
                    Form1.vcom(1) = Val(Mid(Form1.vPorts(i - 1), 4))
                    Form1.Label9.Text = Form1.vPorts(i - 1)

                Case "COM103"
                    Form1.vcom(2) = Val(Mid(Form1.vPorts(i - 1), 4))
                    Form1.Label10.Text = Form1.vPorts(i - 1)

                Case "COM100"
                    Form1.vcom(3) = Val(Mid(Form1.vPorts(i - 1), 4))
                    Form1.Label12.Text = Form1.vPorts(i - 1)

                Case "COM101"
                    Form1.vcom(4) = Val(Mid(Form1.vPorts(i - 1), 4))
                    Form1.Label13.Text = Form1.vPorts(i - 1)

                Case "COM104"
                    Form1.vcom(5) = Val(Mid(Form1.vPorts(i - 1), 4))
                    Form1.Label14.Text = Form1.vPorts(i - 1)

                Case "COM105"
                    Form1.vcom(6) = Val(Mid(Form1.vPorts(i - 1), 4))
                    Form1.Label15.Text = Form1.vPorts(i - 1)

            End Select

        Next

        ' A Mapper only exists when saveit joined MSR and iButton on one port, so the iButton
        ' slot and label take the MSR port.
        If Form1.MapperFlag = True Then
            ' The flag is reset so that later reads of the shared default instance do not see a
            ' stale Mapper.
            Form1.MapperFlag = False
            Form1.vcom(6) = Form1.vcom(5)
            Form1.Label15.Text = Form1.Label14.Text
        End If

        Form2.MakeKeyBoard()

        ' readit turns any read failure into an empty box.
        Form1.TextBox1.Text = Form1.readit("Track Separator")
        Form1.TextBox6.Text = Form1.readit("MSR Preamble")
        Form1.TextBox5.Text = Form1.readit("MSR Postamble")
        Form1.TextBox2.Text = Form1.readit("iButton Preamble")
        Form1.TextBox3.Text = Form1.readit("iButton Postamble")
        Form1.TextBox4.Text = Form1.readit("iButton Liftoff")

        'set separate status checkbox
        Dim CDRegKey As RegistryKey = Registry.CurrentUser.CreateSubKey("software\NORVORA\CashDrawer")
        ' A missing value reads as "no", and any stored text other than "no" checks the box.
        If CDRegKey.GetValue("SeparateStatus", "no") = "no" Then
            Form1.CheckBox1.Checked = False
        Else
            Form1.CheckBox1.Checked = True
        End If
        CDRegKey.Close()

        ' With a "startup" argument the stored setup is applied without showing the form. saveit
        ' ends the process, so Return is only a guard.
        For i As Integer = 0 To Form1.CommandLineArgs.Count - 1
            If Form1.CommandLineArgs(i) = "startup" Then
                Form1.saveit()
                Return
            End If
        Next


        Try
            Application.Run(Form1)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Holds port names in pairs as built by main, for example ("COM5", "COM102").
    ''' </summary>
    Public vPorts As New ArrayList
    Public VSPE As New VSPEApiClass
    Public result As Boolean
    Public DeviceId As Integer

    ''' <summary>
    ''' Ends in a backslash, so file names are appended directly.
    ''' </summary>
    Dim Path As String = Application.StartupPath & "\"
    Public smsr As Boolean = False
    Public i As Integer
    Dim activationkey As String = "    "
    Dim MapperFlag As Boolean = False
    ''' <summary>
    ''' Counted in 50 ms units, and 0 is always raised to 1 before use or storage.
    ''' </summary>
    Public pulsewidth As Integer
    Dim keytext As String
    ''' <summary>
    ''' Slot number 1 to 6, the same numbering as vcom, for the port entry opened in Form3.
    ''' </summary>
    Public place As Integer
    ''' <summary>
    ''' Indexes 1 to 6 are used. 1 and 2 pair with 102 and 103, 3 and 4 with 100 and 101, 5 with 104
    ''' and 6 with 105. A 0 means the slot has no port.
    ''' </summary>
    Public vcom(7) As Integer
    Dim model As String = ""
    Dim CommandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs


    ''' <summary>
    ''' A missing pulsewidth value reads as 0 and is shown as 1. A stored 3 shows as "150ms".
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        End If

        'set version number in title bar
        Me.Text += Version

        Dim CDRegKey As RegistryKey = Registry.CurrentUser.CreateSubKey("software\NORVORA\CashDrawer")
        pulsewidth = CDRegKey.GetValue("pulsewidth")
        If pulsewidth = 0 Then
            pulsewidth = 1
        End If
        ' close the key, until next time
        CDRegKey.Close()
        Label11.Text = CStr(pulsewidth * 50) & "ms"

    End Sub

    ''' <summary>
    ''' Wraps RegRead so that any exception yields an empty string instead of stopping the caller.
    ''' </summary>
    Function readit(ByVal key As String) As String
        Try
            readit = RegRead(key)
        Catch ex As Exception
            readit = ""
        End Try
    End Function


    ''' <summary>
    ''' The label is painted through DoEvents before the blocking API calls. All devices are
    ''' destroyed and then recreated from vcom, so the saved file always matches the slots.
    ''' </summary>
    Sub saveit()
        Label6.Show()
        Label6.BringToFront()
        Label6.Text = "Configuring Ports"
        Application.DoEvents()

        result = VSPE.vspe_destroyAllDevices()
        If result = False Then ErrorBox("ERROR Removing Devices")

        If Me.vcom(1) <> 0 Then CreatePair(Me.vcom(1).ToString & ";102;0")
        If Me.vcom(2) <> 0 Then CreatePair(Me.vcom(2).ToString & ";103;0")
        If Me.vcom(3) <> 0 Then CreatePair(Me.vcom(3).ToString & ";100;0")
        If Me.vcom(4) <> 0 Then CreatePair(Me.vcom(4).ToString & ";101;0")

        ' Different MSR and iButton ports get separate pairs, and a 0 slot is skipped. If both are
        ' 0, neither this block nor the next one creates anything.
        If Me.vcom(5) <> Me.vcom(6) Then
            If Me.vcom(5) <> 0 Then CreatePair(Me.vcom(5).ToString & ";104;0")
            If Me.vcom(6) <> 0 Then CreatePair(Me.vcom(6).ToString & ";105;0")
        End If

        ' A shared port gets a connector on 105, a single pair on 104 and a mapper between 105 and
        ' 104. That is why main then finds only a 104 pair plus a Mapper.
        If Me.vcom(5) <> 0 And Me.vcom(5) = Me.vcom(6) Then
            CreateConnector("105;0")
            CreatePair(Me.vcom(5).ToString & ";104;0")
            CreateMapper("105;104")
        End If

        ' The configuration is saved before emulation starts, and main reloads this file on the
        ' next run.
        result = VSPE.vspe_saveConfiguration(Path & "vspe.vspe")
        If result = False Then ErrorBox("ERROR Saving Configuration")

        result = VSPE.vspe_startEmulation()
        If result = False Then ErrorBox("ERROR Starting Emulation")

        ' The MSR-iButton helper is started whenever either of its slots has a port.
        If Me.vcom(5) <> 0 Or Me.vcom(6) <> 0 Then Me.StartMSRiButton()

        RegWrite("track separator", TextBox1.Text)
        RegWrite("msr preamble", TextBox6.Text)
        RegWrite("msr postamble", TextBox5.Text)
        RegWrite("ibutton preamble", TextBox2.Text)
        RegWrite("ibutton postamble", TextBox3.Text)
        RegWrite("ibutton liftoff", TextBox4.Text)


        ' pulsewidth is raised from 0 to 1 here too, so a stored 0 never survives a save.
        Dim CDRegKey As RegistryKey = Registry.CurrentUser.CreateSubKey("software\NORVORA\CashDrawer")
        If pulsewidth = 0 Then
            pulsewidth = 1
        End If
        CDRegKey.SetValue("pulsewidth", pulsewidth)

        'save separate status settings
        If CheckBox1.Checked = True Then
            CDRegKey.SetValue("SeparateStatus", "yes")
        Else
            CDRegKey.SetValue("SeparateStatus", "no")
        End If

        CDRegKey.Close()

        ' The cash drawer helper is started only when slot 1 or 2 is set. The End that follows
        ' stops the whole process, so every path through saveit closes the program.
        If Me.vcom(1) <> 0 Or Me.vcom(2) <> 0 Then
            System.Diagnostics.Process.Start(Path & "NORVORA Virtual Cash Drawer.exe")
        End If
        End
    End Sub

    ''' <summary>
    ''' createDevice returns 0 on failure, and any failure ends the process, so a partly built set
    ''' of devices is never saved.
    ''' </summary>
    Private Sub CreatePair(ByVal DeviceData As String)
        If VSPE.vspe_createDevice("Pair", DeviceData) = 0 Then ErrorBox("ERROR Creating Port")
    End Sub

    Private Sub CreateMapper(ByVal DeviceData As String)
        If VSPE.vspe_createDevice("Mapper", DeviceData) = 0 Then ErrorBox("ERROR Creating Port")
    End Sub
    Private Sub CreateConnector(ByVal DeviceData As String)
        If VSPE.vspe_createDevice("Connector", DeviceData) = 0 Then ErrorBox("ERROR Creating Port")
    End Sub

    ''' <summary>
    ''' End stops the process at once, so every error reported here is fatal to main and saveit.
    ''' </summary>
    Private Sub ErrorBox(ByVal sError As String)
        MsgBox(sError)
        End
    End Sub

    ''' <summary>
    ''' Blocks the calling thread, including the UI thread when called from the form, for ms
    ''' milliseconds.
    ''' </summary>
    Sub Wait(ByVal ms As Object)
        System.Threading.Thread.Sleep(ms)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        saveit()
    End Sub

    Private Sub StartMSRiButton()
        System.Diagnostics.Process.Start(Path & "\NORVORA Serial MSR-iButton.exe")
    End Sub

    ''' <summary>
    ''' Every matching process is killed, then the loop pumps messages until the name no longer
    ''' appears, so the caller continues only after the helper has gone.
    ''' </summary>
    Private Sub StopMSRiButton()
        If Process.GetProcessesByName("NORVORA Serial MSR-iButton").Length <> 0 Then
            Dim ptarget As Process
            For Each ptarget In Process.GetProcessesByName("NORVORA Serial MSR-iButton")
                ptarget.Kill()
            Next
            While Process.GetProcessesByName("NORVORA Serial MSR-iButton").Length <> 0
                Application.DoEvents()
            End While
        End If
    End Sub

    Private Sub StopVirtualCashDrawer()
        If Process.GetProcessesByName("NORVORA Virtual Cash Drawer").Length <> 0 Then
            Dim ptarget As Process
            For Each ptarget In Process.GetProcessesByName("NORVORA Virtual Cash Drawer")
                ptarget.Kill()
            Next
            While Process.GetProcessesByName("NORVORA Virtual Cash Drawer").Length <> 0
                Application.DoEvents()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Form1 is disabled while Form2 edits the text. btn tells Form2 which field the edit belongs
    ''' to: 2 is the track separator, 7 and 6 are the MSR preamble and postamble, and 3, 4 and 5 are
    ''' the iButton texts.
    ''' </summary>
    Sub ShowEdit(ByVal ShowData, ByVal MSRAdvancef, ByVal heading, ByVal btn)
        Me.Enabled = False
        Form2.Lb1.Text = heading
        Form2.tb1.Text = ShowData
        Form2.tb1.SelectionStart = 0
        ' A length past the end is clamped by the TextBox, so this selects all text up to 99
        ' characters.
        Form2.tb1.SelectionLength = 99
        Form2.DrawTextUpper()
        Form2.Show()
        Form2.BringToFront()
        Application.DoEvents()
        Form2.BtnNumber = btn
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ShowEdit(TextBox1.Text, True, "Serial MSR Track Seperator", 2)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ShowEdit(TextBox6.Text, True, "Serial MSR Preamble", 7)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ShowEdit(TextBox5.Text, True, "Serial MSR Postamble", 6)
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ShowEdit(TextBox2.Text, True, "Serial iButton Preamble", 3)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ShowEdit(TextBox3.Text, True, "Serial iButton Postamble", 4)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ShowEdit(TextBox4.Text, True, "Serial iButton Liftoff", 5)
    End Sub


    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' Buttons 8, 9 and 11 to 14 set place to 1 through 6 and open Form3 with the "COM" prefix
        ' filled in.
        place = 1
        Form3.TextBox1.Text = "COM"
        Form3.Show()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        place = 2
        Form3.TextBox1.Text = "COM"
        Form3.Show()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Form4.Show()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        place = 3
        Form3.TextBox1.Text = "COM"
        Form3.Show()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        place = 4
        Form3.TextBox1.Text = "COM"
        Form3.Show()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        place = 5
        Form3.TextBox1.Text = "COM"
        Form3.Show()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        place = 6
        Form3.TextBox1.Text = "COM"
        Form3.Show()
    End Sub


    ''' <summary>
    ''' Brings the window forward once by its title, then disposes the timer so it never fires
    ''' again. A missing window throws, and that exception is ignored.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            AppActivate(Me.Text)
        Catch ex As Exception
        End Try
        Timer1.Dispose()

    End Sub


    ''' <summary>
    ''' Closing the window always applies and saves the setup, and saveit's End then ends the
    ''' program.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        saveit()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

End Class
