Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading
Imports Virtual_Cash_Drawer

''' <summary>
''' The Virtual Cash Drawer (001). What comes in through a port goes through the program started
''' by stubs/serial/start-drawer; the rest runs on Form1 in this process.
''' </summary>
Module DrawerTests
    Const ModelKey As String = "software\NORVORA\Model"
    Const CashDrawerKey As String = "software\NORVORA\CashDrawer"

    ''' <summary>The program started by the README's command, in a folder of its own.</summary>
    Private Class StartedDrawer
        Implements IDisposable
        Public ReadOnly Folder As String = NewFolder()
        Private ReadOnly command As Process

        Sub New(ByVal partner102 As String, ByVal partner103 As String)
            Dim start As New ProcessStartInfo("bash", """" & Bin & "../stubs/serial/start-drawer"" " & partner102 & " " & partner103)
            start.UseShellExecute = False
            start.WorkingDirectory = Folder
            start.EnvironmentVariables("INPOUT32_PORTS") = Folder & "/inpout32.ports"
            start.EnvironmentVariables("INPOUT32_LOG") = Folder & "/out.log"
            start.EnvironmentVariables("PTYMODEM_LOG") = Folder & "/rts.log"
            command = Process.Start(start)
            ' The polls map the port file once the ports are open.
            Try
                WaitUntil(Function() File.Exists(Folder & "/inpout32.ports"), "the drawer program's start")
            Catch
                Dispose()
                Throw
            End Try
        End Sub

        Sub Write(ByVal partner As String, ByVal ParamArray bytes As Byte())
            Using port As New FileStream(Path.Combine(Folder, partner), FileMode.Open, FileAccess.Write)
                port.Write(bytes, 0, bytes.Length)
            End Using
        End Sub

        Function Pulses() As List(Of String)
            Return ReportLines(Folder & "/out.log")
        End Function

        Function Rts() As List(Of String)
            Return ReportLines(Folder & "/rts.log")
        End Function

        Sub Dispose() Implements IDisposable.Dispose
            Run("kill", "-TERM " & command.Id, Folder).WaitForExit()
            command.WaitForExit()
        End Sub
    End Class

    Friend Sub SetPort(ByVal portsFile As String, ByVal address As Integer, ByVal value As Byte)
        Using ports As New FileStream(portsFile, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite)
            ports.Seek(address, SeekOrigin.Begin)
            ports.WriteByte(value)
        End Using
    End Sub

    Private Sub SetDrawerSettings(ByVal model As String, ByVal separateStatus As String)
        SetValue(ModelKey, "model", model)
        SetValue(CashDrawerKey, "pulsewidth", 1)
        SetValue(CashDrawerKey, "SeparateStatus", separateStatus)
    End Sub

    Public Sub BellOnCom102PulsesDrawer1AndEscapeBellDrawer2()
        SetDrawerSettings("680", "no")
        Using drawer As New StartedDrawer("COM1", "COM2")
            drawer.Write("COM1", 7)
            WaitUntil(Function() InOrder(drawer.Pulses(), 0, "Out32 048C 04", "Out32 048C 00"), "drawer 1's pulse")
            Dim mark As Integer = drawer.Pulses().Count
            drawer.Write("COM1", 27, 7)
            WaitUntil(Function() InOrder(drawer.Pulses(), mark, "Out32 048C 08", "Out32 048C 00"), "drawer 2's pulse")
            ' ESC and BEL in two reads.
            drawer.Write("COM1", 27)
            Thread.Sleep(300)
            drawer.Write("COM1", 7)
            WaitUntil(Function() InOrder(drawer.Pulses(), mark + 2, "Out32 048C 08", "Out32 048C 00"), "drawer 2's pulse from a split ESC BEL")
            Check(Not drawer.Pulses().Skip(mark).Contains("Out32 048C 04"), "ESC BEL pulsed drawer 1 too")
        End Using
    End Sub

    Public Sub BellOnCom103PulsesDrawer2WhileCom102IsMissing()
        SetDrawerSettings("680", "no")
        Using drawer As New StartedDrawer("-", "COM2")
            drawer.Write("COM2", 7)
            WaitUntil(Function() InOrder(drawer.Pulses(), 0, "Out32 048C 08", "Out32 048C 00"), "drawer 2's pulse")
        End Using
    End Sub

    Public Sub SensorBitMovesRtsOnBothPorts()
        SetDrawerSettings("680", "no")
        Using drawer As New StartedDrawer("COM1", "COM2")
            SetPort(drawer.Folder & "/inpout32.ports", &H48C, &H40)
            WaitUntil(Function() InOrder(drawer.Rts(), 0, "COM102 RTS on") AndAlso InOrder(drawer.Rts(), 0, "COM103 RTS on"), "RTS asserted for closed drawers")
            SetPort(drawer.Folder & "/inpout32.ports", &H48C, 0)
            WaitUntil(Function() InOrder(drawer.Rts(), 0, "COM102 RTS on", "COM102 RTS off") AndAlso InOrder(drawer.Rts(), 0, "COM103 RTS on", "COM103 RTS off"), "RTS deasserted for open drawers")
        End Using
    End Sub

    Private shownForm As Form1
    Private portPairs As New List(Of Process)

    ''' <summary>Form1 shown in this process, in a folder where COM102 and COM103 are linked.</summary>
    Private Function ShownDrawerForm() As Form1
        If shownForm IsNot Nothing Then Return shownForm
        Dim folder As String = NewFolder()
        For Each port As String In {"COM102", "COM103"}
            portPairs.Add(Run("socat", "pty,link=" & port & ",raw,echo=0 pty,link=P" & port & ",raw,echo=0", folder))
            WaitUntil(Function() File.Exists(Path.Combine(folder, port)), port)
        Next
        SetDrawerSettings("680", "no")
        SetValue(CashDrawerKey, "pulsewidth", 4)
        Dim started As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        shownForm = New Form1
        shownForm.Show()
        Application.DoEvents()
        Environment.CurrentDirectory = started
        Return shownForm
    End Function

    Public Sub StartShowsPulseWidthAndModelAndOpensBothPorts()
        Dim form As Form1 = ShownDrawerForm()
        Equal("200|680|com102 is open|com103 is open|", form.TextBox1.Text.Replace(vbNewLine, "|"), "the start's lines")
        Check(form.SerialPort102.IsOpen AndAlso form.SerialPort103.IsOpen, "both ports open")
    End Sub

    ''' <summary>
    ''' Through the form's own polls: each drawer's sensor bit sets its port's RTS (closed), and a
    ''' clear bit clears it (open).
    ''' </summary>
    Public Sub EachModelReadsItsDrawerSensors()
        Dim form As Form1 = ShownDrawerForm()
        Dim portsFile As String = Environment.GetEnvironmentVariable("INPOUT32_PORTS")
        ' model, SeparateStatus, sensor port, drawer 1's bit, drawer 2's bit
        For Each test As Object() In {
                New Object() {"560", "no", &H404A, &H10, &H10},
                New Object() {"580", "no", &H4B8, &H10, &H10},
                New Object() {"650", "no", &H281, &H1, &H2},
                New Object() {"680", "no", &H48C, &H40, &H40},
                New Object() {"225", "no", &H48C, &H40, &H40},
                New Object() {"225", "yes", &H48C, &H40, &H80}}
            Dim name As String = test(0) & " SeparateStatus " & test(1) & ", sensor "
            SetValue(CashDrawerKey, "SeparateStatus", test(1))
            form.model = test(0)
            For Each sensor As Integer In {test(3), test(4), 0}
                SetPort(portsFile, test(2), sensor)
                Dim closed1 As Boolean = (sensor = test(3)), closed2 As Boolean = (sensor = test(4))
                WaitUntil(Function() form.SerialPort102.RtsEnable = closed1 AndAlso form.SerialPort103.RtsEnable = closed2, name & Hex(sensor) & ": RTS " & closed1 & " " & closed2)
            Next
        Next
        ' Bit 7 is read with Super I/O pin 6 switched to an input, and switched back after.
        Check(InOrder(ReportLines(Environment.GetEnvironmentVariable("INPOUT32_LOG")), 0,
                      "Out32 004E E5", "Out32 004F 09", "Out32 004E AA", "Out32 004E E5", "Out32 004F 49", "Out32 004E AA"), "the pin-6 switch around the read")
        SetValue(CashDrawerKey, "SeparateStatus", "no")
        form.model = "680"
    End Sub

    ''' <summary>Each model's pulse on its own ports; 225 takes 680's path.</summary>
    Public Sub EachModelPulsesItsDrawers()
        Dim form As New Form1
        Dim report As String = Environment.GetEnvironmentVariable("INPOUT32_LOG")
        For Each test As Object() In {
                New Object() {"560", 1, "Out32 404D 6F", "Out32 404D EF"},
                New Object() {"560", 2, "Out32 404D AF", "Out32 404D EF"},
                New Object() {"580", 1, "Out32 04B8 00", "Out32 04B8 04", "Out32 04B8 00"},
                New Object() {"580", 2, "Out32 04B8 00", "Out32 04B8 02", "Out32 04B8 00"},
                New Object() {"650", 1, "Out32 0280 EF", "Out32 0280 FF"},
                New Object() {"650", 2, "Out32 0280 DF", "Out32 0280 FF"}}
            SetPort(Environment.GetEnvironmentVariable("INPOUT32_PORTS"), &H404D, &HFF)
            Dim mark As Integer = ReportLines(report).Count
            form.model = test(0)
            If test(1) = 1 Then form.OpenDrawer1() Else form.OpenDrawer2()
            Check(InOrder(ReportLines(report), mark, test.Skip(2).Cast(Of String)().ToArray()), test(0) & " drawer " & test(1) & "'s pulse")
        Next
    End Sub

    Public Sub OpenOneButtonPulsesDrawer1()
        Dim form As New Form1
        Dim report As String = Environment.GetEnvironmentVariable("INPOUT32_LOG")
        Dim mark As Integer = ReportLines(report).Count
        form.model = "680"
        GetType(Button).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.Button1, New Object() {EventArgs.Empty})
        Check(InOrder(ReportLines(report), mark, "Out32 048C 04", "Out32 048C 00"), "drawer 1's pulse")
    End Sub

    Public Sub ClosingClosesThePorts()
        Dim form As Form1 = ShownDrawerForm()
        form.Close()
        Check(Not form.SerialPort102.IsOpen AndAlso Not form.SerialPort103.IsOpen, "both ports closed")
        For Each pair As Process In portPairs
            pair.Kill()
        Next
    End Sub

End Module
