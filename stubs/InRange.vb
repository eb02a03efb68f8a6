' Stand-in for the Windows Bluetooth LE API and the devices in range: these machines have no radio.
' The person running the program names the devices in range in BLE_DEVICES ("address=name;...",
' the address a decimal number) and sends their notifications as lines "address payload" on
' standard input.
Friend Module InRange
    Private ReadOnly Subscribed As New List(Of Windows.Devices.Bluetooth.GenericAttributeProfile.GattCharacteristic)
    Private Reader As Thread

    ''' <summary>The devices in range, as BLE_DEVICES names them, in order.</summary>
    Friend Function Devices() As List(Of KeyValuePair(Of ULong, String))
        Dim found As New List(Of KeyValuePair(Of ULong, String))
        For Each pair As String In (If(Environment.GetEnvironmentVariable("BLE_DEVICES"), "")).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts As String() = pair.Split(New Char() {"="c}, 2)
            found.Add(New KeyValuePair(Of ULong, String)(ULong.Parse(parts(0).Trim()), If(parts.Length > 1, parts(1), "")))
        Next
        Return found
    End Function

    ''' <summary>Runs an event through the context it was asked for in, directly where there is none.</summary>
    Friend Sub Raise(context As SynchronizationContext, action As Action)
        If context Is Nothing Then
            action()
        Else
            context.Post(Sub(state) action(), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Adds a characteristic to those that standard input notifies, and starts reading it once the
    ''' caller's current work is done, as a device notifies only after the subscribing write completes.
    ''' </summary>
    Friend Sub Subscribe(characteristic As Windows.Devices.Bluetooth.GenericAttributeProfile.GattCharacteristic)
        SyncLock Subscribed
            Subscribed.Add(characteristic)
            If Reader Is Nothing OrElse Not Reader.IsAlive Then
                Dim started As New Thread(AddressOf ReadNotifications) With {.IsBackground = True}
                Reader = started
                Raise(SynchronizationContext.Current, Sub() started.Start(Console.In))
            End If
        End SyncLock
    End Sub

    ''' <summary>Each line "address payload" notifies that device's subscribed characteristics, until the input ends.</summary>
    Private Sub ReadNotifications(input As Object)
        Dim reader = CType(input, IO.TextReader)
        Dim line As String = reader.ReadLine()
        While line IsNot Nothing
            Dim parts As String() = line.Split(New Char() {" "c}, 2)
            Dim address As ULong
            If ULong.TryParse(parts(0), address) Then
                Dim payload As Byte() = Text.Encoding.ASCII.GetBytes(If(parts.Length > 1, parts(1), ""))
                SyncLock Subscribed
                    For Each characteristic In Subscribed
                        If characteristic.Address = address Then characteristic.Notify(payload)
                    Next
                End SyncLock
            End If
            line = reader.ReadLine()
        End While
        SyncLock Subscribed
            Subscribed.Clear()
        End SyncLock
    End Sub
End Module
