Imports System.Diagnostics
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

''' <summary>
''' Runs every public Sub of the modules whose names end in "Tests", in the order they are
''' written, and ends with "N passed, N failed". It runs from the install folder (bin), so the
''' programs' code sees that folder as its start-up path. With "save-vspc" it is the child process
''' of VSPC's Save Settings test instead.
''' </summary>
Module Runner

    <STAThread()>
    Function Main(ByVal args As String()) As Integer
        If args.Length > 0 AndAlso args(0) = "save-vspc" Then
            VspcTests.SaveSettingsInChild()
            Return 1
        End If
        Dim passed As Integer, failed As Integer
        For Each group As Type In GetType(Runner).Assembly.GetTypes().Where(Function(t) t.Name.EndsWith("Tests")).OrderBy(Function(t) t.Name)
            For Each test As MethodInfo In group.GetMethods(BindingFlags.Public Or BindingFlags.Static Or BindingFlags.DeclaredOnly).OrderBy(Function(m) m.MetadataToken)
                If args.Length > 0 AndAlso Not (group.Name & "." & test.Name).Contains(args(0)) Then Continue For
                Try
                    test.Invoke(Nothing, Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & group.Name & "." & test.Name)
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & group.Name & "." & test.Name & ": " & ex.InnerException.ToString())
                End Try
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function

    Public ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    Sub Check(ByVal condition As Boolean, ByVal what As String)
        If Not condition Then Throw New Exception(what)
    End Sub

    Sub Equal(ByVal expected As Object, ByVal actual As Object, ByVal what As String)
        If Not Object.Equals(expected, actual) Then Throw New Exception(what & ": expected <" & CStr(expected) & ">, got <" & CStr(actual) & ">")
    End Sub

    Sub WaitUntil(ByVal condition As Func(Of Boolean), ByVal what As String)
        If Not Poll(condition, 15) Then Throw New Exception("timed out waiting for " & what)
    End Sub

    ''' <summary>Polls the condition, keeping forms alive, until it holds (true) or the seconds pass (false).</summary>
    Function Poll(ByVal condition As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim deadline As Date = Now.AddSeconds(seconds)
        While Not condition()
            If Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Return True
    End Function

    Sub SetValue(ByVal key As String, ByVal name As String, ByVal value As Object)
        Dim opened As RegistryKey = Registry.CurrentUser.CreateSubKey(key)
        opened.SetValue(name, value)
        opened.Close()
    End Sub

    Function GetValue(ByVal key As String, ByVal name As String) As Object
        Dim opened As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
        GetValue = opened.GetValue(name)
        opened.Close()
    End Function

    ''' <summary>Lines of a report file, or none while it does not exist.</summary>
    Function ReportLines(ByVal path As String) As List(Of String)
        If Not File.Exists(path) Then Return New List(Of String)
        Using reader As New StreamReader(New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd().Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries).ToList()
        End Using
    End Function

    ''' <summary>True when the lines stand in this order among the report's lines from line "from" on.</summary>
    Function InOrder(ByVal report As List(Of String), ByVal from As Integer, ByVal ParamArray lines As String()) As Boolean
        Dim found As Integer = 0
        For i As Integer = from To report.Count - 1
            If found < lines.Length AndAlso report(i) = lines(found) Then found += 1
        Next
        Return found = lines.Length
    End Function

    ''' <summary>Ids of the running processes whose command line names this program.</summary>
    Function ProcessesOf(ByVal program As String) As List(Of Integer)
        Dim found As New List(Of Integer)
        For Each folder As String In Directory.GetDirectories("/proc")
            Dim id As Integer
            If Not Integer.TryParse(Path.GetFileName(folder), id) Then Continue For
            Try
                If File.ReadAllText(folder & "/cmdline").Contains(program) Then found.Add(id)
            Catch ex As IOException
            End Try
        Next
        Return found
    End Function

    ''' <summary>Stops the program that a save started, polling a few seconds for it to show, since a start
    ''' returns before the program's exec: true when it showed, false when it never did.</summary>
    Function StopStarted(ByVal program As String) As Boolean
        Dim ids As List(Of Integer) = Nothing
        Poll(Function()
                 ids = ProcessesOf(program)
                 Return ids.Count > 0
             End Function, 3)
        For Each id As Integer In ids
            Process.GetProcessById(id).Kill()
        Next
        Return ids.Count > 0
    End Function

    ''' <summary>True when the Virtual Cash Drawer that a save started maps the port space within a few
    ''' seconds, as its first sensor poll does, and still has it mapped a second later.</summary>
    Function DrawerPolls() As Boolean
        Dim ports As String = Environment.GetEnvironmentVariable("INPOUT32_PORTS")
        Dim mapped As Func(Of Boolean) = Function() ProcessesOf("NORVORA Virtual Cash Drawer.exe").Any(Function(id) File.ReadAllText("/proc/" & id & "/maps").Contains(ports))
        If Not Poll(mapped, 5) Then Return False
        Thread.Sleep(1000)
        Return mapped()
    End Function

    Function Run(ByVal program As String, ByVal arguments As String, ByVal folder As String) As Process
        Dim start As New ProcessStartInfo(program, arguments)
        start.UseShellExecute = False
        start.WorkingDirectory = folder
        Return Process.Start(start)
    End Function

    Function NewFolder() As String
        NewFolder = Path.Combine(Path.GetTempPath(), "vcd-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(NewFolder)
    End Function

End Module
