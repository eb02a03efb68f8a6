' Finds nearby Bluetooth LE advertisers whose local name starts with "MK-", lists them, connects
' to the one the user picks, and turns each notification from that device into a row in a shot
' list and a row of coloured circles drawn on the form. Control runs in this order: MainForm_Load
' shows Form1 modally, then starts BLE_StartScanner. OnAdvertisementReceived fills ListView1, and
' a selection there stops the scan and calls BLE_Connection. That subscribes
' Characteristic_ValueChanged to every notifying characteristic. Selection stores lname and
' Device_id before the connection reads them, and each notification reads t_time and sno as left
' by the one before it.
Imports Windows.Devices
Imports Windows.Devices.Enumeration
Imports Windows.Devices.Bluetooth
Imports Windows.Devices.Bluetooth.GenericAttributeProfile
Imports Windows.Devices.Bluetooth.Advertisement
Imports Windows.Storage.Streams
Public Class MainForm
    ''' <summary>
    ''' Filled only by DeviceWatcher_Added when a reported device's name equals lname;
    ''' BLE_Connection reads its Name for the title and the connected message.
    ''' </summary>
    Public device As DeviceInformation = Nothing
    Public selectedCharacteristic As GattCharacteristic = Nothing
    Public selectedService As GattDeviceService = Nothing
    Dim watcher As BluetoothLEAdvertisementWatcher = Nothing
    Dim deviceWatcher As DeviceWatcher = Nothing
    Dim bluetoothLEDevice As BluetoothLEDevice = Nothing
    ''' <summary>
    ''' Each entry is expected to start with a 36-character GUID string, followed by a label that
    ''' Characteristic_ValueChanged copies into s_id when the GUID matches the notifying
    ''' characteristic.
    ''' </summary>
    Public UUIDString As New List(Of String)
    ''' <summary>
    ''' Running shot number shown in the SHOTS column; it rises once per notification and once more
    ''' for "0" and "5" readings.
    ''' </summary>
    Public sno As Integer = 0
    Public Property Result As GattDeviceServicesResult
    Public FormWidth, FormHeight As Integer
    Dim name_buffer As String = ""
    Dim name_s As String = ""
    ''' <summary>
    ''' The Bluetooth address of the selected advertiser, kept as decimal text from ListView1's Tag
    ''' and converted back with Convert.ToUInt64 when connecting.
    ''' </summary>
    Dim Device_id As String = ""
    Dim lname As String = ""
    Dim TxValue As String = ""
    Dim s_id As String = ""
    Dim s_number As String = ""
    ''' <summary>
    ''' Start at "0" so the first notification's interval is measured from zero; t_time carries the
    ''' previous reading's time into the next call.
    ''' </summary>
    Dim s_time As String = "0"
    Dim t_time As String = "0"
    Dim v_time As String = ""
    Dim s_now As String = ""
    ''' <summary>
    ''' Counters for each target region, raised by the matching Select Case branches in
    ''' Characteristic_ValueChanged.
    ''' </summary>
    Dim CHit0 As Integer = 0
    Dim CA1 As Integer = 0
    Dim CA2 As Integer = 0
    Dim CA3 As Integer = 0
    Dim CA4 As Integer = 0

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Height = 450
        Me.Width = 335
        ' Integer division centres the form on the primary screen using the width and height set
        ' just above.
        Me.Left = (Screen.PrimaryScreen.Bounds.Width - Me.Width) \ 2
        Me.Top = (Screen.PrimaryScreen.Bounds.Height - Me.Height) \ 2
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        FormWidth = Me.Size.Width
        FormHeight = Me.Size.Height
        PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        ' With FormHeight 450 this gives a 200 by 350 picture box, a two-to-three aspect ratio.
        PictureBox1.Size = New System.Drawing.Size(((FormHeight - 150) / 3) * 2, FormHeight - 100)
        PictureBox1.BorderStyle = BorderStyle.FixedSingle
        PictureBox1.Top = 50
        PictureBox1.Left = 50
        ListBox1.Top = 50
        ListBox1.Left = FormWidth - 350
        ListBox1.Size = New System.Drawing.Size(300, FormHeight - 120)
        ListView2.Alignment = ListViewAlignment.Top
        ListView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ' With the 450 by 335 form this places ListView1 at Top 100 and Left 105, near the centre
        ' of the client area.
        ListView1.Top = (FormHeight - 250) / 2
        ListView1.Left = (FormWidth - 125) / 2
        ListView1.Size = New System.Drawing.Size(110, 150)
        ListView1.MaximumSize = New System.Drawing.Size(120, 150)
        ListView1.GridLines = False
        ListView1.Scrollable = False
        ListView1.Alignment = ListViewAlignment.Top
        ListView1.Columns.Add("SELECT TARGET", 120)
        ' ListView2 starts as a 300 by 50 strip at Top 280; Characteristic_ValueChanged grows it
        ' upward 25 pixels per row up to a height of 250.
        ListView2.Top = 280
        ListView2.Left = 10
        ListView2.Size = New System.Drawing.Size(300, 50)
        ListView2.MaximumSize = New System.Drawing.Size(300, 250)
        ListView2.GridLines = False
        ' Image indexes 0 to 5 from TargetBMPList are chosen per region when rows are added in
        ' Characteristic_ValueChanged.
        ListView2.SmallImageList = TargetBMPList
        ListView2.Columns.Add("MISS/HIT", 100, HorizontalAlignment.Left)
        ListView2.Columns.Add("SHOTS", 40, HorizontalAlignment.Center)
        ListView2.Columns.Add("INTERVAL", 80, HorizontalAlignment.Center)
        ListView2.Columns.Add("TIME", 80, HorizontalAlignment.Center)
        LA1.Text = ""
        LA2.Text = ""
        LA3.Text = ""
        LA4.Text = ""
        Hit0.Text = ""
        LA1.Top = 270 : LA1.Left = 140
        LA2.Top = 270 : LA2.Left = 320
        LA3.Top = 450 : LA3.Left = 140
        LA4.Top = 450 : LA4.Left = 320
        Hit0.Top = 356 : Hit0.Left = 228
        LA1.ForeColor = Color.White : LA2.ForeColor = Color.White : LA3.ForeColor = Color.White : LA4.ForeColor = Color.White : Hit0.ForeColor = Color.White
        LA1.BackColor = Color.Red : LA2.BackColor = Color.Red : LA3.BackColor = Color.Red : LA4.BackColor = Color.Red : Hit0.BackColor = Color.Blue
        Hit0.Font = New Font("Sans Serif", 26, FontStyle.Bold)
        LA1.Font = New Font("Sans Serif", 26, FontStyle.Bold)
        LA2.Font = New Font("Sans Serif", 26, FontStyle.Bold)
        LA3.Font = New Font("Sans Serif", 26, FontStyle.Bold)
        LA4.Font = New Font("Sans Serif", 26, FontStyle.Bold)
        ' Only ListView1, the device picker, stays visible until a device is selected.
        ListBox1.Visible = False
        ListView2.Visible = False
        PictureBox1.Visible = False
        ' ShowDialog blocks, so scanning starts only after Form1 is closed.
        Form1.ShowDialog()
        ' The advertisement and notification handlers are raised outside the UI thread and pass
        ' themselves to it with Invoke, so this setting, which turns off the cross-thread check, is
        ' not relied on.
        Control.CheckForIllegalCrossThreadCalls = False
        BLE_StartScanner()
    End Sub

    Private Sub BShot_Click(sender As Object, e As EventArgs) Handles BShot.Click
        MsgBox("You must use MKShotPro version for shot recording...")   ' for shot recording ...
    End Sub

    Private Sub BLog_Click(sender As Object, e As EventArgs) Handles BLog.Click
        MsgBox("You must use MKShotPro version for logging...")     ' for logging ...

    End Sub

    Private Sub MainForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Each resize forces both lists back to these fixed sizes, overriding the size ListView2
        ' reached by growing row by row.
        ListView1.Size = New System.Drawing.Size(120, 150)
        ListView2.Size = New System.Drawing.Size(500, 200)
    End Sub

    Private Sub BLE_StartScanner()
        ListView1.Items.Clear()
        Try
            watcher = New BluetoothLEAdvertisementWatcher()
            ' Active scanning asks devices for scan responses, which is where a local name is
            ' often carried.
            watcher.ScanningMode = BluetoothLEScanningMode.Active
            AddHandler watcher.Received, AddressOf OnAdvertisementReceived
            ' The signal-strength filter samples every 500 ms and treats a device as out of range
            ' after one second without advertisements.
            watcher.SignalStrengthFilter.OutOfRangeTimeout = TimeSpan.FromMilliseconds(1000)
            watcher.SignalStrengthFilter.SamplingInterval = TimeSpan.FromMilliseconds(500)
            watcher.Start()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per received advertisement; an advertisement without a local name is ignored.
    ''' </summary>
    Private Sub OnAdvertisementReceived(sender As BluetoothLEAdvertisementWatcher, args As BluetoothLEAdvertisementReceivedEventArgs)
        If Me.InvokeRequired Then
            ' Re-enters this same method on the UI thread and returns, so ListView1 is only
            ' changed from the form's thread.
            Me.Invoke(New Action(Of BluetoothLEAdvertisementWatcher, BluetoothLEAdvertisementReceivedEventArgs)(AddressOf OnAdvertisementReceived), sender, args)
            Exit Sub
        End If
        name_buffer = args.Advertisement.LocalName
        Try
            If name_buffer <> String.Empty Then
                ' Duplicates are judged by displayed name, so a second device advertising an
                ' already listed name is not added.
                If Not ItemExist(name_buffer) Then
                    name_s = name_buffer
                    Dim lvi As New ListViewItem(New String() {name_s})
                    ' The 64-bit Bluetooth address is kept as decimal text so
                    ' ListView1_SelectedIndexChanged can hand it on without another lookup.
                    lvi.Tag = args.BluetoothAddress.ToString
                    ' Only names beginning with "MK-" are listed; other names are dropped, so they
                    ' are checked again on every advertisement.
                    If lvi.Text.StartsWith("MK-", StringComparison.Ordinal) Then
                        ListView1.Items.Add(lvi)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub BLE_StopScanner()
        Try
            ' If the watcher was never created, because starting the scan failed, the exception
            ' here is caught and shown as a message.
            watcher.Stop()
            watcher.ScanningMode = BluetoothLEScanningMode.Passive
            RemoveHandler watcher.Received, AddressOf OnAdvertisementReceived
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handles every notification from any subscribed characteristic; the payload is ASCII text
    ''' whose second character selects the region and whose digits between "]" and "#" give a time
    ''' in milliseconds.
    ''' </summary>
    Private Sub Characteristic_ValueChanged(sender As GattCharacteristic, args As GattValueChangedEventArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of GattCharacteristic, GattValueChangedEventArgs)(AddressOf Characteristic_ValueChanged), sender, args)
            Exit Sub
        End If
        ' Set to 0 when a zero time resets the list; the drawing step below then paints all five
        ' circles red.
        Dim kezd As Integer = 1
        sno += 1
        TargetBMPList.ImageSize = New System.Drawing.Size(24, 24)
        ListView2.LargeImageList = TargetBMPList
        ListView2.SmallImageList = TargetBMPList
        Try
            Dim reader = DataReader.FromBuffer(args.CharacteristicValue)
            ' The array is sized to the bytes left in the buffer; an empty value gives an empty
            ' string, and the whole block is skipped.
            Dim input(reader.UnconsumedBufferLength - 1) As Byte
            reader.ReadBytes(input)
            TxValue = System.Text.Encoding.ASCII.GetString(input)
            If TxValue <> String.Empty Then
                s_id = " "
                For Each sid As String In UUIDString
                    ' Entries shorter than 36 characters make Substring throw, which ends this
                    ' notification at the Catch below with a message.
                    If sid.Substring(0, 36) = sender.Uuid.ToString Then
                        s_id = sid.Substring(36)
                        Exit For
                    End If
                Next
                ' For a payload "[A]12340#", index 1 gives "A".
                s_number = TxValue.Substring(1, 1)
                s_time = t_time
                ' Takes the text between the first "]" and the first "#": for "[A]12340#" that is
                ' from index 3 for 8 - 2 - 1 = 5 characters, "12340"; a missing marker makes
                ' Substring throw and the Catch shows it.
                t_time = TxValue.Substring(TxValue.IndexOf("]") + 1, TxValue.IndexOf("#") - TxValue.IndexOf("]") - 1)
                ' Milliseconds are rounded to a whole number and shown as seconds: 12340 becomes
                ' "12.34".
                t_time = Format(Convert.ToInt32(Convert.ToDecimal(t_time)) / 1000, "00.00")
                ' The interval is this time minus the previous one; with a previous "10.50" and a
                ' current "12.34" it is "01.84".
                s_time = Format(Convert.ToDecimal(t_time) - Convert.ToDecimal(s_time), "00.00")
                ' The string is converted to a number for the comparison; a negative interval,
                ' such as after a reset to zero, is shown as "00.00".
                If s_time < 0 Then
                    s_time = Format(0, "00.00")
                End If
                s_now = DateTime.Now.ToString(format:="dd/MM/yyyy-HH:mm:ss.ff")
                ' A time of zero starts a new series: earlier rows are cleared and ListView2 goes
                ' back to its starting strip.
                If Convert.ToDecimal(t_time) = 0 Then
                    ListView2.Items.Clear()
                    ListView2.Top = 280
                    ListView2.Left = 10
                    ListView2.Size = New System.Drawing.Size(300, 50)
                    kezd = 0
                End If
                ' Letters "A" to "D" give the four corner rows in red, "0" gives the " 50sec" row,
                ' and "5" gives a blue CENTER row; any other character, including "1" to "4", adds
                ' a CENTER row in the default colour.
                Select Case s_number
                    Case "A"
                        Dim LB1 As New ListViewItem(" TOP LEFT", 1)
                        LB1.SubItems.Add(sno)
                        LB1.SubItems.Add(s_time)
                        LB1.SubItems.Add(t_time)
                        ListView2.Items.Add(LB1)
                        ListView2.Items(ListView2.Items.Count - 1).ForeColor = Color.Red
                        CA1 += 1
                    Case "B"
                        Dim LB2 As New ListViewItem(" TOP RIGHT", 2)
                        LB2.SubItems.Add(sno)
                        LB2.SubItems.Add(s_time)
                        LB2.SubItems.Add(t_time)
                        ListView2.Items.Add(LB2)
                        ListView2.Items(ListView2.Items.Count - 1).ForeColor = Color.Red
                        CA2 += 1
                    Case "C"
                        Dim LB3 As New ListViewItem(" BOT.LEFT", 3)
                        LB3.SubItems.Add(sno)
                        LB3.SubItems.Add(s_time)
                        LB3.SubItems.Add(t_time)
                        ListView2.Items.Add(LB3)
                        ListView2.Items(ListView2.Items.Count - 1).ForeColor = Color.Red
                        CA3 += 1
                    Case "D"
                        Dim LB4 As New ListViewItem(" BOT.RIGHT", 4)
                        LB4.SubItems.Add(sno)
                        LB4.SubItems.Add(s_time)
                        LB4.SubItems.Add(t_time)
                        ListView2.Items.Add(LB4)
                        ListView2.Items(ListView2.Items.Count - 1).ForeColor = Color.Red
                        CA4 += 1
                    Case "0"
                        Dim LB0 As New ListViewItem(" 50sec", 5)
                        LB0.SubItems.Add(sno)
                        LB0.SubItems.Add(s_time)
                        LB0.SubItems.Add(t_time)
                        ListView2.Items.Add(LB0)
                        ListView2.Items(ListView2.Items.Count - 1).ForeColor = Color.Red
                        ' "0" and "5" readings also log the shot number and time to ListBox1,
                        ' after a second increment of sno: if sno was 3 before this call, the
                        ' entry reads "5 - " and the time.
                        sno += 1
                        ListBox1.Items.Add(sno & " - " & t_time)
                    Case "5"
                        Dim LH0 As New ListViewItem(" CENTER", 0)
                        LH0.SubItems.Add(sno)
                        LH0.SubItems.Add(s_time)
                        LH0.SubItems.Add(t_time)
                        ListView2.Items.Add(LH0)
                        ListView2.Items(ListView2.Items.Count - 1).ForeColor = Color.Blue
                        CHit0 += 1
                        sno += 1
                        ListBox1.Items.Add(sno & " - " & t_time)
                    Case Else
                        Dim LM0 As New ListViewItem(" CENTER", 0)
                        LM0.SubItems.Add(sno)
                        LM0.SubItems.Add(s_time)
                        LM0.SubItems.Add(t_time)
                        ListView2.Items.Add(LM0)
                        CHit0 += 1
                End Select
                ' Each row moves the list up 25 and makes it 25 taller; from Top 280 and height
                ' 50, eight rows bring it to Top 80 and height 250, where growth stops.
                If ListView2.Height < 250 Then
                    ListView2.Top = ListView2.Top - 25
                    ListView2.Size = New System.Drawing.Size(300, ListView2.Height + 25)
                End If
                ListView2.EnsureVisible(ListView2.Items.Count - 1)
                v_time = s_time
                ' Shapes and text are drawn straight onto the form surface, so they are not kept,
                ' and the next repaint of that area removes them.
                Dim drw As System.Drawing.Graphics = Me.CreateGraphics()
                Dim Pen1 As New System.Drawing.Pen(System.Drawing.Color.Green, 5)
                Dim Pen2 As New System.Drawing.Pen(System.Drawing.Color.Red, 5)
                Dim Pen3 As New System.Drawing.Pen(System.Drawing.Color.Black, 5)
                Dim shape As System.Drawing.Graphics = Me.CreateGraphics()
                Dim rect As New System.Drawing.Rectangle()
                rect.Width = 25
                rect.Height = 25
                rect.Y = 30
                ' A row of five 25-pixel circles at X 50, 100, 150, 200 and 250: "1" paints the
                ' first green and the rest red, "2" to "5" paint only their own circle green and
                ' write the times further right, and "0" draws nothing here.
                Select Case s_number
                    Case "0"
                    Case "1"
                        rect.X = 50
                        shape.DrawEllipse(Pen1, rect)
                        shape.FillEllipse(Brushes.Green, rect)
                        rect.X = 100
                        shape.DrawEllipse(Pen2, rect)
                        shape.FillEllipse(Brushes.Red, rect)
                        rect.X = 150
                        shape.DrawEllipse(Pen2, rect)
                        shape.FillEllipse(Brushes.Red, rect)
                        rect.X = 200
                        shape.DrawEllipse(Pen2, rect)
                        shape.FillEllipse(Brushes.Red, rect)
                        rect.X = 250
                        shape.DrawEllipse(Pen2, rect)
                        shape.FillEllipse(Brushes.Red, rect)
                        drw.DrawString(t_time, New Font("tahoma", 15), New SolidBrush(Color.Green), 555, 150)
                    Case "2"
                        rect.X = 100
                        shape.DrawEllipse(Pen1, rect)
                        shape.FillEllipse(Brushes.Green, rect)
                        drw.DrawString(t_time, New Font("tahoma", 15), New SolidBrush(Color.Green), 655, 150)
                        drw.DrawString(s_time, New Font("tahoma", 10), New SolidBrush(Color.DarkSeaGreen), 615, 170)
                    Case "3"
                        rect.X = 150
                        shape.DrawEllipse(Pen1, rect)
                        shape.FillEllipse(Brushes.Green, rect)
                        drw.DrawString(t_time, New Font("tahoma", 15), New SolidBrush(Color.Green), 755, 150)
                        drw.DrawString(s_time, New Font("tahoma", 10), New SolidBrush(Color.DarkSeaGreen), 715, 170)
                    Case "4"
                        rect.X = 200
                        shape.DrawEllipse(Pen1, rect)
                        shape.FillEllipse(Brushes.Green, rect)
                        drw.DrawString(t_time, New Font("tahoma", 15), New SolidBrush(Color.Green), 855, 150)
                        drw.DrawString(s_time, New Font("tahoma", 10), New SolidBrush(Color.DarkSeaGreen), 815, 170)
                    Case "5"
                        rect.X = 250
                        shape.DrawEllipse(Pen1, rect)
                        shape.FillEllipse(Brushes.Green, rect)
                        drw.DrawString(t_time, New Font("tahoma", 15), New SolidBrush(Color.Green), 955, 150)
                        drw.DrawString(s_time, New Font("tahoma", 10), New SolidBrush(Color.DarkSeaGreen), 915, 170)
                    Case Else
                        If kezd = 0 Then
                            rect.X = 50
                            shape.DrawEllipse(Pen2, rect)
                            shape.FillEllipse(Brushes.Red, rect)
                            rect.X = 100
                            shape.DrawEllipse(Pen2, rect)
                            shape.FillEllipse(Brushes.Red, rect)
                            rect.X = 150
                            shape.DrawEllipse(Pen2, rect)
                            shape.FillEllipse(Brushes.Red, rect)
                            rect.X = 200
                            shape.DrawEllipse(Pen2, rect)
                            shape.FillEllipse(Brushes.Red, rect)
                            rect.X = 250
                            shape.DrawEllipse(Pen2, rect)
                            shape.FillEllipse(Brushes.Red, rect)
                        End If
                End Select
                ' After a "5" or "0" reading the UI thread pauses for two seconds, then all five
                ' circles are repainted white with a black outline.
                If s_number = "5" Or s_number = "0" Then
                    System.Threading.Thread.Sleep(2000)
                    rect.X = 50
                    shape.DrawEllipse(Pen3, rect)
                    shape.FillEllipse(Brushes.White, rect)
                    rect.X = 100
                    shape.DrawEllipse(Pen3, rect)
                    shape.FillEllipse(Brushes.White, rect)
                    rect.X = 150
                    shape.DrawEllipse(Pen3, rect)
                    shape.FillEllipse(Brushes.White, rect)
                    rect.X = 200
                    shape.DrawEllipse(Pen3, rect)
                    shape.FillEllipse(Brushes.White, rect)
                    rect.X = 250
                    shape.DrawEllipse(Pen3, rect)
                    shape.FillEllipse(Brushes.White, rect)
                End If
                drw.Dispose() : shape.Dispose() : Pen1.Dispose() : Pen2.Dispose() : Pen3.Dispose()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub DeviceWatcher_Stopped(sender As DeviceWatcher, args As Object)

    End Sub

    Private Sub DeviceWatcher_EnumerationCompleted(sender As DeviceWatcher, args As Object)

    End Sub

    Private Sub DeviceWatcher_Removed(sender As DeviceWatcher, args As DeviceInformationUpdate)

    End Sub

    Private Sub DeviceWatcher_Updated(sender As DeviceWatcher, args As DeviceInformationUpdate)

    End Sub

    Private Sub DeviceWatcher_Added(sender As DeviceWatcher, args As DeviceInformation)
        ' Keeps the watcher's DeviceInformation for the selected name, so device depends on this
        ' event arriving for a matching name.
        If args.Name = lname Then
            device = args
        End If
    End Sub

    ''' <summary>
    ''' Compares names with exact, case-sensitive String.Equals against every listed item.
    ''' </summary>
    Private Function ItemExist(text As String) As Boolean
        For Each item As ListViewItem In ListView1.Items
            If item.Text.Equals(text) Then
                Return True
            End If
        Next item
        Return False
    End Function

    ''' <summary>
    ''' Writes each row as pipe-separated cells, for example "| TOP LEFT | 4 | 01.84 | 12.34 |", one
    ''' row per line; a failed write is reported in a message box.
    ''' </summary>
    Private Sub ListviewToText(LV As ListView)
        Dim sdl As New SaveFileDialog
        sdl.Filter = "Text Files (*.txt)|*.txt"
        ' Nothing is written unless the dialog returns OK with a file name.
        If sdl.ShowDialog = DialogResult.OK And sdl.FileName <> "" Then
            Try
                Dim sw As New System.IO.StreamWriter(sdl.FileName)
                For rws As Integer = 0 To LV.Items.Count - 1
                    sw.Write("| " + LV.Items(rws).Text)
                    For sb As Integer = 1 To LV.Items(rws).SubItems.Count - 1
                        sw.Write(" | " + LV.Items(rws).SubItems(sb).Text)
                    Next
                    sw.Write(" |")
                    sw.Write(Environment.NewLine) ' or use vbNewLine 
                Next
                sw.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        MsgBox("nn")
    End Sub

    ''' <summary>
    ''' Being Async Sub, this returns to its caller at the first Await, so
    ''' ListView1_SelectedIndexChanged swaps the lists before the connection has finished.
    ''' </summary>
    Private Async Sub BLE_Connection()

        ' The device watcher only fills the device field through DeviceWatcher_Added; the
        ' connection itself uses the address below.
        deviceWatcher = DeviceInformation.CreateWatcher(BluetoothLEDevice.GetDeviceSelector())
        AddHandler deviceWatcher.Added, AddressOf DeviceWatcher_Added
        AddHandler deviceWatcher.EnumerationCompleted, AddressOf DeviceWatcher_EnumerationCompleted
        AddHandler deviceWatcher.Stopped, AddressOf DeviceWatcher_Stopped
        AddHandler deviceWatcher.Updated, AddressOf DeviceWatcher_Updated
        AddHandler deviceWatcher.Removed, AddressOf DeviceWatcher_Removed
        deviceWatcher.Start()
        ' Device_id must be the decimal address text stored in ListView1's Tag; other text makes
        ' Convert.ToUInt64 throw.
        bluetoothLEDevice = Await BluetoothLEDevice.FromBluetoothAddressAsync(Convert.ToUInt64(Device_id))
        ' A target that cannot be reached or has left range gives Nothing here.
        If bluetoothLEDevice Is Nothing Then
            MsgBox("Not connected...Target out of range :" & lname, MsgBoxStyle.OkOnly, "System information")
            Exit Sub
        End If
        ' Uncached mode reads the service list from the device itself, not from the system's
        ' stored copy.
        Result = Await bluetoothLEDevice.GetGattServicesAsync(BluetoothCacheMode.Uncached)
        Dim l_service As IReadOnlyList(Of GattDeviceService) = Result.Services
        For Each service In l_service
            Dim characteristicsResult As GattCharacteristicsResult = Await service.GetCharacteristicsAsync(BluetoothCacheMode.Uncached)
            Dim characteristics As IReadOnlyList(Of GattCharacteristic) = characteristicsResult.Characteristics
            For Each characteristic In characteristics
                Dim properties As GattCharacteristicProperties = characteristic.CharacteristicProperties
                ' A non-zero result of the bitwise test counts as True, so only characteristics
                ' that can notify are subscribed.
                If (properties And GattCharacteristicProperties.Notify) Then
                    Try
                        ' Writing the Notify value to the client configuration descriptor turns on
                        ' notifications; the handler is added right after, so
                        ' Characteristic_ValueChanged receives them.
                        Dim status As GattCommunicationStatus = Await characteristic.WriteClientCharacteristicConfigurationDescriptorAsync(GattClientCharacteristicConfigurationDescriptorValue.Notify)
                        AddHandler characteristic.ValueChanged, AddressOf Characteristic_ValueChanged
                        LA1.Visible = False : LA2.Visible = False : LA3.Visible = False : LA4.Visible = False : Hit0.Visible = False
                        LA1.Text = "" : LA2.Text = "" : LA3.Text = "" : LA4.Text = "" : Hit0.Text = ""
                        Me.Text = "MK Target System (2023) / " & device.Name
                        ' Shown once for every notifying characteristic found, so a device with
                        ' several gives several messages.
                        MsgBox("Connected...Ready to start using of system :" & device.Name, MsgBoxStyle.OkOnly, "System information")
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            Next
        Next
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' The scan is stopped before connecting, so no further advertisements change ListView1
        ' while it is hidden.
        BLE_StopScanner()
        ' Name and address are stored before BLE_Connection, which reads both fields.
        lname = ListView1.SelectedItems(0).Text
        Device_id = ListView1.SelectedItems(0).Tag
        BLE_Connection()
        ListView1.Visible = False
        ListView2.Visible = True

    End Sub
End Class
