Imports System.Reflection

''' <summary>VPload (003) behind activation: its Form1 with vcom slots set, saved by its own SaveIt.</summary>
Module VploadTests

    ''' <summary>
    ''' Fills vcom(1) to vcom(6) from the six arguments in order, so at least six values are needed
    ''' or slots(slot - 1) throws. SaveIt is non-public, so it is reached through reflection on a
    ''' fresh Form1.
    ''' </summary>
    Private Sub SaveIt(ByVal ParamArray slots As Integer())
        Dim loader As New VPload.Form1
        For slot As Integer = 1 To 6
            loader.vcom(slot) = slots(slot - 1)
        Next
        GetType(VPload.Form1).GetMethod("SaveIt", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(loader, Nothing)
    End Sub

    Public Sub SaveItSharesTheReaderPortAndStartsBothPrograms()
        ' The model value is written before saving, since the expected devices below are checked
        ' against this setup.
        SetValue("software\NORVORA\Model", "model", "680")
        ' Ports 5 and 6 each give their own Pair. Slots 5 and 6 both name port 8, which gives a
        ' single "Pair 8" plus the Connector and Mapper entries.
        SaveIt(5, 6, 0, 0, 8, 8)
        Dim helperStarted As Boolean = StopStarted("NORVORA Serial MSR-iButton.exe")
        ' DrawerPolls runs before the cash drawer program is stopped, because it checks that
        ' program while it is still running.
        Dim drawerPolled As Boolean = DrawerPolls()
        StopStarted("NORVORA Virtual Cash Drawer.exe")
        Equal("Pair 5;102;0|Pair 6;103;0|Connector 105;0|Pair 8;104;0|Mapper 105;104", VspcTests.SavedDevices(), "devices")
        Check(helperStarted, "the MSR-iButton helper started")
        Check(drawerPolled, "the Virtual Cash Drawer started and still polls the drawer sensors")
    End Sub

    Public Sub SaveItPairsSeparateReaderPortsAndStartsNoDrawer()
        ' Slots 5 and 6 name different ports, 8 and 9, so each gets its own Pair and no Connector
        ' or Mapper appears. Slots 1 and 2 stay 0, so no drawer program should start.
        SaveIt(0, 0, 2, 0, 8, 9)
        Dim helperStarted As Boolean = StopStarted("NORVORA Serial MSR-iButton.exe")
        Dim drawerStarted As Boolean = StopStarted("NORVORA Virtual Cash Drawer.exe")
        Equal("Pair 2;100;0|Pair 8;104;0|Pair 9;105;0", VspcTests.SavedDevices(), "devices")
        Check(helperStarted, "the MSR-iButton helper started")
        Check(Not drawerStarted, "no Virtual Cash Drawer without a drawer port")
    End Sub

End Module
