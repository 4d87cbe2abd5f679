''' <summary>
''' Entry of the combobox cbMediaServers: holds the device and shows its friendly name
''' </summary>
Public Class UPnPDeviceListItemWrapper

    Public ReadOnly Property UPnPDevice As UPNPLib.UPnPDevice

    Public Sub New(ByVal pDevice As UPNPLib.IUPnPDevice)
        UPnPDevice = CType(pDevice, UPNPLib.UPnPDevice)
    End Sub

    Public Overrides Function ToString() As String
        Return UPnPDevice.FriendlyName
    End Function

End Class
