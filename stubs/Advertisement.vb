' Stand-in for the Windows Bluetooth LE API and the devices in range: the watcher hears the
' devices that BLE_DEVICES names (see InRange.vb), on a worker thread as the Windows API does.
Namespace Windows.Devices.Bluetooth.Advertisement
    Public Enum BluetoothLEScanningMode
        Passive = 0
        Active = 1
    End Enum

    Public Class BluetoothSignalStrengthFilter
        Public Property OutOfRangeTimeout As TimeSpan
        Public Property SamplingInterval As TimeSpan
    End Class

    Public Class BluetoothLEAdvertisement
        Public Property LocalName As String
    End Class

    Public Class BluetoothLEAdvertisementReceivedEventArgs
        Public Property Advertisement As BluetoothLEAdvertisement
        Public Property BluetoothAddress As ULong
    End Class

    ''' <summary>Once started, hears every device in range, and again every SamplingInterval, until stopped.</summary>
    Public Class BluetoothLEAdvertisementWatcher
        Private Timer As Timer
        Public Property ScanningMode As BluetoothLEScanningMode
        Public Property SignalStrengthFilter As New BluetoothSignalStrengthFilter
        Public Event Received(sender As BluetoothLEAdvertisementWatcher, args As BluetoothLEAdvertisementReceivedEventArgs)

        Public Sub Start()
            Timer = New Timer(AddressOf Advertise, Nothing, 0, CInt(SignalStrengthFilter.SamplingInterval.TotalMilliseconds))
        End Sub

        Public Sub [Stop]()
            If Timer IsNot Nothing Then Timer.Dispose()
            Timer = Nothing
        End Sub

        Private Sub Advertise(state As Object)
            For Each device In InRange.Devices()
                Dim args As New BluetoothLEAdvertisementReceivedEventArgs With {
                    .Advertisement = New BluetoothLEAdvertisement With {.LocalName = device.Value},
                    .BluetoothAddress = device.Key}
                If Timer IsNot Nothing Then RaiseEvent Received(Me, args)
            Next
        End Sub
    End Class
End Namespace
