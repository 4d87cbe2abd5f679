Option Explicit On

Imports System.IO

Public Class frmMain

#Region "Eigenschaften / Felder"

    'Felder speichert die Feld-Variablen für die Klasse, später können Eigenschaftserstellen werden, welche dann ganze Objecte wie Funktionspointer speichern könne.
    Public Mediaserver As UPNPLib.UPnPDevice = Nothing
    'ContentDirectory stores the default ContentDirectory-Service (e.g. Version 1 or 3) of the selected device, because the mediaserver property does not has these friendly name
    Public ContentDirectory As UPNPLib.UPnPService = Nothing
    'DeviceFinder is the instance of the searchmechanism in this application, it destibutes the found devices to this application
    Public DeviceFinder As New UPNPLib.UPnPDeviceFinder
    Private UPnPTools As New UPnPFunctions
#End Region


#Region "Eigenschaften"
    Public WithEvents myDeviceFinderCallback As New myUPnPDeviceFinderCallback
#End Region

    Private soMediaServers As Integer = 0


    'This constructor starts this application
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The constructor blocks until the config file exists. The loop ends only when the file
        ' appears, not on any dialog result, so a user who keeps cancelling never gets past this
        ' point.
        Try
            'init your system tray icon
            niUPnPBrowser.Visible = True
            'remove all items from the combobox cbMediaServers
            cbMediaServers.Items.Clear()

            'check: the configfile is not avalilable at the first start of this application -> show dialog to ask the user for settings
            If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "UPnPBrowser.config") = False Then
                'loop while USER is not OK and config file is not there 
                Do
                    'show dialog
                    frmEinstellungen.ShowDialog()
                    'check user canceled button -> ask them again
                    If frmEinstellungen.DialogResult = Windows.Forms.DialogResult.Abort Then
                        ' Abort only triggers this message. The loop condition, not the dialog
                        ' result, decides whether the dialog is shown again.
                        MsgBox("Es muss vor der Verwendung ein Downloadverzeichnis angegeben werden!")
                    End If
                    'loop if config file is not exist
                Loop Until System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "UPnPBrowser.config")
            End If 'reach here, when configfile is there

            'start searchmechanism, because the configfile is on the disk
            soMediaServers = DeviceFinder.CreateAsyncFind("upnp:rootdevice", 0, Me.myDeviceFinderCallback)
            ' soMediaServers holds the handle of the running search. The callbacks compare
            ' lFindData against it, so results from a cancelled search are ignored.
            DeviceFinder.StartAsyncFind(soMediaServers)

        Catch ex As Exception
            'some errors on initialization -> show message!
            MsgBox(ex.ToString)
        End Try

    End Sub


#Region "devicefinder eventhandler"

    'inform about devices found by the devicefinder (result of the searchmechanism)
    Private Sub myDeviceFinderCallback_DeviceFound(ByVal lFindData As Integer, ByVal pDevice As UPNPLib.IUPnPDevice) Handles myDeviceFinderCallback.DeviceFound
        Try
            ' Callbacks whose lFindData does not match the current handle fall through without any
            ' action.
            Select Case lFindData
                Case Me.soMediaServers
                    Select Case pDevice.Type
                        ' Only MediaServer device types 1 to 4 are listed. Other root devices are
                        ' ignored.
                        Case "urn:schemas-upnp-org:device:MediaServer:1",
                             "urn:schemas-upnp-org:device:MediaServer:2",
                             "urn:schemas-upnp-org:device:MediaServer:3",
                             "urn:schemas-upnp-org:device:MediaServer:4"
                            Me.cbMediaServers.Items.Add(New UPnPDeviceListItemWrapper(pDevice))
                    End Select
            End Select
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    'If a device was lost -> hide all devices that relies on this device
    Private Sub myDeviceFinderCallback_DeviceLost(ByVal lFindData As Integer, ByVal bstrUDN As String) Handles myDeviceFinderCallback.DeviceLost
        Try
            Select Case lFindData
                Case Me.soMediaServers
                    ' Exit For below is required because Items.Clear changes the collection being
                    ' enumerated, and continuing the For Each after that would throw.
                    For Each device As UPnPDeviceListItemWrapper In cbMediaServers.Items
                        If device.UPnPDevice.UniqueDeviceName = bstrUDN Then

                            'delete cached contents
                            If (Not Mediaserver Is Nothing) AndAlso (device.UPnPDevice.UniqueDeviceName = Me.Mediaserver.UniqueDeviceName) Then
                                ' The tree and file list are cleared only when the lost device is
                                ' the one being browsed.
                                Me.ContentBrowser.Nodes.Clear()
                                Me.lvDateiListe.Items.Clear()
                            End If

                            ' Every entry is removed, not just the lost one. Servers that are
                            ' still alive come back through DeviceFound on the restarted search.
                            Me.cbMediaServers.Items.Clear()

                            'restart searchmechanism
                            DeviceFinder.CancelAsyncFind(Me.soMediaServers)
                            ' The new handle replaces the old one, so late callbacks carrying the
                            ' cancelled handle no longer match.
                            Me.soMediaServers = DeviceFinder.CreateAsyncFind("upnp:rootdevice", 0, Me.myDeviceFinderCallback)
                            DeviceFinder.StartAsyncFind(Me.soMediaServers)
                            Exit For
                        End If
                    Next

            End Select

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub myDeviceFinderCallback_SearchOperationCompleted(ByVal lFindData As Integer) Handles myDeviceFinderCallback.SearchOperationCompleted
        Try

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

