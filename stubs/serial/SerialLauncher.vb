Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Stand-in for the serial driver's DataReceived event, which Mono on Linux never raises. Runs a
''' Windows Forms program (the first argument) in this process and, while bytes wait on an open
''' SerialPort of one of its open forms, raises that port's DataReceived through Mono's own
''' internal SerialPort.OnDataReceived, on a thread of its own as the driver does.
''' </summary>
Module SerialLauncher

    <STAThread()>
    Sub Main(ByVal args As String())
        Dim program As MethodInfo = Assembly.LoadFrom(args(0)).EntryPoint
        Dim poller As New Thread(AddressOf Poll)
        poller.IsBackground = True
        poller.Start()
        If program.GetParameters().Length = 0 Then
            program.Invoke(Nothing, Nothing)
        Else
            program.Invoke(Nothing, New Object() {args.Skip(1).ToArray()})
        End If
    End Sub

    Private Sub Poll()
        Dim raise As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim chars As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {SerialData.Chars}, Nothing)
        Do
            Thread.Sleep(20)
            For Each port As SerialPort In OpenPorts()
                If BytesWait(port) Then raise.Invoke(port, New Object() {chars})
            Next
        Loop
    End Sub

    Private Function OpenPorts() As List(Of SerialPort)
        Dim ports As New List(Of SerialPort)
        Try
            For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                For Each field As FieldInfo In form.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                    If field.FieldType Is GetType(SerialPort) AndAlso field.GetValue(form) IsNot Nothing Then ports.Add(field.GetValue(form))
                Next
            Next
        Catch ex As InvalidOperationException
            ' The forms changed while they were listed: the next round lists them again.
        End Try
        Return ports
    End Function

    Private Function BytesWait(ByVal port As SerialPort) As Boolean
        Try
            Return port.IsOpen AndAlso port.BytesToRead > 0
        Catch ex As Exception
            ' Closed by the program meanwhile.
            Return False
        End Try
    End Function

End Module
