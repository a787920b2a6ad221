''' <summary>
''' Stand-in for the VSPE virtual serial port driver's API, with only the members that VSPC and
''' VPload call. Devices ("Pair", "Connector", "Mapper", each with an init string such as
''' "5;102;0") are kept in a list, saved to and loaded from a configuration file of this stand-in's
''' own format (a line per device: name, a tab, init string), and emulation is started and stopped.
''' No ports are made. vspe_activate is the licence check, and this stand-in refuses every key.
''' </summary>
Public Class VSPEApiClass

    Private Class Device
        Public Id As Integer
        Public Name As String
        Public InitString As String
    End Class

    Private Shared ReadOnly Kinds As String() = {"Pair", "Connector", "Mapper"}
    Private ReadOnly devices As New List(Of Device)
    Private lastId As Integer
    Private emulating As Boolean

    Public Function vspe_activate(ByVal key As String) As Boolean
        Return False
    End Function

    Public Function vspe_initialize() As Boolean
        Return True
    End Function

    Public Function vspe_startEmulation() As Boolean
        emulating = True
        Return True
    End Function

    Public Function vspe_stopEmulation() As Boolean
        emulating = False
        Return True
    End Function

    ''' <summary>Returns the new device's id, or 0 for a device type the driver does not have.</summary>
    Public Function vspe_createDevice(ByVal name As String, ByVal initString As String) As Integer
        If Array.IndexOf(Kinds, name) < 0 Then Return 0
        lastId += 1
        devices.Add(New Device With {.Id = lastId, .Name = name, .InitString = initString})
        Return lastId
    End Function

    Public Function vspe_destroyAllDevices() As Boolean
        devices.Clear()
        Return True
    End Function

    Public Function vspe_getDevicesCount() As Integer
        Return devices.Count
    End Function

    Public Function vspe_getDeviceIdByIdx(ByVal index As Integer) As Integer
        Return devices(index).Id
    End Function

    ''' <summary>inUse is 1 while emulation runs; kind is the device type's number.</summary>
    Public Function vspe_getDeviceInfo(ByVal deviceId As Integer, ByRef name As String, ByRef initString As String, ByRef inUse As Integer, ByRef kind As Integer) As Boolean
        Dim device As Device = devices.Find(Function(d) d.Id = deviceId)
        If device Is Nothing Then Return False
        name = device.Name
        initString = device.InitString
        inUse = If(emulating, 1, 0)
        kind = Array.IndexOf(Kinds, device.Name)
        Return True
    End Function

    Public Function vspe_saveConfiguration(ByVal path As String) As Boolean
        Try
            File.WriteAllLines(path, devices.ConvertAll(Function(d) d.Name & vbTab & d.InitString))
            Return True
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
    End Function

    ''' <summary>Replaces the devices with the file's; False when it can't be read or a line is not a device.</summary>
    Public Function vspe_loadConfiguration(ByVal path As String) As Boolean
        Dim lines As String()
        Try
            lines = File.ReadAllLines(path)
        Catch ex As IOException
            Return False
        Catch ex As UnauthorizedAccessException
            Return False
        End Try
        devices.Clear()
        For Each line As String In lines
            Dim fields As String() = line.Split(vbTab)
            If fields.Length <> 2 OrElse vspe_createDevice(fields(0), fields(1)) = 0 Then Return False
        Next
        Return True
    End Function

End Class