#Region "function to display the contents of the devices"

    ''' <summary>
    ''' get and load the contents of the mediaserver
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbMediaServers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbMediaServers.SelectedIndexChanged
        Try
            'get the selected device
            If Me.cbMediaServers.SelectedIndex >= 0 Then
                ' The first ContentDirectory service found (versions 1 to 4) is used, and Exit For
                ' stops the search there.
                Mediaserver = CType(Me.cbMediaServers.SelectedItem, UPnPDeviceListItemWrapper).UPnPDevice
                For Each service As UPNPLib.UPnPService In Me.Mediaserver.Services
                    Select Case service.ServiceTypeIdentifier
                        Case "urn:schemas-upnp-org:service:ContentDirectory:1",
                            "urn:schemas-upnp-org:service:ContentDirectory:2",
                            "urn:schemas-upnp-org:service:ContentDirectory:3",
                            "urn:schemas-upnp-org:service:ContentDirectory:4"
                            ContentDirectory = service
                            'clear contentbrowser
                            ContentBrowser.Nodes.Clear()
                            'set a treenode for the mediaserver
                            Dim parentTreeNode As TreeNode = ContentBrowser.Nodes.Add(Me.Mediaserver.FriendlyName)
                            parentTreeNode.SelectedImageKey = "server"
                            parentTreeNode.ImageKey = "server"
                            'load the contents of the mediaserver root into treenode
                            LoadContainerChildren(parentTreeNode)

                            Exit For
                    End Select
                Next service
            Else
                Mediaserver = Nothing
            End If
            'remove all items from the listviewcontrol
            Me.lvDateiListe.Items.Clear()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' get and load the contents (files,containers) of the container which is represented by the parentTreeNode
    ''' </summary>
    ''' <param name="parentTreeNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadFileChildren(ByRef parentTreeNode As TreeNode) As Boolean
        Try
            'get objectid of parent if items of a container are requested
            If TypeOf parentTreeNode.Tag Is UPnP_AV.ContentDirectory_v1.CD_Item Then
                ' Items have no children to browse, so False is returned without a server call.
                Return False
            End If
            'object to save result of the browsing
            Dim Result As UPnP_AV.ContentDirectory_v1.CD_Object() = Nothing

            'connect to the ObjectID (prepare the UPnP-call)
            If parentTreeNode.Tag Is Nothing Then
                ' A node without a Tag is the server node. "0" is the root container ID in
                ' ContentDirectory.
                Result = BrowseContainer("0")
            Else 'call BrowseContainer() on the ContentDirectory-Servic (upnp-communication)
                If TypeOf parentTreeNode.Tag Is UPnP_AV.ContentDirectory_v1.CD_Object Then
                    Result = BrowseContainer(CType(parentTreeNode.Tag, UPnP_AV.ContentDirectory_v1.CD_Object).ID)
                End If
            End If

            'check the result of the call
            If Result Is Nothing Then
                'result is NULL (error on the server or empty container), so no files are listed
                Me.lvDateiListe.Items.Clear()
                Return False
            Else
                'display the items of the container (download UPnP-Items)
                Me.lvDateiListe.Items.Clear()

                For Each c As UPnP_AV.ContentDirectory_v1.CD_Object In Result
                    'list files only
                    If TypeOf c Is UPnP_AV.ContentDirectory_v1.CD_Item Then
                        ' Each item is fetched again individually, which costs one extra server
                        ' call per file. An item without a resource has nothing to download and
                        ' is skipped.
                        c = Me.UPnPTools.GetCDObjectInformation(c.ID, Me.ContentDirectory)
                        If c.Resource.Length = 0 Then Continue For

                        Dim lvi As New ListViewItem(c.Title)
                        ' The download handler reads this Tag back as the CD_Object to download.
                        lvi.Tag = c
                        lvi.ImageKey = "datei"
                        lvi.SubItems.Add(dlgDownload.Dateigroesseformatieren(c.Resource(0).size))
                        lvi.SubItems.Add(c.Resource(0).duration)
                        lvDateiListe.Items.Add(lvi)
                    End If
                Next
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' get and load nested containers of the container represented by the parentTreeNode in this treenode
    ''' </summary>
    ''' <param name="parentTreeNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadContainerChildren(ByRef parentTreeNode As TreeNode) As Boolean
        Try
            'parentTreeNode represent a container (not an UPnP-Item, so the user canot select a file from the contentbrowser for download!)
            If TypeOf parentTreeNode.Tag Is UPnP_AV.ContentDirectory_v1.CD_Item Then
                Return False
            End If

            'object to save result of the browsing
            Dim Result As UPnP_AV.ContentDirectory_v1.CD_Object() = Nothing

            'connect to the ObjectID (prepare the UPnP-call)
            If parentTreeNode.Tag Is Nothing Then
                Result = BrowseContainer("0")
            Else 'call BrowseContainer() on the ContentDirectory-Servic (upnp-communication)
                If TypeOf parentTreeNode.Tag Is UPnP_AV.ContentDirectory_v1.CD_Object Then
                    Result = BrowseContainer(CType(parentTreeNode.Tag, UPnP_AV.ContentDirectory_v1.CD_Object).ID)
                End If
            End If

            'check the result of the call
            If Result Is Nothing Then
                'result is NULL (error on the server)
                Return False
            Else
                'display the items of the container (container is always displayed in contentbrowser)
                'clear the parentTreeNode
                parentTreeNode.Nodes.Clear()

                For Each c As UPnP_AV.ContentDirectory_v1.CD_Object In Result
                    'add the requested UPnP-Object (Container) to the requested treenode
                    Dim treenode As New TreeNode
                    treenode.Text = c.Title
                    ' This Tag supplies the object ID that is browsed when the node is selected or
                    ' expanded.
                    treenode.Tag = c
                    'just add containers to the  contentbrowser
                    If TypeOf c Is UPnP_AV.ContentDirectory_v1.CD_Container Then
                        treenode.SelectedImageKey = "ordner"
                        treenode.ImageKey = "ordner"
                        ' Only containers enter the tree. Items appear only in the file list.
                        parentTreeNode.Nodes.Add(treenode)
                    End If
                Next
                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' This function calls the browsedirectchilrend() function on the contentdirectory service and returns the result to the browsefunction
    ''' </summary>
    ''' <param name="objectID"></param>
    ''' <returns>An array of UPnP_AV.ContentDirectory_v1.CD_Objects contains the contents of the noed requested via objectid</returns>
    ''' <remarks></remarks>
    Private Function BrowseContainer(ByVal objectID As String) As UPnP_AV.ContentDirectory_v1.CD_Object()

        Try
            If Me.ContentDirectory Is Nothing Then
                Return Nothing
            End If

            'build response array
            Dim result As UPnP_AV.ContentDirectory_v1.CD_Object() = Nothing
            'erzeuge die Aufrufargumente für die Funktion
            Dim inArguments(5) As Object
            ' Browse has six in-arguments and four out-arguments. Out-argument 0 is the DIDL-Lite
            ' result XML.
            Dim outArguments(3) As Object
            inArguments.SetValue(objectID, 0)                                       'ObjectID
            inArguments.SetValue("BrowseDirectChildren", 1)                         'BrowseFlag
            inArguments.SetValue("", 2)                                             'Filter
            inArguments.SetValue(0, 3)                                              'Start Index
            ' A requested count of 0 asks the server for all children in one response.
            inArguments.SetValue(0, 4)                                              'Requested Count
            inArguments.SetValue("", 5)                                             'SortCriteria

            ' Invoke errors are swallowed here. A failed call leaves outArguments(0) Nothing,
            ' which is caught by the check below.
            Try
                Me.ContentDirectory.InvokeAction("Browse", inArguments, outArguments)
            Catch
            End Try

            'check the response of the call($objectID)
            If outArguments(0) Is Nothing Then
                Return Nothing
            End If

            'create xmldocument from xmlresult
            Dim doc As New Xml.XmlDocument
            ' With no resolver, server-supplied XML cannot make the parser load external DTDs or
            ' entities.
            doc.XmlResolver = Nothing
            doc.LoadXml(outArguments(0))

            ' A container with no children leaves result Nothing. Callers then treat it the same
            ' as a failed call and return False.
            For Each node As Xml.XmlNode In doc.DocumentElement.ChildNodes
                'display list of objects via cd_.creatObject(XmlNode)
                If result Is Nothing Then
                    ReDim Preserve result(0)
                Else
                    ' ReDim to the current Length adds one slot, e.g. 3 elements become 4, and the
                    ' new object goes at index 3.
                    ReDim Preserve result(result.Length)
                End If
                result(result.Length - 1) = UPnP_AV.ContentDirectory_v1.CD_Object.Create_CD_Object(node)
            Next

            Return result

        Catch ex As Exception
            MsgBox(ex.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' load the container which is selected in the contentbrowser
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContentBrowser_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ContentBrowser.AfterSelect
        Try
            ' Files load first and fill the list view. Containers load second and rebuild the
            ' child nodes. Each step issues its own Browse call, so every selection means two
            ' server round trips.
            LoadFileChildren(e.Node)
            LoadContainerChildren(e.Node)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' load the container which is opened in the contentbrowser 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ContentBrowser_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ContentBrowser.BeforeExpand
        Try
            ' A node only shows an expand glyph once it has children, which happens after it has
            ' been selected once. Expanding also replaces the file list with this node's files.
            LoadFileChildren(e.Node)
            LoadContainerChildren(e.Node)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

    Private Sub DateiHerunterladenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DateiHerunterladenToolStripMenuItem.Click
        'List all files in an array
        Dim FileList(Me.lvDateiListe.SelectedItems.Count - 1) As UPnP_AV.ContentDirectory_v1.CD_Object
        Dim i As Integer
        Dim Downloaddialog As New dlgDownload
        Try
            For i = 0 To Me.lvDateiListe.SelectedItems.Count - 1
                FileList(i) = CType(Me.lvDateiListe.SelectedItems(i).Tag, UPnP_AV.ContentDirectory_v1.CD_Object)
            Next
            ' The file list is handed to the download dialog through its Tag.
            Downloaddialog.Tag = FileList
            ' Owning the dialog is what lets the closing handler count running downloads.
            Me.AddOwnedForm(Downloaddialog)
            'open new download progressbar instance
            Downloaddialog.Show()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
    Private Sub EinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenToolStripMenuItem.Click, EinstellungeToolStripMenuItem.Click
        Try
            'Einstellungen show the user the configuration-dialog of this application
            frmEinstellungen.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        Try
            'close the application (users log-off)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub ÜberUPnPBowserToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ÜberUPnPBowserToolStripMenuItem.Click
        Try
            'show the about-dialog
            abUPnPBrowser.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking the tray icon only restores a minimized window and does nothing otherwise.
    ''' </summary>
    Private Sub niUPnPBrowser_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles niUPnPBrowser.MouseDoubleClick
        Try
            'if application window is minimized into the system tray (icon), you can uniconify it again
            Select Case Me.WindowState
                Case FormWindowState.Minimized
                    Me.WindowState = FormWindowState.Normal
            End Select
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub BeendenToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem1.Click
        Try
            'when user closes the application, you can close it from the system tray icon too
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub lvDateiListe_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvDateiListe.ColumnClick
        'sort filelist by the choosen column (with generic sorter class) lvsorter<of data-type>
        If Me.lvDateiListe.Sorting = SortOrder.Descending Then
            lvDateiListe.Sorting = SortOrder.Ascending
        Else
            lvDateiListe.Sorting = SortOrder.Descending
        End If
        ' The order flips on every click, even when a different column is clicked than the last
        ' time.
        Me.lvDateiListe.ListViewItemSorter = New lvsorter(Of String)(e.Column)
    End Sub

    Private Sub frmMainClosing(ByVal sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        'if downloads are running, ask the user before close the application!
        If Me.OwnedForms.Length > 0 Then
            If MessageBox.Show("Aktive Downloads vorhanden! Wollen Sie wirklich beenden?", "UPnPBrowser", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        End If
        'hide the tray icon when the window closes, under Mono a visible tray icon blocks the end of the program
        If Not e.Cancel Then niUPnPBrowser.Visible = False
    End Sub

    Private Sub App_DispatcherUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
        MsgBox(e.ToString, MsgBoxStyle.Critical)
    End Sub

End Class
