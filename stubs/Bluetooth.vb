' Stand-in for the Windows Bluetooth LE API and the devices in range: each device that BLE_DEVICES
' names has one GATT service with a notifying characteristic and one that doesn't notify.
Namespace Windows.Devices.Bluetooth
    Public Enum BluetoothCacheMode
        Cached = 0
        Uncached = 1
    End Enum

    Public Class BluetoothLEDevice
        Private ReadOnly Services As GenericAttributeProfile.GattDeviceServicesResult

        Private Sub New(address As ULong)
            Services = New GenericAttributeProfile.GattDeviceServicesResult With {
                .Services = {New GenericAttributeProfile.GattDeviceService(address)}}
        End Sub

        Public Shared Function GetDeviceSelector() As String
            Return "BluetoothLE"
        End Function

        ''' <summary>The device in range at that address, or Nothing; the answer comes after the caller's pending events.</summary>
        Public Shared Async Function FromBluetoothAddressAsync(address As ULong) As Task(Of BluetoothLEDevice)
            Await Task.Yield()
            For Each device In InRange.Devices()
                If device.Key = address Then Return New BluetoothLEDevice(address)
            Next
            Return Nothing
        End Function

        Public Function GetGattServicesAsync(cacheMode As BluetoothCacheMode) As Task(Of GenericAttributeProfile.GattDeviceServicesResult)
            Return Task.FromResult(Services)
        End Function
    End Class
End Namespace
