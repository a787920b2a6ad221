' Stand-in for WMI (System.Management), which Mono does not implement, with only what VSPC's
' GetSMBios uses. The one class it serves is root\WMI MSSmBios_RawSMBiosTables: one instance
' whose SMBiosData is the raw SMBIOS structure table, read from the file that the environment
' variable SMBIOS_TABLE names, by default the machine's own /sys/firmware/dmi/tables/DMI. With
' no table the query yields no instance; another namespace or class is refused as WMI does.

Public Class ManagementException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class ManagementObject
    Private ReadOnly smbiosData As Byte()

    Friend Sub New(ByVal smbiosData As Byte())
        Me.smbiosData = smbiosData
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            If Not String.Equals(propertyName, "SMBiosData", StringComparison.OrdinalIgnoreCase) Then Throw New ManagementException("Not found")
            Return smbiosData
        End Get
    End Property
End Class

Public Class ManagementObjectSearcher
    Private ReadOnly scope As String
    Private ReadOnly query As String

    Public Sub New(ByVal scope As String, ByVal queryString As String)
        Me.scope = scope
        Me.query = queryString
    End Sub

    Public Function [Get]() As List(Of ManagementObject)
        If Not String.Equals(scope, "root\WMI", StringComparison.OrdinalIgnoreCase) Then Throw New ManagementException("Invalid namespace")
        If Not query.Trim().EndsWith("FROM MSSmBios_RawSMBiosTables", StringComparison.OrdinalIgnoreCase) Then Throw New ManagementException("Invalid class")
        Dim table As String = If(Environment.GetEnvironmentVariable("SMBIOS_TABLE"), "/sys/firmware/dmi/tables/DMI")
        Dim instances As New List(Of ManagementObject)
        If Not File.Exists(table) Then Return instances
        Try
            instances.Add(New ManagementObject(File.ReadAllBytes(table)))
        Catch ex As UnauthorizedAccessException
            Throw New ManagementException("Access denied")
        End Try
        Return instances
    End Function
End Class
