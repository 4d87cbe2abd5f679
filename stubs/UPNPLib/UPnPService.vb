' Stand-in for Windows' UPnP API (UPNPLib): a service of a device, whose actions are called by SOAP.
Public Class UPnPService

    Private Shared ReadOnly Soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
    Private ReadOnly ControlUrl As Uri
    Private ReadOnly ScpdUrl As Uri
    'the service description, read at the first call
    Private Scpd As XDocument

    Public ReadOnly Property ServiceTypeIdentifier As String

    Friend Sub New(ByVal serviceType As String, ByVal controlUrl As Uri, ByVal scpdUrl As Uri)
        ServiceTypeIdentifier = serviceType
        Me.ControlUrl = controlUrl
        Me.ScpdUrl = scpdUrl
    End Sub

    ''' <summary>Calls the action with the in-arguments in the order of the service description
    ''' and gives back its out-arguments, in that order too, as an array in pvOutActionArgs.
    ''' A SOAP fault or an HTTP error throws a WebException.</summary>
    Public Function InvokeAction(ByVal bstrActionName As String, ByVal vInActionArgs As Object, ByRef pvOutActionArgs As Object) As Object
        If Scpd Is Nothing Then
            Using client As New WebClient
                Scpd = XDocument.Parse(client.DownloadString(ScpdUrl))
            End Using
        End If
        Dim ns As XNamespace = Scpd.Root.Name.Namespace
        Dim action = Scpd.Descendants(ns + "action").First(Function(a) a.Element(ns + "name").Value = bstrActionName)
        Dim arguments = action.Descendants(ns + "argument")
        Dim inNames = ArgumentNames(arguments, ns, "in")
        Dim inValues = CType(vInActionArgs, Object())

        Dim request As New XElement(CType(ServiceTypeIdentifier, XNamespace) + bstrActionName,
                                    New XAttribute(XNamespace.Xmlns + "u", ServiceTypeIdentifier))
        For i = 0 To inNames.Count - 1
            request.Add(New XElement(inNames(i), inValues(i)))
        Next
        Dim envelope = <s:Envelope xmlns:s="http://schemas.xmlsoap.org/soap/envelope/" s:encodingStyle="http://schemas.xmlsoap.org/soap/encoding/">
                           <s:Body><%= request %></s:Body>
                       </s:Envelope>

        Dim response As XDocument
        Using client As New WebClient
            client.Encoding = Encoding.UTF8
            client.Headers.Add("Content-Type", "text/xml; charset=""utf-8""")
            client.Headers.Add("SOAPACTION", """" & ServiceTypeIdentifier & "#" & bstrActionName & """")
            response = XDocument.Parse(client.UploadString(ControlUrl, "<?xml version=""1.0""?>" & envelope.ToString(SaveOptions.DisableFormatting)))
        End Using
        Dim result = response.Root.Element(Soap + "Body").Elements().First()
        pvOutActionArgs = ArgumentNames(arguments, ns, "out").Select(Function(name) CObj(result.Element(name)?.Value)).ToArray()
        Return Nothing
    End Function

    Private Shared Function ArgumentNames(ByVal arguments As IEnumerable(Of XElement), ByVal ns As XNamespace, ByVal direction As String) As List(Of String)
        Return arguments.Where(Function(a) a.Element(ns + "direction").Value.Trim() = direction).
                         Select(Function(a) a.Element(ns + "name").Value.Trim()).ToList()
    End Function
End Class
