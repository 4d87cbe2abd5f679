' Stand-in for Windows' UPnP API (UPNPLib): what a device finder reports to its caller.
Public Interface IUPnPDeviceFinderCallback
    Sub DeviceAdded(ByVal lFindData As Integer, ByVal pDevice As UPnPDevice)
    Sub DeviceRemoved(ByVal lFindData As Integer, ByVal bstrUDN As String)
    Sub SearchComplete(ByVal lFindData As Integer)
End Interface
