Namespace UPnP_AV.ContentDirectory_v1

    ''' <summary>
    ''' An object of the ContentDirectory (DIDL-Lite): a container or an item
    ''' </summary>
    Public Class CD_Object
        Public ID As String
        Public Title As String
        Public Resource() As CD_Resource = {}

        ''' <summary>
        ''' creates a CD_Container or a CD_Item from a DIDL-Lite container or item element
        ''' </summary>
        Public Shared Function Create_CD_Object(ByVal node As Xml.XmlNode) As CD_Object
            Dim obj As CD_Object
            Select Case node.LocalName
                Case "container"
                    obj = New CD_Container
                Case "item"
                    obj = New CD_Item
                Case Else
                    obj = New CD_Object
            End Select
            obj.ID = node.Attributes("id")?.Value
            For Each child As Xml.XmlNode In node.ChildNodes
                Select Case child.LocalName
                    Case "title"
                        obj.Title = child.InnerText
                    Case "res"
                        Dim res As New CD_Resource
                        res.URI = New Uri(child.InnerText.Trim())
                        res.size = CLng(If(child.Attributes("size")?.Value, "0"))
                        res.duration = child.Attributes("duration")?.Value
                        res.protocolInfo = child.Attributes("protocolInfo")?.Value
                        ReDim Preserve obj.Resource(obj.Resource.Length)
                        obj.Resource(obj.Resource.Length - 1) = res
                End Select
            Next
            Return obj
        End Function
    End Class

    Public Class CD_Container
        Inherits CD_Object
    End Class

    Public Class CD_Item
        Inherits CD_Object
    End Class

    ''' <summary>
    ''' A resource (res element) of an object: where it is, how big and how long it is and its protocolInfo
    ''' </summary>
    Public Class CD_Resource
        Public URI As Uri
        Public size As Long
        Public duration As String
        Public protocolInfo As String
    End Class

End Namespace
