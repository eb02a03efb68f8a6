' Stand-in for the Windows Bluetooth LE API and the devices in range: notifications come from the
' lines of standard input (see InRange.vb), on the thread that reads them.
Namespace Windows.Devices.Bluetooth.GenericAttributeProfile
    <Flags>
    Public Enum GattCharacteristicProperties As UInteger
        None = 0
        Read = 2
        Notify = 16
    End Enum

    Public Enum GattCommunicationStatus
        Success = 0
    End Enum

    Public Enum GattClientCharacteristicConfigurationDescriptorValue
        None = 0
        Notify = 1
    End Enum

    Public Class GattDeviceServicesResult
        Public Property Services As IReadOnlyList(Of GattDeviceService)
    End Class

    Public Class GattCharacteristicsResult
        Public Property Characteristics As IReadOnlyList(Of GattCharacteristic)
    End Class

    Public Class GattValueChangedEventArgs
        Public Property CharacteristicValue As Byte()
    End Class

    Public Class GattDeviceService
        Private ReadOnly Characteristics As GattCharacteristicsResult

        Friend Sub New(address As ULong)
            Characteristics = New GattCharacteristicsResult With {.Characteristics = {
                New GattCharacteristic(address, GattCharacteristicProperties.Read Or GattCharacteristicProperties.Notify),
                New GattCharacteristic(address, GattCharacteristicProperties.Read)}}
        End Sub

        Public Function GetCharacteristicsAsync(cacheMode As BluetoothCacheMode) As Task(Of GattCharacteristicsResult)
            Return Task.FromResult(Characteristics)
        End Function
    End Class

    Public Class GattCharacteristic
        Friend ReadOnly Address As ULong
        Public ReadOnly Property CharacteristicProperties As GattCharacteristicProperties
        ''' <summary>
        ''' Each characteristic gets a new random UUID in this stub, unlike a real device, whose
        ''' characteristics carry the UUIDs that the device defines.
        ''' </summary>
        Public ReadOnly Property Uuid As Guid = Guid.NewGuid()
        Public Event ValueChanged(sender As GattCharacteristic, args As GattValueChangedEventArgs)

        Friend Sub New(address As ULong, properties As GattCharacteristicProperties)
            Me.Address = address
            CharacteristicProperties = properties
        End Sub

        ''' <summary>Writing Notify subscribes this characteristic to its device's lines of standard input.</summary>
        Public Function WriteClientCharacteristicConfigurationDescriptorAsync(value As GattClientCharacteristicConfigurationDescriptorValue) As Task(Of GattCommunicationStatus)
            If value = GattClientCharacteristicConfigurationDescriptorValue.Notify Then InRange.Subscribe(Me)
            ' Every write reports Success in this stub, whereas Windows can also report the device
            ' unreachable, a protocol error or denied access.
            Return Task.FromResult(GattCommunicationStatus.Success)
        End Function

        Friend Sub Notify(payload As Byte())
            RaiseEvent ValueChanged(Me, New GattValueChangedEventArgs With {.CharacteristicValue = payload})
        End Sub
    End Class
End Namespace
