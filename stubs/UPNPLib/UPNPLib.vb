' Stand-in for UPNPLib, the interop library of the Windows UPnP service (upnp.dll): an OS service,
' so the device finder finds no devices.
Namespace UPNPLib

    Public Class UPnPDevice
        Public ReadOnly Property FriendlyName As String
        Public ReadOnly Property PresentationURL As String
    End Class

    Public Class UPnPDevices
        Inherits List(Of UPnPDevice)
    End Class

    Public Class UPnPDeviceFinder
        Public Function FindByType(typeURI As String, flags As Integer) As UPnPDevices
            Return New UPnPDevices
        End Function
    End Class

End Namespace
