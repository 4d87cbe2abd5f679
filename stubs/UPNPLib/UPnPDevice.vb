' Stand-in for Windows' UPnP API (UPNPLib): a root device, read from the description XML at its LOCATION.
Public Interface IUPnPDevice
    ReadOnly Property [Type] As String
    ReadOnly Property FriendlyName As String
    ReadOnly Property UniqueDeviceName As String
    ''' <summary>
    ''' In this stub Services is a plain list indexed by position, unlike UPNPLib's UPnPServices
    ''' collection, which is looked up by service ID.
    ''' </summary>
    ReadOnly Property Services As List(Of UPnPService)
End Interface

Public Class UPnPDevice
    Implements IUPnPDevice

    Public ReadOnly Property [Type] As String Implements IUPnPDevice.Type
    Public ReadOnly Property FriendlyName As String Implements IUPnPDevice.FriendlyName
    Public ReadOnly Property UniqueDeviceName As String Implements IUPnPDevice.UniqueDeviceName
    Public ReadOnly Property Services As New List(Of UPnPService) Implements IUPnPDevice.Services

    Friend Sub New(ByVal location As Uri)
        Dim description As XDocument
        Using client As New WebClient
            description = XDocument.Parse(client.DownloadString(location))
        End Using
        Dim ns As XNamespace = description.Root.Name.Namespace
        ' Relative URLs are resolved against URLBase where the description has one, else against LOCATION.
        Dim urlBase = description.Root.Element(ns + "URLBase")
        Dim baseUri As Uri = If(urlBase Is Nothing, location, New Uri(urlBase.Value))
        Dim device = description.Root.Element(ns + "device")
        [Type] = device.Element(ns + "deviceType").Value
        FriendlyName = device.Element(ns + "friendlyName").Value
        UniqueDeviceName = device.Element(ns + "UDN").Value
        For Each service In device.Elements(ns + "serviceList").Elements(ns + "service")
            Services.Add(New UPnPService(service.Element(ns + "serviceType").Value,
                                         New Uri(baseUri, service.Element(ns + "controlURL").Value),
                                         New Uri(baseUri, service.Element(ns + "SCPDURL").Value)))
        Next
    End Sub
End Class
