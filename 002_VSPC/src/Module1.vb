Imports Microsoft.Win32

''' <summary>
''' The serial reader's settings: string values under one key of their own. Value names are
''' matched without regard to case, as Windows does, so saveit's lower-case names and readit's
''' Title Case ones are the same values here too.
''' </summary>
Module Module1
    Private Const ReaderKey As String = "software\NORVORA\Serial MSR-iButton"

    ''' <summary>
    ''' Throws when the key is missing, and gives Nothing for a missing value; readit turns both
    ''' into "".
    ''' </summary>
    Public Function RegRead(ByVal name As String) As String
        Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(ReaderKey)
        RegRead = key.GetValue(StoredName(key, name))
        key.Close()
    End Function

    Public Sub RegWrite(ByVal name As String, ByVal value As String)
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(ReaderKey)
        key.SetValue(StoredName(key, name), value)
        key.Close()
    End Sub

    Private Function StoredName(ByVal key As RegistryKey, ByVal name As String) As String
        For Each stored As String In key.GetValueNames()
            If String.Compare(stored, name, True) = 0 Then Return stored
        Next
        Return name
    End Function
End Module
