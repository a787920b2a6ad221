' Reads the machine's raw SMBIOS table through WMI, walks it entry by entry into a text report,
' and picks a model code from three of its strings, which it saves in the current user's registry.
' GetData drives the sequence: GetSMBios fills the byte array, ExtractParseData calls ParseData
' once per entry until the end-of-table entry, and gmodel matches the saved product, board and
' processor strings. All parsing shares module-level state: pointer is the read cursor, p marks
' the start of the current entry, and sarray holds that entry's strings. Voltage, fan and
' temperature entries also feed the public Type26, Type27 and Type28 lists.
Imports System.Management
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Module Module3
    ''' <summary>
    ''' Reads a value from the given I/O port through the Inp32 export of inpout32; the body is
    ''' empty because the call goes to the native function.
    ''' </summary>
    <DllImport("inpout32.dll", EntryPoint:="Inp32", ExactSpelling:=True, _
   CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Winapi)> _
Public Function Inp(ByVal PortAddress As Integer) As Integer
    End Function

    ''' <summary>
    ''' Writes Value to the given I/O port through the Out32 export of inpout32; GetSMBios calls it
    ''' once before the WMI query.
    ''' </summary>
    <DllImport("inpout32.dll", EntryPoint:="Out32", ExactSpelling:=True, _
   CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Winapi)> _
