''' <summary>
''' Reads and writes the download directory in the XML file UPnPBrowser.config in the folder of the application
''' </summary>
Module Konfiguration

    Private ReadOnly ConfigDatei As String = AppDomain.CurrentDomain.BaseDirectory & "UPnPBrowser.config"

    'gives "" as long as the config file does not exist (first start)
    Public Function LeseConfigDatei() As String
        If Not IO.File.Exists(ConfigDatei) Then
            Return ""
        End If
        Return XDocument.Load(ConfigDatei).Root.<Downloadverzeichnis>.Value
    End Function

    Public Sub SchreibeConfigDatei(ByVal Pfad As String)
        Dim Config = <?xml version="1.0" encoding="utf-8"?>
                     <UPnPBrowser>
                         <Downloadverzeichnis><%= Pfad %></Downloadverzeichnis>
                     </UPnPBrowser>
        Config.Save(ConfigDatei)
    End Sub

End Module
