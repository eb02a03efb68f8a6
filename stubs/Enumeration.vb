' Stand-in for the Windows Bluetooth LE API and the devices in range: the device watcher finds the
' devices that BLE_DEVICES names (see InRange.vb).
Namespace Windows.Devices.Enumeration
    Public Class DeviceInformation
        Public Property Name As String

        Public Shared Function CreateWatcher(aqsFilter As String) As DeviceWatcher
            Return New DeviceWatcher()
        End Function
    End Class

    Public Class DeviceInformationUpdate
    End Class

    Public Class DeviceWatcher
        Public Event Added(sender As DeviceWatcher, args As DeviceInformation)
        Public Event Updated(sender As DeviceWatcher, args As DeviceInformationUpdate)
        Public Event Removed(sender As DeviceWatcher, args As DeviceInformationUpdate)
        Public Event EnumerationCompleted(sender As DeviceWatcher, args As Object)
        Public Event Stopped(sender As DeviceWatcher, args As Object)

        ''' <summary>Finds each device in range, then completes the enumeration.</summary>
        Public Sub Start()
            Dim context As SynchronizationContext = SynchronizationContext.Current
            For Each device In InRange.Devices()
                Dim info As New DeviceInformation With {.Name = device.Value}
                InRange.Raise(context, Sub() RaiseEvent Added(Me, info))
            Next
            InRange.Raise(context, Sub() RaiseEvent EnumerationCompleted(Me, Nothing))
        End Sub
    End Class
End Namespace