Public Sub Outp(ByVal PortAddress As Integer, ByVal Value As Integer)
    End Sub

    ''' <summary>
    ''' Raw SMBIOS table bytes from the last WMI row read; every offset in ParseData indexes into
    ''' this array.
    ''' </summary>
    Private smbiosdata() As Byte
    Private ParsedData As String
    Private bsize As Integer
    ''' <summary>
    ''' Index of the type byte of the entry ParseData is working on, so p + 1 is the entry's length
    ''' byte and p + 2 its handle low byte; fixed offsets read through p stay valid after pointer
    ''' has moved into the string section.
    ''' </summary>
    Private p As Integer
    ''' <summary>
    ''' BBIType2, PIType4 and SIType1 are set only when the entry has that string. A missing string
    ''' keeps whatever an earlier call stored, and "" on the first call.
    ''' </summary>
    Public BBIType2 As String = ""
    Public PIType4 As String = ""
    Public SIType1 As String = ""
    ''' <summary>
    ''' String number read from a field, counted from 1; 0 means the field has no string.
    ''' </summary>
    Private sn As Integer
    ''' <summary>
    ''' Result written to the registry, set by gmodel, or to "680" when parsing throws.
    ''' </summary>
    Public model As String
    ''' <summary>
    ''' Shared loop counter reused by GetRaw, GetUUID, PrintRaw and the OEM and configuration string
    ''' loops in ParseData, so none of these can run inside another's loop without disturbing it.
    ''' </summary>
    Public i As Integer

    ''' <summary>
    ''' Order matters: GetSMBios must fill smbiosdata before ExtractParseData walks it, and gmodel
    ''' needs the strings that the walk stores; the registry write runs on every path.
    ''' </summary>
    Public Sub GetData()

        GetSMBios()

        Dim ModelRegKey As RegistryKey
        ' Any exception from the walk or the match, such as a string number past the end of sarray
        ' or a read past the array end, sets the result to "680" instead of failing. If no WMI row
        ' came back, smbiosdata is Nothing and the first read throws, giving the same "680".
        Try
            ExtractParseData()
            gmodel()
        Catch ex As Exception
            model = "680"
        End Try

        ' CreateSubKey opens the key under HKEY_CURRENT_USER if it already exists and creates it
        ' otherwise, so repeated runs overwrite the same "model" value.
        ModelRegKey = Registry.CurrentUser.CreateSubKey("software\NORVORA\Model")
        ModelRegKey.SetValue("model", model)
        ModelRegKey.Close()

    End Sub
    ''' <summary>
    ''' Tests the stored strings in a fixed order where the first match wins, ignoring case through
    ''' LCase. Example: a system product "J2 680" with board "xyz" and processor "Intel Atom" gives
    ''' "630", because the processor test comes before the "j2 680" test. When no test matches, the
    ''' result is "650".
    ''' </summary>
    Private Sub gmodel()

        If LCase(SIType1).Contains("j2 lc") Then

            model = "225"
            Exit Sub
        End If

        If LCase(SIType1).Contains("j2 225") Then

            model = "225"
            Exit Sub

        End If

        ' Board-product tests run after the two system-product tests, so "j2 lc" or "j2 225" in
        ' the product name wins over any board match.
        If LCase(BBIType2).Contains("i852") Then


            model = "580"
            Exit Sub
        End If
        If LCase(BBIType2).Contains("945gse") Then


            model = "615"
            Exit Sub
        End If
        If LCase(BBIType2).Contains("cn700-8237") Then

            model = "560"
            Exit Sub
        End If
        If LCase(PIType4).Contains("atom") Then

            model = "630"
            Exit Sub
        End If

        ' These three system-product tests all give "680", the same value GetData uses when
        ' parsing fails.
        If LCase(SIType1).Contains("j2 680") Then
            model = "680"
            Exit Sub
        End If

        If LCase(SIType1).Contains("j2 480") Then
            model = "680"
            Exit Sub
        End If

        If LCase(SIType1).Contains("j2 485") Then
            model = "680"
            Exit Sub
        End If

        model = "650"

    End Sub

    ''' <summary>
    ''' Resets the report text and the three sensor lists, then loads the raw table. When WMI
    ''' returns more than one row, each row overwrites smbiosdata and only the last is kept.
    ''' </summary>
    Private Sub GetSMBios()

        ' This heading is later dropped, because ExtractParseData empties data after a complete
        ' walk.
        data = tabz(4) & "SMI BIOS Information" & vbNewLine
        ' Clearing here limits the sensor lists to one run; ParseData only appends to them.
        Type26.Clear()
        Type27.Clear()
        Type28.Clear()
        Try

            ' Writes &H77 to port &HB2 before the table is read. Any failure, such as the library
            ' not loading, is only shown in a message box, and the WMI read still goes ahead.
            Outp(&HB2, &H77)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        data += vbNewLine

        Dim searcher As ManagementObjectSearcher
        Try
            ' MSSmBios_RawSMBiosTables in the root\WMI namespace exposes the firmware table as a
            ' byte array in its SMBiosData property.
            searcher = New ManagementObjectSearcher("root\WMI", _
            "SELECT * FROM MSSmBios_RawSMBiosTables")

            For Each smbios As ManagementObject In _
            searcher.Get()

                ' A row without SMBiosData shows an error and then ends the whole program through
                ' End, without returning to GetData.
                If (smbios("SMBiosData") Is Nothing) Then
                    MsgBox("Error getting SMBios Data", MsgBoxStyle.Critical)
                    End
                Else
                    ' CType converts the property value to a byte array; bsize records its length.
                    smbiosdata = CType(smbios("SMBiosData"), Byte())
                    bsize = smbiosdata.Length
                End If

            Next smbios

        Catch e As ManagementException
            ' A failed query only shows the message; smbiosdata keeps its previous value, or
            ' Nothing on the first run.
            MessageBox.Show("An error occurred while querying for WMI data: " & e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Formats one SMBIOS entry starting at pointer and leaves pointer on the type byte of the next
    ''' entry. Each entry is a formatted area whose length sits at offset 1, followed by
    ''' zero-terminated strings and one more zero. Most cases jump to the strings with pointer +
    ''' length, read them, and end on the final zero; a 0/0 pair at pointer means there were no
    ''' strings, so one extra step is needed. The closing pointer += 1 then lands on the next entry.
    ''' </summary>
    Private Sub ParseData(ByVal type As Object)

        ' Keep the entry start, since pointer moves into the string section before the fields are
        ' read.
        p = pointer

        Select Case type
            Case 0
                data += "[BIOS Information] (Type 0)" & vbNewLine
                GetRaw()
                ' Example: an entry at offset 0 with length 24 puts pointer at 24, the first byte
                ' of the string section.
                pointer = pointer + smbiosdata(pointer + 1)
                ' GetSarray reads every string up to the empty one, leaving pointer on the last
                ' zero of the entry.
                GetSarray()
                sn = smbiosdata(p + 4)
                If sn <> 0 Then

                    data += "  BIOS Vendor" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + 5)

                If sn <> 0 Then

                    data += "  BIOS Version" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine

                End If
                sn = smbiosdata(p + 8)

                If sn <> 0 Then
                    data += "  Release Date" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                ' Trace with no strings: pointer sits on the first of two zeros, this test adds 1
                ' to reach the second, and the closing += 1 reaches the next entry. With strings,
                ' pointer is already on the final zero and the next byte is the next entry's type,
                ' so no step is added unless that type byte is 0.
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 1
                data += "[System Information] (Type 1)" & vbNewLine
                GetRaw()

                pointer = pointer + smbiosdata(pointer + 1)
                GetSarray()
                sn = smbiosdata(p + 4)
                If sn <> 0 Then

                    data += "  Manufacturer" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + 5)

                If sn <> 0 Then
                    data += "  Product Name" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                    ' Only the product name is kept for gmodel.
                    SIType1 = sarray(sn)
                End If
                sn = smbiosdata(p + 6)

                If sn <> 0 Then
                    data += "  Version" + tabz(5) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + 7)

                If sn <> 0 Then
                    data += "  Serial Number" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                ' Each optional field is read before the length test but used only when the length
                ' byte shows that the field lies inside the formatted area. Example: with length
                ' 25 (offsets 0 to 24), the SKU at offset 25 and the family at 26 are both
                ' skipped.
                sn = smbiosdata(p + 25)

                If sn <> 0 And smbiosdata(p + 1) > 25 Then
                    data += "  SKU Number" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + 26)

                If sn <> 0 And smbiosdata(p + 1) > 26 Then
                    data += "  Family" + tabz(5) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                ' GetUUID reads 16 bytes from offset 8 of this entry through p.
                data += "  UUID" + tabz(5) + GetUUID() + vbNewLine
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If
                data += vbNewLine
            Case 2
                data += "[Base Board Information] (Type 2)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                GetSarray()
                sn = smbiosdata(p + 4)
                If sn <> 0 Then

                    data += "  Manufacturer" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + 5)

                If sn <> 0 Then
                    data += "  Product" + tabz(5) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                    ' Board product string kept for gmodel's board tests.
                    BBIType2 = sarray(sn)
                End If
                sn = smbiosdata(p + 6)

                If sn <> 0 Then
                    data += "  Version" + tabz(5) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + 7)

                If sn <> 0 Then
                    data += "  Serial Number" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + 8)

                If sn <> 0 And smbiosdata(p + 1) > 8 Then
                    data += "  Asset Tag" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + 10)

                If sn <> 0 And smbiosdata(p + 1) > 10 Then
                    data += "  Location in Chassis" + tabz(3) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 3
                data += "[System Enclosure] (Type 3)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                GetSarray()
                sn = smbiosdata(p + 4)
                If sn <> 0 Then

                    data += "  Manufacturer" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + 6)

                If sn <> 0 Then
                    data += "  Version" + tabz(5) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + 7)

                If sn <> 0 Then
                    data += "  Serial Number" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + 8)

                If sn <> 0 Then
                    data += "  Asset Tag" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If
                data += vbNewLine
            Case 4
                data += "[Processor Information] (Type 4)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                GetSarray()
                sn = smbiosdata(p + 4)
                If sn <> 0 Then

                    data += "  Socket Designation" + tabz(3) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + 7)

                If sn <> 0 Then
                    data += "  Processor Manufacturer" + tabz(3) + "String" & sn & " -" & """" & sarray(sn) & """" & vbNewLine
                End If
                sn = smbiosdata(p + &H10)

                If sn <> 0 Then
                    data += "  Processor Version" + tabz(4) + "String" & sn & " -" & """" & sarray(sn) & """" & vbNewLine
                    ' Processor version string kept for gmodel's "atom" test.
                    PIType4 = sarray(sn)
                End If

                sn = smbiosdata(p + &H20)

                ' Offsets &H20 to &H22 exist only in longer Type 4 entries, hence the length
                ' checks.
                If sn <> 0 And smbiosdata(p + 1) > &H20 Then
                    data += "  Serial Number" + tabz(4) + "String" & sn & " -" & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H21)

                If sn <> 0 And smbiosdata(p + 1) > &H21 Then
                    data += "  Asset Tag" + tabz(4) + "String" & sn & " -" & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H22)

                If sn <> 0 And smbiosdata(p + 1) > &H22 Then
                    data += "  Part Number" + tabz(4) + "String" & sn & " -" & """" & sarray(sn) & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 5
                data += "[Memory Controller Info] (Type 5)" & vbNewLine
                GetRaw()
                ' Skips the entry without reading strings: pointer + length + 1 lands on the
                ' second terminating zero, and the closing += 1 reaches the next entry. This lands
                ' correctly only when the string section is just the two zero bytes; the other
                ' cases with "+ 1" work the same way.
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 6
                data += "[Memory Module Information] (Type 6)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                ' GetString reads the next string in order instead of using sarray, so the first
                ' string is printed only when this field holds string number 1.
                If smbiosdata(p + 4) = 1 Then

                    data += "  Socket Designation" + tabz(3) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 7
                data += "[Cache Information] (Type 7)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then

                    data += "  Socket Designation" + tabz(3) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine

            Case 8
                data += "[Port Connector Information] (Type 8)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                ' Both designators are read straight from the string section in order; the labels
                ' match when the internal field uses string 1 and the external field string 2.
                If smbiosdata(p + 4) <> 0 Then

                    data += "  Internal Reference Designator" + tabz(2) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 6) <> 0 Then

                    data += "  External Reference Designator" + tabz(2) + "String2 - """ + GetString() & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 9
                data += "[System Slots Information] (Type 9)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then

                    data += "  Slot Designation" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 10
                data += "[Onboard Devices Info] (Type 10)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                GetSarray()
                ' In this entry the string number sits at offset 5, and sarray(1) is printed when
                ' it is 1.
                If smbiosdata(p + 5) = 1 Then

                    data += "  Description String" + tabz(4) + "String1 - """ + sarray(1) & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 11
                data += "[OEM Strings] (Type 11)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                ' Offset 4 holds the string count, and each pass takes the next string with
                ' GetString; a count of 0 skips the loop.
                For i = 1 To smbiosdata(p + 4)

                    data += "  " + tabz(5) + "String" & i & " - """ & GetString() & """" & vbNewLine

                Next

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 12
                data += "[Sys Configuration Opt] (Type 12)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                For i = 1 To smbiosdata(p + 4)

                    data += "  " + tabz(5) + "String" & i & " - """ & GetString() & """" & vbNewLine
                Next

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 13
                data += "[Bios Language Info] (Type 13)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                GetSarray()
                ' The current-language string number sits at offset 21 of the entry.
                sn = smbiosdata(p + 21)
                If sn <> 0 Then

                    data += "  Current Language" + tabz(4) + "String" & sn & " - """ + sarray(sn) & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 14
                data += "[Group Associations] (Type 14)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then

                    data += "  Group Name" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 15
                data += "[System Event Log] (Type 15)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 16
                data += "[Physical Memory Array] (Type 16)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 17
                data += "[Memory Device] (Type 17)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                GetSarray()
                ' Each locator and identity field is printed only when its string number equals
                ' the position written in its label (1 to 6), so entries that number their strings
                ' differently print nothing for those fields.
                sn = smbiosdata(p + &H10)
                If smbiosdata(p + &H10) = 1 Then
                    data += "  Device Locator" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H11)
                If smbiosdata(p + &H11) = 2 Then
                    data += "  Bank Locator" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H17)
                If smbiosdata(p + &H17) = 3 Then
                    data += "  Manufacturer" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H18)
                If smbiosdata(p + &H18) = 4 Then
                    data += "  Serial Number" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H19)
                If smbiosdata(p + &H19) = 5 Then
                    data += "  Asset Tag" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                sn = smbiosdata(p + &H1A)
                If smbiosdata(p + &H1A) = 6 Then
                    data += "  Part Number" + tabz(4) + "String" & sn & " - " & """" & sarray(sn) & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 18
                data += "[32 Bit Mem Err Info] (Type 18)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 19
                data += "[Array Mapped Addr] (Type 19)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 20
                data += "[Memory Mapped Addr] (Type 20)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 21
                data += "[Built-in Pointing Device] (Type 21)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 22
                data += "[Portable Battery Type] (Type 22)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                ' Strings are read in order with GetString, so each line prints only when its
                ' field holds the string number that matches its place, from 1 for the location
                ' through 7 for the chemistry.
                If smbiosdata(p + 5) = 1 Then
                    data += "  Location" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 6) = 2 Then
                    data += "  Manufactorer" + tabz(4) + "String2 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 7) = 3 Then
                    data += "  Manufacturer Date" + tabz(4) + "String3 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 8) = 4 Then
                    data += "  Serial Number" + tabz(4) + "String4 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 9) = 5 Then
                    data += "  Device Name" + tabz(4) + "String5 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 10) = 6 Then
                    data += "  SBDS Version" + tabz(4) + "String6 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 11) = 7 Then
                    data += "  SBDS Device Chemistry" + tabz(4) + "String7 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 23
                data += "[System Reset] (Type 23)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 24
                data += "[Hardware Security] (Type 24)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 25
                data += "[System Power Controls] (Type 25)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine

            Case 26
                Dim Sres As String
                Dim minimum, maximum, volts As Double
                data += "[Voltage Probe] (Type 26)" & vbNewLine
                GetRaw()

                pointer = pointer + smbiosdata(pointer + 1)
                If smbiosdata(p + 4) = 1 Then
                    Sres = GetString()
                    data += "  Description" + tabz(4) + "String1 - """ + Sres & """" & vbNewLine
                End If
                ' The string section is finished before the numbers are read; the remaining fields
                ' are taken through p, so moving pointer does not affect them.
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                ' Each value is a little-endian 16-bit number in thousandths, divided by 1000 to
                ' give volts. Example: bytes &HE8 and &H03 give 1000, shown as "1.000". The
                ' minimum comes from offset 8, the maximum from offset 6 and the reading from
                ' offset 20.
                minimum = (smbiosdata(p + 8) + (smbiosdata(p + 9) * 256)) / 1000
                maximum = (smbiosdata(p + 6) + (smbiosdata(p + 7) * 256)) / 1000
                volts = (smbiosdata(p + 20) + (smbiosdata(p + 21) * 256)) / 1000


                ' Each probe adds four items to Type26: handle low byte, minimum, maximum, then
                ' the reading, so the list is read in steps of four.
                Type26.Add(smbiosdata(p + 2))
                Type26.Add(minimum)
                Type26.Add(maximum)
                Type26.Add(volts)

                data += tabz(5) + "Handle = " & smbiosdata(p + 2) & vbNewLine
                ' data1 collects only voltage-probe lines, and nothing in this module empties it,
                ' so it grows with every run.
                data1 += " Handle = " & smbiosdata(p + 2) & vbNewLine


                data += tabz(5) + "Minimum Value = " + minimum.ToString("0.000") & vbNewLine
                data1 += " Minimum Value = " + minimum.ToString("0.000") & vbNewLine

                data += tabz(5) + "Maxium Value = " + maximum.ToString("0.000") & vbNewLine

                data1 += " Maxium Value = " + maximum.ToString("0.000") & vbNewLine

                ' Resolution, tolerance and accuracy are printed as raw 16-bit integers, without
                ' scaling.
                data += tabz(5) + "Resolution = " + CStr(smbiosdata(p + 10) + (smbiosdata(p + 11) * 256)) & vbNewLine

                data += tabz(5) + "Tolerance = " + CStr(smbiosdata(p + 12) + (smbiosdata(p + 13) * 256)) & vbNewLine

                data += tabz(5) + "Accuracy = " + CStr(smbiosdata(p + 14) + (smbiosdata(p + 15) * 256)) & vbNewLine

                data += tabz(5) + "Volts = " + volts.ToString("0.000") & vbNewLine

                data1 += " Volts = " + volts.ToString("0.000") & vbNewLine

                data += vbNewLine

                data1 += vbNewLine

            Case 27
                Dim Sres As String
                Dim location, rpm As Double
                data += "[Cooling Device] (Type 27)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                ' Keeps the low four bits of offset 6; example: &H63 And 15 gives 3.
                location = smbiosdata(p + 6) And 15
                data += tabz(5) + "Location = " + CStr(location) & vbNewLine

                ' In this entry the description string number sits at offset 14.
                If smbiosdata(p + 14) = 1 Then
                    Sres = GetString()

                    data += "  Description" + tabz(4) + "String1 - """ + Sres & """" & vbNewLine

                End If

                ' The speed sits at offsets 12 and 13, so it is used only when the length byte is
                ' above 12; such an entry adds two items to Type27, handle low byte then speed.
                If smbiosdata(p + 1) > 12 Then
                    rpm = smbiosdata(p + 12) + (smbiosdata(p + 13) * 256)
                    data += tabz(5) + "RPM = " + CStr(rpm) & vbNewLine
                    Type27.Add(smbiosdata(p + 2))
                    Type27.Add(rpm)

                End If
                data += vbNewLine

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If


            Case 28
                ' Decimal keeps the division by 10 exact, so tenths print without binary rounding.
                Dim location, minimum, maximum, degrees As Decimal
                Dim str As String
                data += "[Temperature Probe] (Type 28)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                If smbiosdata(p + 4) = 1 Then

                    data += "  Description" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If
                ' Keeps the low four bits of offset 5.
                location = smbiosdata(p + 5) And 15
                data += tabz(5) + "Location = " + CStr(location) & vbNewLine
                ' Each probe adds four items to Type28: handle low byte, minimum, maximum, then
                ' the current reading.
                Type28.Add(smbiosdata(p + 2))


                ' Values are in tenths of a degree; example: bytes &H2C and &H01 give 300, shown
                ' as "30.0". The maximum comes from offset 6 and the reading from offset 20.
                minimum = CDec(smbiosdata(p + 8) + (smbiosdata(p + 9) * 256)) / 10
                str = minimum.ToString("0.0")
                Type28.Add(minimum)

                data += tabz(5) + "Minimum Value = " + str & vbNewLine
                maximum = CDec(smbiosdata(p + 6) + (smbiosdata(p + 7) * 256)) / 10
                str = maximum.ToString("0.0")
                Type28.Add(maximum)
                data += tabz(5) + "Maxium Value = " + str & vbNewLine

                data += tabz(5) + "Resolution = " + CStr(smbiosdata(p + 10) + (smbiosdata(p + 11) * 256)) & vbNewLine

                data += tabz(5) + "Tolerance = " + CStr(smbiosdata(p + 12) + (smbiosdata(p + 13) * 256)) & vbNewLine

                data += tabz(5) + "Accuracy = " + CStr(smbiosdata(p + 14) + (smbiosdata(p + 15) * 256)) & vbNewLine

                degrees = CDec(smbiosdata(p + 20) + (smbiosdata(p + 21) * 256)) / 10
                str = degrees.ToString("0.0")
                Type28.Add(degrees)
                data += tabz(5) + "Degrees C = " + str & vbNewLine

                data += vbNewLine

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

            Case 29
                data += "[Electrical Current Probe] (Type 29)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then
                    data += "  Description" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 30
                data += "[Out-of-Band Remote Access] (Type 30)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then
                    data += "  Manufacturer Name" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 32
                data += "[System Boot Status] (Type 32)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 33
                data += "[Memory Error Information] (Type 33)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 34
                data += "[Management Component] (Type 34)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then
                    data += "  Description" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 35
                data += "[Device Component] (Type 35)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then
                    data += " Description" + tabz(4) + "String1 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 36
                data += "[Device Threshold Data] (Type 36)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 37
                data += "[Memory Channel] (Type 37)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 38
                data += "[IMPI Device Information] (Type 38)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 39
                data += "[System Power Supply] (Type 39)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                ' Same ordered reading as Type 22, from the location at offset 5 to the revision
                ' level at offset 11.
                If smbiosdata(p + 5) = 1 Then
                    data += "  Location" + tabz(5) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 6) = 2 Then
                    data += "  Device Name" + tabz(4) + "String2 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 7) = 3 Then
                    data += "  Manufacturer" + tabz(4) + "String3 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 8) = 4 Then
                    data += "  Serial Number" + tabz(4) + "String4 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 9) = 5 Then
                    data += "  Asset Tag" + tabz(4) + "String5 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 10) = 6 Then
                    data += "  Model Part Number" + tabz(3) + "String6 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(p + 11) = 7 Then
                    data += "  Revision Level" + tabz(4) + "String7 - """ + GetString() & """" & vbNewLine
                End If
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 40
                data += "[Additional Information] (Type 40)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)
                GetSarray()
                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 41
                data += "[Onboard Devices Info] (Type 41)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(p + 4) = 1 Then
                    data += "  Reference Designation" + tabz(3) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
            Case 126
                data += "[Inactive] (Type 126)" & vbNewLine
                GetRaw()
                pointer = pointer + smbiosdata(pointer + 1) + 1

                data += vbNewLine
            Case 127
                data += "[End of Table] (Type 127)" & vbNewLine
                GetRaw()
                ' Stops the loop in ExtractParseData; the closing += 1 still runs, but
                ' ExtractParseData resets pointer afterwards.
                AtEnd = True
            Case Else
                data += "[Unknown]" & vbNewLine
                GetRaw()
                ' For any other type, up to six strings are printed while the byte at pointer is
                ' non-zero. After each non-empty read pointer sits on the next string or on the
                ' section's final zero, so each test sees either more text or the end.
                pointer = pointer + smbiosdata(pointer + 1)

                If smbiosdata(pointer) <> 0 Then
                    data += "  String" + tabz(5) + "String1 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(pointer) <> 0 Then
                    data += "  String" + tabz(5) + "String2 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(pointer) <> 0 Then
                    data += "  String" + tabz(5) + "String3 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(pointer) <> 0 Then
                    data += "  String" + tabz(5) + "String4 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(pointer) <> 0 Then
                    data += "  String" + tabz(5) + "String5 - """ + GetString() & """" & vbNewLine
                End If

                If smbiosdata(pointer) <> 0 Then
                    data += "  String" + tabz(5) + "String6 - """ + GetString() & """" & vbNewLine
                End If

                If (smbiosdata(pointer) = 0 And smbiosdata(pointer + 1) = 0) Then
                    pointer += 1
                End If

                data += vbNewLine
        End Select

        ' Moves from the entry's last zero to the next entry's type byte.
        pointer += 1
    End Sub
    ''' <summary>
    ''' Tests only the lowest bit of y and returns " - 0 (No)" or " - 1 (Yes)" with a line break; y
    ''' = 6 gives No and y = 7 gives Yes.
    ''' </summary>
    Private Function IsBitOn(ByVal y) As String
        y = y And 1
        If y = 0 Then
            IsBitOn = " - 0 (No)" & vbNewLine
        Else
            IsBitOn = " - 1 (Yes)" & vbNewLine
        End If
    End Function
    ''' <summary>
    ''' Builds x tab characters; an x of 0 or less gives "".
    ''' </summary>
    Private Function tabz(ByVal x) As String
        Dim i As Integer
        tabz = ""
        For i = 1 To x
            tabz += vbTab
        Next
    End Function
    ''' <summary>
    ''' Rebuilds sarray for the current entry so that sarray(n) is string number n: index 0 holds a
    ''' placeholder, the strings follow from 1, and the empty string that stops the loop is stored
    ''' last. Example: two strings give indices 0 to 3, so sarray(3) is "" and sarray(4) throws,
    ''' which GetData turns into "680".
    ''' </summary>
    Private Sub GetSarray()
        Dim s As String

        sarray.Clear()

        sarray.Add("Place Holder")
        Do
            s = GetString()

            sarray.Add(s)
        Loop Until s = ""

    End Sub
    ''' <summary>
    ''' Collects bytes up to the next zero, one character per byte through Chr. After a non-empty
    ''' string pointer moves past its terminator; after an empty one it stays on the zero, which is
    ''' how callers find the end of the string section.
    ''' </summary>
    Private Function GetString() As String
        GetString = ""

        While smbiosdata(pointer) <> 0

            GetString += Chr(smbiosdata(pointer))


            pointer += 1

        End While

        ' Returns early with the text; an empty read falls through with the "" set above.
        If GetString <> "" Then
            pointer += 1
            Return GetString
        End If

    End Function
    ''' <summary>
    ''' The bytes are printed in stored order as 32 hex digits with no separators.
    ''' </summary>
    Private Function GetUUID() As String
        Dim first As Integer
        GetUUID = ""
        ' The 16 UUID bytes start at offset 8, so p must still mark the Type 1 entry being read;
        ' the loop uses the shared counter i.
        first = p + 8
        For i = 0 To 15
            GetUUID += FormUUID(smbiosdata(first + i))
        Next
    End Function

    ''' <summary>
    ''' Returns the byte as two uppercase hex digits, with a leading zero below 16: 10 gives "0A"
    ''' and 171 gives "AB".
    ''' </summary>
    Private Function FormUUID(ByVal value)
        Dim h As String

        h = Hex(value)
        If (value < 16) Then
            h = "0" & h
        End If

        Return h

    End Function
    ''' <summary>
    ''' Read cursor into smbiosdata; between entries it sits on an entry's type byte.
    ''' </summary>
    Private pointer As Integer = 0
    ''' <summary>
    ''' Report text built by ParseData; ExtractParseData empties it after a complete walk.
    ''' </summary>
    Private data As String = ""
    Private data1 As String = ""
    ''' <summary>
    ''' Set by the end-of-table case to stop ExtractParseData's loop.
    ''' </summary>
    Private AtEnd As Boolean = False
    ''' <summary>
    ''' Strings of the current entry, rebuilt by GetSarray for each entry that uses it.
    ''' </summary>
    Private sarray As New ArrayList
    ''' <summary>
    ''' Sensor lists filled by the Type 26, 27 and 28 cases and emptied in GetSMBios.
    ''' </summary>
    Public Type26 As New ArrayList
    Public Type27 As New ArrayList
    Public Type28 As New ArrayList
    ''' <summary>
    ''' Passes the type byte at pointer to ParseData until the end-of-table entry sets AtEnd, then
    ''' resets the cursor and the report so the next run starts at offset 0. The reset runs only
    ''' when the loop ends normally; an exception leaves pointer, p and AtEnd where they stopped. A
    ''' table without a type 127 entry makes the walk read past the array and throw.
    ''' </summary>
    Private Sub ExtractParseData()
        While (AtEnd = False)
            ParseData(CInt(smbiosdata(pointer)))
        End While
        AtEnd = False
        p = 0
        pointer = 0
        data = ""
    End Sub

    ''' <summary>
    ''' Starts at the string section (pointer + length) and scans for the first pair of zero bytes,
    ''' stopping there. It changes no module field except the shared counter i, so callers still
    ''' move pointer themselves. If no pair is found, the i + 1 read at the last index throws.
    ''' </summary>
    Private Sub GetRaw()


        Dim e As Integer

        e = pointer + smbiosdata(pointer + 1)

        For i = e To smbiosdata.Length - 1
            If smbiosdata(i) = 0 And smbiosdata(i + 1) = 0 Then
                Exit For
            End If

        Next
    End Sub

    ''' <summary>
    ''' Appends to data a hex dump of smbiosdata from pointer through k1 inclusive: 16 bytes per
    ''' line as two-digit hex, then a text column where bytes below 32 or above 127 show as ".".
    ''' </summary>
    Private Sub PrintRaw(ByVal k1)

        Dim c As Integer
        Dim hexline, carray As String
        c = 0
        hexline = ""
        carray = ""
        For i = pointer To k1
            If smbiosdata(i) < 16 Then
                hexline += "0" & Hex(smbiosdata(i)) & " "
            Else
                hexline += Hex(smbiosdata(i)) & " "
            End If
            If smbiosdata(i) < 32 Or smbiosdata(i) > 127 Then
                carray += "."
            Else
                carray += Chr(smbiosdata(i))
            End If
            c += 1
            If c = 16 Then
                c = 0
                data += hexline & carray & vbNewLine
                hexline = ""
                carray = ""

            End If
        Next
        ' Pads a short last line with three spaces per missing byte so the text column lines up;
        ' example: 5 bytes leave 11 missing, giving 33 spaces.
        If c <> 0 Then
            data += hexline & Space((16 - c) * 3) & carray & vbNewLine
        End If

    End Sub


End Module
