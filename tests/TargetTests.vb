Imports System.Diagnostics

''' <summary>The scan, the connection and the shot list, with the stand-in's devices in range and notifications on standard input.</summary>
Public Class TargetTests
    ''' <summary>
    ''' Two targets named MK-, one phone and one device with an empty name, with addresses given as
    ''' decimal numbers.
    ''' </summary>
    Private Const InRange As String = "1001=MK-01;1002=MK-02;1003=Phone;1004="

    <Fact>
    Public Sub ScanListsEachTargetOnce()
        Dim targets As String() = Nothing
        Dim since As Stopwatch = Nothing
        Driver.RunProgram(InRange, "", AddressOf Driver.ClickOK,
                          Function()
                              Dim main = Driver.Shown(Of MainForm)()
                              If main Is Nothing Then Return False
                              ' Timing starts on the first tick that finds the main window, not at
                              ' program start.
                              If since Is Nothing Then since = Stopwatch.StartNew()
                              ' Three rounds of advertisements at the 500 ms sampling interval.
                              If since.ElapsedMilliseconds < 1200 Then Return False
                              targets = main.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
                              Return True
                          End Function)
        ' The phone and the nameless device are left out, and repeated advertisements of MK-01 and
        ' MK-02 add no second row.
        Assert.Equal({"MK-01", "MK-02"}, targets)
    End Sub

    ''' <summary>Picks MK-02 once both targets are listed, then waits for the given number of shot rows.</summary>
    Private Shared Function Connect(input As String, rows As Integer, ByRef main As MainForm) As Driver
        ' A ByRef parameter cannot be used inside a lambda, so the window is caught in this local
        ' and copied to main after the run.
        Dim form As MainForm = Nothing
        Dim run = Driver.RunProgram(InRange, input, AddressOf Driver.ClickOK,
                                    Function()
                                        form = Driver.Shown(Of MainForm)()
                                        ' Waiting for both rows makes item 1 MK-02, since
                                        ' advertisements come in the order BLE_DEVICES names the
                                        ' devices.
                                        If form Is Nothing OrElse form.ListView1.Items.Count < 2 Then Return False
                                        form.BeginInvoke(New Action(Sub() form.ListView1.Items(1).Selected = True))
                                        Return True
                                    End Function,
                                    Function() form.ListView2.Items.Count >= rows AndAlso Driver.Shown(Of MainForm)() Is form)
        main = form
        Return run
    End Function

    Private Shared Function Row(item As ListViewItem) As String
        ' Gives, for example, "2: TOP RIGHT|1|02.50|02.50": the image index, then each cell.
        Return item.ImageIndex & ":" & String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
    End Function

    <Fact>
    Public Sub PickingATargetConnectsToIt()
        Dim main As MainForm = Nothing
        ' Only MK-02 subscribes, so the line for address 1001 notifies nothing and just one row
        ' appears.
        Dim run = Connect("1001 [A]1000#" & vbLf & "1002 [B]2500#", 1, main)
        Assert.Equal({"Connected...Ready to start using of system :MK-02"}, run.Messages)
        Assert.Equal("MK Target System (2023) / MK-02", main.Text)
        Assert.False(main.ListView1.Visible)
        Assert.True(main.ListView2.Visible)
        ' The scan keeps running after connecting, but in passive mode.
        Assert.Equal(Windows.Devices.Bluetooth.Advertisement.BluetoothLEScanningMode.Passive, Driver.Watcher(main).ScanningMode)
        Assert.Equal({"2: TOP RIGHT|1|02.50|02.50"}, main.ListView2.Items.Cast(Of ListViewItem).Select(AddressOf Row))
    End Sub

    <Fact>
    Public Sub PickingATargetThatLeftRangeSaysSo()
        Dim since As Stopwatch = Nothing
        Dim run = Driver.RunProgram(InRange, "", AddressOf Driver.ClickOK,
                                    Function()
                                        Dim main = Driver.Shown(Of MainForm)()
                                        If main Is Nothing OrElse main.ListView1.Items.Count < 2 Then Return False
                                        ' Dropping MK-02 from range before the click makes
                                        ' FromBluetoothAddressAsync find nothing for address 1002.
                                        Environment.SetEnvironmentVariable("BLE_DEVICES", "1001=MK-01")
                                        main.BeginInvoke(New Action(Sub() main.ListView1.Items(1).Selected = True))
                                        since = Stopwatch.StartNew()
                                        Return True
                                    End Function,
                                    Function() since.ElapsedMilliseconds > 1000)
        Assert.Equal({"Not connected...Target out of range :MK-02"}, run.Messages)
    End Sub

    <Fact>
    Public Sub EachNotificationAddsAShotRow()
        Dim main As MainForm = Nothing
        Connect("1002 [A]1200#" & vbLf & "1002 [B]2500#", 2, main)
        ' The second row's interval is 2500 − 1200 = 1300 ms, shown as 01.30, and its running
        ' total is 02.50.
        Assert.Equal({"1: TOP LEFT|1|01.20|01.20", "2: TOP RIGHT|2|01.30|02.50"}, main.ListView2.Items.Cast(Of ListViewItem).Select(AddressOf Row))
    End Sub

    ''' <summary>
    ''' A zero time clears the list; "5" and "0" rows take one more shot number; a time below the last
    ''' gives a zero interval; an empty notification adds no row; one without "#" shows an error and adds no row.
    ''' </summary>
    <Fact>
    Public Sub ShotRowsFollowTheZoneAndTimeRules()
        Dim main As MainForm = Nothing
        ' Traced against the expected rows: the 1000 time under [0] gives an interval of 2000 −
        ' 1000 = 1000 ms, and the 2500 time after 3000 gives 00.00 with a total of 02.50.
        Dim input = String.Join(vbLf, {"1002 [A]1000#", "1002 [B]0#", "1002 [5]1000#", "1002 [0]2000#", "1002 [A]3000#", "1002", "1002 [A]2700", "1002 [A]2500#"})
        Dim run = Connect(input, 5, main)
        ' The row for the first line is gone because the zero time that follows it cleared the
        ' list.
        Assert.Equal({"2: TOP RIGHT|2|00.00|00.00", "0: CENTER|3|01.00|01.00", "5: 50sec|5|01.00|02.00", "1: TOP LEFT|7|01.00|03.00", "1: TOP LEFT|10|00.00|02.50"},
                     main.ListView2.Items.Cast(Of ListViewItem).Select(AddressOf Row))
        ' There are two messages: the connect message, then the error for the line without "#".
        Assert.Equal(2, run.Messages.Count)
        ' This is the text .NET uses for a negative length argument.
        Assert.StartsWith("Length cannot be less than zero.", run.Messages(1))
    End Sub
End Class
