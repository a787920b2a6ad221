' Rebuilds the virtual serial port setup at startup. The shared main reads an activation key,
' activates and initializes the VSPE API, stops emulation, and loads vspe.vspe if it exists. It
' then reads each Pair device back into vcom slots, where each slot is tied to one fixed partner
' port from 100 to 105. SaveIt destroys every device, recreates them from vcom, saves the
' configuration, starts emulation and launches helper programs for the slots in use. Any failing
' step goes through ErrorBox, which ends the process.
Imports VSPELib

Public Class Form1

    ''' <summary>
    ''' Holds port names two per Pair device in enumeration order, first the user port and then its
    ''' fixed partner, so each partner sits right after its user port.
    ''' </summary>
    Public vPorts As New ArrayList
    Public VSPE As New VSPEApiClass
    Public result As Boolean
    Public DeviceId As Integer
    Dim Path As String = Application.StartupPath & "\"
    Public smsr As Boolean = False
    Public i As Integer
    Private activationkey As String = "    "
    Dim MapperFlag As Boolean = False
    Public pulsewidth As Integer
    Private keytext As String
    Public place As Integer

    Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer. 
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Slots 1 to 6 hold the user port number paired with partners 102, 103, 100, 101, 104 and 105
    ''' in turn; zero means no pair.
    ''' </summary>
    Public vcom(7) As Integer

    Public Shared Sub main()
        Dim sPort As String
        Dim bIsInUse As Int32, Types As Int32, lastPort As Integer
        Dim i As Integer
        ' A Program Files (x86) folder is taken as a 64-bit system, which selects the matching key
        ' file beside the executable.
        If IO.Directory.Exists("c:\Program Files (x86)") Then
            Form1.keytext = Form1.Path & "vspe_api_64_key.txt"
        Else
            Form1.keytext = Form1.Path & "vspe_api_32_key.txt"
        End If

        Dim objReader As New System.IO.StreamReader(Form1.keytext)

        Form1.activationkey = objReader.ReadLine
        objReader.Close()

        Form1.result = Form1.VSPE.vspe_activate(Form1.activationkey)
        If Not Form1.result Then Form1.ErrorBox("ERROR Activating")


        Form1.result = Form1.VSPE.vspe_initialize
        If Not Form1.result Then Form1.ErrorBox("ERROR Initializing")

        Form1.result = Form1.VSPE.vspe_stopEmulation
        If Not Form1.result Then Form1.ErrorBox("ERROR Stopping Emulation" & vbCrLf & "Com Port Could be in Use")

        'load vspe configuration
        If System.IO.File.Exists(Form1.Path & "vspe.vspe") Then
            Form1.result = Form1.VSPE.vspe_loadConfiguration(Form1.Path & "vspe.vspe")
        End If

        'how many ports are there?
        Form1.vPorts.Clear()
        sPort = ""
        For i = 0 To (Form1.VSPE.vspe_getDevicesCount() - 1)
            Form1.DeviceId = Form1.VSPE.vspe_getDeviceIdByIdx(i)
            ' Form1.Name receives the device type name, which the Select then tests.
            Form1.VSPE.vspe_getDeviceInfo(Form1.DeviceId, Form1.Name, sPort, bIsInUse, Types)
            Select Case Form1.Name
                Case "Pair"
                    ' For sPort "5;102;0", IndexOf gives 1, so the first Mid yields "COM5"; the
                    ' second starts at position 3 and takes 5 - 1 - 1 = 3 characters, yielding
                    ' "COM102".
                    Form1.vPorts.Add("COM" & Mid(sPort, 1, sPort.IndexOf(";")))
                    Form1.vPorts.Add("COM" & Mid(sPort, sPort.IndexOf(";") + 2, sPort.LastIndexOf(";") - sPort.IndexOf(";") - 1))
                Case "Mapper"
                    Form1.MapperFlag = True
            End Select
        Next
        For i = 1 To 6
            Form1.vcom(i) = 0
        Next i
        ' Stepping back two at a time lands on each pair's partner port, with the user port one
        ' index lower; Mid from position 4 drops the COM prefix before Val, so COM5 beside COM102
        ' sets vcom(1) to 5.
        For lastPort = (Form1.vPorts.Count - 1) To 0 Step -2
            Select Case Form1.vPorts(lastPort)
                Case "COM102"
                    Form1.vcom(1) = Val(Mid(Form1.vPorts(lastPort - 1), 4))
                Case "COM103"
                    Form1.vcom(2) = Val(Mid(Form1.vPorts(lastPort - 1), 4))
                Case "COM100"
                    Form1.vcom(3) = Val(Mid(Form1.vPorts(lastPort - 1), 4))
                Case "COM101"
                    Form1.vcom(4) = Val(Mid(Form1.vPorts(lastPort - 1), 4))
                Case "COM104"
                    Form1.vcom(5) = Val(Mid(Form1.vPorts(lastPort - 1), 4))
                Case "COM105"
                    Form1.vcom(6) = Val(Mid(Form1.vPorts(lastPort - 1), 4))
            End Select
        Next
        ' A Mapper only exists when SaveIt joined MSR and iButton on one port, so slot 6 takes
        ' slot 5's port and SaveIt rebuilds the connector, pair and mapper.
        If Form1.MapperFlag Then Form1.vcom(6) = Form1.vcom(5)


        'Call within sub main()
        Form1.SaveIt()
    End Sub
    Private Sub SaveIt()

        'remove devices
        result = VSPE.vspe_destroyAllDevices
        If Not result Then ErrorBox("ERROR Removing Devices")

        If vcom(1) <> 0 Then CreatePair(vcom(1).ToString + ";102;0")
        If vcom(2) <> 0 Then CreatePair(vcom(2).ToString + ";103;0")
        If vcom(3) <> 0 Then CreatePair(vcom(3).ToString + ";100;0")
        If vcom(4) <> 0 Then CreatePair(vcom(4).ToString + ";101;0")

        ' Different slots 5 and 6 get ordinary pairs, one for each nonzero slot; equal nonzero
        ' slots are handled by the next block, and both zero creates nothing.
        If vcom(5) <> vcom(6) Then
            If vcom(5) <> 0 Then CreatePair(vcom(5).ToString + ";104;0")
            If vcom(6) <> 0 Then CreatePair(vcom(6).ToString + ";105;0")
        End If
        ' A shared port gets a connector on 105, the user port paired with 104, and a mapper
        ' joining 105 to 104.
        If vcom(5) <> 0 And vcom(5) = vcom(6) Then
            CreateConnector("105;0")
            CreatePair(vcom(5).ToString + ";104;0")
            CreateMapper("105;104")
        End If

        'save vspe.vspe configuration for use in load
        result = VSPE.vspe_saveConfiguration(Path & "vspe.vspe")
        If Not result Then ErrorBox("ERROR Saving Configuration")


        'start emulation
        result = VSPE.vspe_startEmulation
        If Not result Then ErrorBox("ERROR Starting Emulation")

        ' If there is an Msr - start the process
        If vcom(5) <> 0 Or vcom(6) <> 0 Then
            StartMSRiButton()
        End If
        If vcom(1) <> 0 Or vcom(2) <> 0 Then
            System.Diagnostics.Process.Start(Path & "NORVORA Virtual Cash Drawer.exe")
        End If
    End Sub
    Private Sub CreatePair(ByVal DeviceData As String)
        ' A createDevice result of 0 is treated as failure.
        If VSPE.vspe_createDevice("Pair", DeviceData) = 0 Then ErrorBox("ERROR Creating Port")
    End Sub
    Private Sub CreateMapper(ByVal DeviceData As String)
        If VSPE.vspe_createDevice("Mapper", DeviceData) = 0 Then ErrorBox("ERROR Creating Port")
    End Sub
    Private Sub CreateConnector(ByVal DeviceData As String)
        If VSPE.vspe_createDevice("Connector", DeviceData) = 0 Then ErrorBox("ERROR Creating Port")
    End Sub
    ''' <summary>
    ''' End stops the whole process after the message, so no later step of main or SaveIt runs after
    ''' an error.
    ''' </summary>
    Private Sub ErrorBox(ByVal sError As String)
        MsgBox(sError)
        End
    End Sub
    Private Sub StartMSRiButton()
        System.Diagnostics.Process.Start(Path & "\NORVORA Serial MSR-iButton.exe")
    End Sub

End Class
