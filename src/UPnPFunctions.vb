''' <summary>
''' Helper functions for the communication with the ContentDirectory service of a mediaserver
''' </summary>
Public Class UPnPFunctions

    ''' <summary>
    ''' get the metadata (with the resources: URI, size, duration, protocolInfo) of one object of the ContentDirectory
    ''' </summary>
    Public Function GetCDObjectInformation(ByVal objectID As String, ByVal contentDirectory As UPNPLib.UPnPService) As UPnP_AV.ContentDirectory_v1.CD_Object
        Dim inArguments() As Object = {objectID, "BrowseMetadata", "res,res@size,res@duration,res@protocolInfo", 0, 0, ""}
        Dim outArguments As Object = Nothing
        contentDirectory.InvokeAction("Browse", inArguments, outArguments)

        Dim doc As New Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.LoadXml(outArguments(0))
        Return UPnP_AV.ContentDirectory_v1.CD_Object.Create_CD_Object(doc.DocumentElement.FirstChild)
    End Function

End Class
