''' <summary>
''' Receives the results of the devicefinder and hands them on to the application as events
''' </summary>
Public Class myUPnPDeviceFinderCallback
    Implements UPNPLib.IUPnPDeviceFinderCallback

    ''' <summary>
    ''' Each event carries the lFindData handle of the find that reported it, so a handler can tell
    ''' one search from another.
    ''' </summary>
    Public Event DeviceFound(ByVal lFindData As Integer, ByVal pDevice As UPNPLib.IUPnPDevice)
    Public Event DeviceLost(ByVal lFindData As Integer, ByVal bstrUDN As String)
    Public Event SearchOperationCompleted(ByVal lFindData As Integer)

    ''' <summary>
    ''' The finder passes the concrete UPnPDevice, and DeviceFound hands it on typed as IUPnPDevice.
    ''' UPnPDeviceListItemWrapper casts it back to UPnPDevice.
    ''' </summary>
    Public Sub DeviceAdded(ByVal lFindData As Integer, ByVal pDevice As UPNPLib.UPnPDevice) Implements UPNPLib.IUPnPDeviceFinderCallback.DeviceAdded
        RaiseEvent DeviceFound(lFindData, pDevice)
    End Sub

    ''' <summary>
    ''' Only the UDN arrives here, so a handler must match it against the devices it kept from
    ''' DeviceFound.
    ''' </summary>
    Public Sub DeviceRemoved(ByVal lFindData As Integer, ByVal bstrUDN As String) Implements UPNPLib.IUPnPDeviceFinderCallback.DeviceRemoved
        RaiseEvent DeviceLost(lFindData, bstrUDN)
    End Sub

    Public Sub SearchComplete(ByVal lFindData As Integer) Implements UPNPLib.IUPnPDeviceFinderCallback.SearchComplete
        RaiseEvent SearchOperationCompleted(lFindData)
    End Sub

End Class
