' Runs a hidden form that links two serial ports to cash drawer hardware through direct I/O port
' reads and writes. On load it reads the model and a pulse width from the current user's registry,
' opens COM102 and COM103, and starts two 500 ms polling timers. A BEL byte (7) arriving on a port
' pulses a drawer through model-specific port writes. Each timer tick reads a drawer's sensor bit
' and reports it on that port's RTS line. The shared model string picks every hardware branch, so
' an empty or unlisted model makes the open and status methods do nothing.
Imports System.Threading

Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Inp and Outp read and write one I/O port address; every hardware access in this class goes
    ''' through these two.
    ''' </summary>
    Declare Function Inp Lib "inpout32.dll" Alias "Inp32" (ByVal PortAddress As Integer) As Integer
    Declare Sub Outp Lib "inpout32.dll" Alias "Out32" (ByVal PortAddress As Integer, ByVal Value As Integer)


    ''' <summary>
    ''' The timer fields keep both polling timers referenced for the form's lifetime; their
    ''' callbacks run on thread pool threads, not the UI thread.
    ''' </summary>
    Dim Timer1 As Timer
    Dim Timer1Delegate As TimerCallback

    Dim Timer2 As Timer
    Dim Timer2Delegate As TimerCallback

    Public model As String
    Public Biosrev As String
    Public lineread As String
    ''' <summary>
    ''' Last102 holds the last byte seen on COM102 and persists across DataReceived calls, so an ESC
    ''' ending one read still pairs with a BEL starting the next.
    ''' </summary>
    Public Last102 As Integer
    Public Last103 As Integer

    Dim contents As String = ""
    Public pulsewidth As Integer

    ''' <summary>
    ''' Port pair used only by MakePin6input and MakePin6GND: values written to addr come before
    ''' each read or write at dataport.
    ''' </summary>
    Public Const addr As Byte = &H4E
    Public Const dataport As Byte = &H4F

    Public Din As Byte = 0
    ''' <summary>
    ''' savebits is overwritten by a fresh read in each MakePin6 method before it is used.
    ''' </summary>
    Dim savebits As Byte

    Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SerialPort102.Close()
        SerialPort103.Close()

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The form is hidden from the start; TextBox1 still collects the startup log lines.
        Me.Visible = False

        ' StartUp must run before the timers are created below, because every status and open
        ' method branches on model.
        StartUp()
        Dim keypulsewidth As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens or creates the key, so a missing value gives the default 1 and a 50
        ' ms pulse; a stored 3 gives 150 ms, the Sleep between drive and release writes.
        keypulsewidth = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("software\NORVORA\CashDrawer")
        pulsewidth = keypulsewidth.GetValue("pulsewidth", 1) * 50

        TextBox1.Text = TextBox1.Text & pulsewidth & vbNewLine
        keypulsewidth.Close()
        TextBox1.Text = TextBox1.Text & model & vbNewLine

        ' A port that fails to open is skipped silently; the Set102 and Set103 methods check
        ' IsOpen, so status updates for it are dropped.
        Try
            SerialPort102.PortName = "COM102"
            SerialPort102.Open()
            TextBox1.Text = TextBox1.Text & "com102 is open" & vbNewLine
        Catch ex As Exception

        End Try

        Try
            SerialPort103.PortName = "COM103"
            SerialPort103.Open()
            TextBox1.Text = TextBox1.Text & "com103 is open" & vbNewLine
        Catch ex As Exception

        End Try

        Timer1Delegate = New TimerCallback(AddressOf Timer1Handler)
        Timer2Delegate = New TimerCallback(AddressOf Timer2Handler)
        ' Both timers fire immediately (due time 0) and then every 500 ms, so each drawer is
        ' polled twice a second.
        Timer1 = New Timer(Timer1Delegate, Nothing, 0, 500)
        Timer2 = New Timer(Timer2Delegate, Nothing, 0, 500)

    End Sub

    ''' <summary>
    ''' BEL right after ESC opens drawer 2; a bare BEL opens drawer 1 and logs it. Bytes 27, 7 open
    ''' drawer 2; bytes 65, 7 open drawer 1. DataReceived runs off the UI thread, so the log append
    ''' goes through BeginInvoke.
    ''' </summary>
    Private Sub SerialPort102_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort102.DataReceived

        Dim Incoming As String = SerialPort102.ReadExisting
        For j = 1 To Incoming.Length
            If Last102 = 27 And Asc(Mid(Incoming, j, 1)) = 7 Then
                OpenDrawer2()
            Else
                If Asc(Mid(Incoming, j, 1)) = 7 Then
                    OpenDrawer1()
                    Me.BeginInvoke(Sub() TextBox1.Text = TextBox1.Text & "open drawer 1" & vbNewLine)


                End If
            End If

            ' Updated after the checks so the next character is compared with this one.
            Last102 = Asc(Mid(Incoming, j, 1))
        Next
    End Sub

    ''' <summary>
    ''' COM103 has no escape handling: each BEL in a read opens drawer 2, so 7, 7 pulses it twice.
    ''' </summary>
    Private Sub SerialPort103_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort103.DataReceived
        Dim Incoming As String = SerialPort103.ReadExisting
        For j = 1 To Incoming.Length
            If Asc(Mid(Incoming, j, 1)) = 7 Then
                OpenDrawer2()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads a model-specific port and masks one sensor bit: set means closed (RTS on), clear means
    ''' open (RTS off). On model 650 a read of 0x03 has bit 0x01 set, so drawer 1 reports closed.
    ''' Unlisted models leave RTS unchanged.
    ''' </summary>
    Public Sub GetStatusDrawer1()
        Dim reading As Integer

        Select Case model
            Case ("520EX"), ("520M2"), ("560")
                reading = Inp(&H404A)
                reading = reading And &H10
                If reading = &H10 Then
                    Set102Closed()
                Else
                    Set102Open()
                End If
            Case ("580")
                reading = Inp(&H4B8)
                reading = reading And &H10
                If reading = &H10 Then
                    Set102Closed()
                Else
                    Set102Open()
                End If
            Case ("650")
                reading = Inp(&H281)
                reading = reading And &H1
                If reading = &H1 Then
                    Set102Closed()
                Else
                    Set102Open()
                End If
            Case ("615"), ("630"), ("680"), ("225")
                reading = Inp(&H48C)
                reading = reading And &H40
                If reading = &H40 Then
                    Set102Closed()
                Else
                    Set102Open()
                End If

        End Select


    End Sub

    ''' <summary>
    ''' Same mapping for COM103; on 650 it tests bit 0x02, so a read of 0x01 reports drawer 2 open.
    ''' Models 225, 425 and 625 choose their sensor input from a registry flag.
    ''' </summary>
    Private Sub GetStatusDrawer2()

        Dim reading As Integer

        Select Case model
            Case ("560")
                reading = Inp(&H404A)
                reading = reading And &H10
                If reading = &H10 Then
                    Set103Closed()
                Else
                    Set103Open()
                End If
            Case ("580")
                reading = Inp(&H4B8)
                reading = reading And &H10
                If reading = &H10 Then
                    Set103Closed()
                Else
                    Set103Open()
                End If
            Case ("650")
                reading = Inp(&H281)
                reading = reading And &H2
                If reading = &H2 Then
                    Set103Closed()
                Else
                    Set103Open()
                End If
            Case ("615"), ("630"), ("680")
                reading = Inp(&H48C)
                reading = reading And &H40
                If reading = &H40 Then
                    Set103Closed()
                Else
                    Set103Open()
                End If
            Case ("225"), ("425"), ("625")
                Dim SepStatus As String = "no"
                Dim proc As System.Diagnostics.Process
                Dim procs As System.Diagnostics.Process()
                Dim procfound As Boolean = False

                Dim keySepStatus As Microsoft.Win32.RegistryKey
                keySepStatus = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("software\NORVORA\CashDrawer")

                ' procfound turns True when any process with this name is running, which selects
                ' SeparateStatusTest instead of SeparateStatus.
                procs = Process.GetProcessesByName("j2 cash drawer test")
                For Each proc In procs
                    procfound = True
                Next

                ' OpenSubKey returns Nothing for a missing key; the resulting exception is caught
                ' and SepStatus stays "no", so the shared bit 0x40 is read.
                Try
                    If procfound Then
                        SepStatus = keySepStatus.GetValue("SeparateStatusTest", "no")
                    Else
                        SepStatus = keySepStatus.GetValue("SeparateStatus", "no")
                    End If
                    keySepStatus.Close()
                Catch ex As Exception


                End Try
                If SepStatus = "no" Then
                    reading = Inp(&H48C)
                    reading = reading And &H40
                    If reading = &H40 Then
                        Set103Closed()
                    Else
                        Set103Open()
                    End If
                Else

                    ' Any value other than "no" reads bit 0x80 instead, and that read must sit
                    ' between MakePin6input and MakePin6GND.
                    MakePin6input()
                    Dim bits As Byte
                    bits = Inp(&H48C) And &H80
                    If bits = &H80 Then
                        Set103Closed()
                    Else
                        Set103Open()
                    End If
                    MakePin6GND()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' RTS on reports closed and RTS off reports open; all four setters do nothing when their port
    ''' is not open.
    ''' </summary>
    Public Sub Set102Closed()
        If (SerialPort102.IsOpen = True) Then
            SerialPort102.RtsEnable = True

        End If
    End Sub

    Public Sub Set102Open()
        If (SerialPort102.IsOpen = True) Then

            SerialPort102.RtsEnable = False

        End If
    End Sub

    Public Sub Set103Closed()
        If (SerialPort103.IsOpen = True) Then
            SerialPort103.RtsEnable = True

        End If
    End Sub

    Public Sub Set103Open()
        If (SerialPort103.IsOpen = True) Then
            SerialPort103.RtsEnable = False

        End If
    End Sub

    ''' <summary>
    ''' If the key is missing the exception is caught and model stays Nothing, which matches no
    ''' Select Case branch.
    ''' </summary>
    Public Sub StartUp()
        Try
            Dim keyModel As Microsoft.Win32.RegistryKey
            keyModel = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("software\NORVORA\Model")
            model = keyModel.GetValue("model", "")
            keyModel.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Copies leng characters into Biosrev from one-based position place + jump; a match at index
    ''' 10 with jump 5 starts at the 15th character. Returns False and leaves Biosrev unchanged when
    ''' what is absent.
    ''' </summary>
    Private Function CheckForJ2(ByVal what As String, ByVal jump As Byte, ByVal leng As Byte) As Boolean
        Dim place As Long

        place = contents.IndexOf(what)
        If place = -1 Then
            CheckForJ2 = False
            Exit Function
        End If
        Biosrev = Mid(contents, place + jump, leng)
        CheckForJ2 = True
    End Function

    ''' <summary>
    ''' On 560 it clears bits 0x80 and 0x10, writes, then sets 0x80: a read of 0xFF writes 0x6F then
    ''' 0xEF, with no delay. Other models write a drive value, Sleep pulsewidth ms, then write the
    ''' release value, blocking the calling thread meanwhile.
    ''' </summary>
    Public Sub OpenDrawer1()
        Dim i As Integer
        Select Case model
            Case ("560")
                i = Inp(&H404D)
                i = i And &H6F
                Outp(&H404D, i)
                i = i Or &H80
                Outp(&H404D, i)
            Case ("580")
                Outp(&H4B8, &H0)
                Outp(&H4B8, &H4)
                System.Threading.Thread.Sleep(pulsewidth)
                Outp(&H4B8, &H0)
            Case ("650")
                Outp(&H280, &HEF)
                System.Threading.Thread.Sleep(pulsewidth)
                Outp(&H280, &HFF)
            Case ("615"), ("630"), ("680"), "225"
                Outp(&H48C, &H4)
                System.Threading.Thread.Sleep(pulsewidth)
                Outp(&H48C, &H0)

        End Select

    End Sub

    ''' <summary>
    ''' On 560 the mask 0xAF clears bits 0x40 and 0x10, then 0x40 is set, so 0xFF becomes 0xAF then
    ''' 0xEF; other models use the drawer 1 ports with drive values 0x02, 0xDF and 0x08.
    ''' </summary>
    Public Sub OpenDrawer2()
        Dim i As Integer
        Select Case model
            Case ("560")
                i = Inp(&H404D)
                i = i And &HAF
                Outp(&H404D, i)
                i = i Or &H40
                Outp(&H404D, i)
            Case ("580")
                Outp(&H4B8, &H0)
                Outp(&H4B8, &H2)
                System.Threading.Thread.Sleep(pulsewidth)
                Outp(&H4B8, &H0)
            Case ("650")
                Outp(&H280, &HDF)
                System.Threading.Thread.Sleep(pulsewidth)
                Outp(&H280, &HFF)
            Case ("615"), ("630"), ("680"), "225"
                Outp(&H48C, &H8)
                System.Threading.Thread.Sleep(pulsewidth)
                Outp(&H48C, &H0)

        End Select
    End Sub

    Private Sub Timer1Handler(ByVal state As Object)

        GetStatusDrawer1()

    End Sub

    Private Sub Timer2Handler(ByVal state As Object)

        GetStatusDrawer2()

    End Sub
    ''' <summary>
    ''' Writes a fixed sequence to addr and dataport, then rewrites the value read at dataport with
    ''' bit 0x40 cleared (0xFF becomes 0xBF) before a final write to addr.
    ''' </summary>
    Private Sub MakePin6input()
        Outp(addr, &H87)
        Outp(addr, &H87)
        Outp(addr, 7)
        Outp(dataport, 9)
        Outp(addr, &HE5)
        savebits = Inp(dataport)
        Outp(dataport, savebits And &HBF)
        Outp(addr, &HAA)
    End Sub
    ''' <summary>
    ''' Same sequence as MakePin6input but sets bit 0x40 (0xBF becomes 0xFF), undoing that method's
    ''' clear.
    ''' </summary>
    Private Sub MakePin6GND()
        Outp(addr, &H87)
        Outp(addr, &H87)
        Outp(addr, 7)
        Outp(dataport, 9)
        Outp(addr, &HE5)
        savebits = Inp(dataport)
        Outp(dataport, savebits Or &H40)
        Outp(addr, &HAA)
    End Sub


    ''' <summary>
    ''' A click pulses drawer 1 directly on the UI thread, without serial input.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenDrawer1()
    End Sub
End Class
