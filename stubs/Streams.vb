' Stand-in for the Windows Bluetooth LE API and the devices in range: a notification's bytes are a
' plain array here.
Namespace Windows.Storage.Streams
    ''' <summary>Reads the bytes of a notification.</summary>
    Public Class DataReader
        Private ReadOnly Bytes As Byte()
        Private Position As Integer

        Private Sub New(buffer As Byte())
            Bytes = buffer
        End Sub

        Public Shared Function FromBuffer(buffer As Byte()) As DataReader
            Return New DataReader(buffer)
        End Function

        Public ReadOnly Property UnconsumedBufferLength As UInteger
            Get
                Return CUInt(Bytes.Length - Position)
            End Get
        End Property

        Public Sub ReadBytes(value As Byte())
            Array.Copy(Bytes, Position, value, 0, value.Length)
            Position += value.Length
        End Sub
    End Class
End Namespace
