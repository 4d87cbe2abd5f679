' Stand-in for Windows' UPnP API (UPNPLib): finds devices by SSDP over the interface whose address
' the environment variable UPNPLIB_SSDP_ADDRESS names, 127.0.0.1 when it is unset.
Public Class UPnPDeviceFinder

    Private ReadOnly Finds As New Dictionary(Of Integer, AsyncFind)
    Private LastHandle As Integer = 0

    Public Function CreateAsyncFind(ByVal bstrTypeURI As String, ByVal dwFlags As Integer, ByVal punkDeviceFinderCallback As IUPnPDeviceFinderCallback) As Integer
        LastHandle += 1
        Finds(LastHandle) = New AsyncFind(LastHandle, bstrTypeURI, punkDeviceFinderCallback)
        Return LastHandle
    End Function

    Public Sub StartAsyncFind(ByVal lFindData As Integer)
        Finds(lFindData).Start()
    End Sub

    Public Sub CancelAsyncFind(ByVal lFindData As Integer)
        Finds(lFindData).Cancel()
        Finds.Remove(lFindData)
    End Sub
End Class

''' <summary>One find: an M-SEARCH whose answers are reported once each, then SearchComplete; until it is
''' cancelled, NOTIFYs report devices that come (ssdp:alive) and go (ssdp:byebye). The callbacks are
''' posted to the synchronization context of the thread that started the find.</summary>
Friend Class AsyncFind

    Private Shared ReadOnly Group As IPAddress = IPAddress.Parse("239.255.255.250")
    Private ReadOnly Handle As Integer
    Private ReadOnly TypeUri As String
    Private ReadOnly Callback As IUPnPDeviceFinderCallback
    Private ReadOnly Reported As New HashSet(Of String)
    Private Context As SynchronizationContext
    Private Cancelled As Boolean = False
    Private SearchSocket As UdpClient
    Private NotifySocket As UdpClient

    Public Sub New(ByVal handle As Integer, ByVal typeUri As String, ByVal callback As IUPnPDeviceFinderCallback)
        Me.Handle = handle
        Me.TypeUri = typeUri
        Me.Callback = callback
    End Sub

    Public Sub Start()
        Context = SynchronizationContext.Current
        Dim setting = Environment.GetEnvironmentVariable("UPNPLIB_SSDP_ADDRESS")
        Dim address = IPAddress.Parse(If(String.IsNullOrEmpty(setting), "127.0.0.1", setting))

        NotifySocket = New UdpClient()
        NotifySocket.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        NotifySocket.Client.Bind(New IPEndPoint(IPAddress.Any, 1900))
        NotifySocket.JoinMulticastGroup(Group, address)

        SearchSocket = New UdpClient(New IPEndPoint(address, 0))
        SearchSocket.Client.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastInterface, BitConverter.ToInt32(address.GetAddressBytes(), 0))

        For Each work In New ThreadStart() {AddressOf Listen, AddressOf Search}
            Dim thread As New Thread(work)
            thread.IsBackground = True
            thread.Start()
        Next
    End Sub

    Public Sub Cancel()
        Cancelled = True
        NotifySocket.Close()
        SearchSocket.Close()
    End Sub

    Private Sub Search()
        Try
            Dim request = Encoding.ASCII.GetBytes("M-SEARCH * HTTP/1.1" & vbCrLf & "HOST: 239.255.255.250:1900" & vbCrLf &
                                                  "MAN: ""ssdp:discover""" & vbCrLf & "MX: 2" & vbCrLf & "ST: " & TypeUri & vbCrLf & vbCrLf)
            SearchSocket.Send(request, request.Length, New IPEndPoint(Group, 1900))
            ' Answers come within MX seconds; one more second is waited for late ones.
            Dim deadline = DateTime.Now.AddSeconds(3)
            Do While DateTime.Now < deadline
                SearchSocket.Client.ReceiveTimeout = CInt(Math.Max(1, (deadline - DateTime.Now).TotalMilliseconds))
                Dim sender As IPEndPoint = Nothing
                Dim answer = ParseMessage(SearchSocket.Receive(sender))
                If answer.ContainsKey("LOCATION") AndAlso answer.ContainsKey("USN") Then Report(answer("LOCATION"), UdnOf(answer("USN")))
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
        Post(Sub() Callback.SearchComplete(Handle))
    End Sub

    Private Sub Listen()
        Try
            Do
                Dim sender As IPEndPoint = Nothing
                Dim message = ParseMessage(NotifySocket.Receive(sender))
                If Not message("").StartsWith("NOTIFY") OrElse Not message.ContainsKey("USN") Then Continue Do
                Dim udn = UdnOf(message("USN"))
                Select Case message("NTS")
                    Case "ssdp:byebye"
                        Dim known As Boolean
                        SyncLock Reported
                            known = Reported.Remove(udn)
                        End SyncLock
                        If known Then Post(Sub() Callback.DeviceRemoved(Handle, udn))
                    Case "ssdp:alive"
                        If message("NT") = TypeUri Then Report(message("LOCATION"), udn)
                End Select
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>Reads the device's description and reports it, unless this find has reported it already.</summary>
    Private Sub Report(ByVal location As String, ByVal udn As String)
        SyncLock Reported
            If Not Reported.Add(udn) Then Return
        End SyncLock
        Try
            Dim device As New UPnPDevice(New Uri(location))
            Post(Sub() Callback.DeviceAdded(Handle, device))
        Catch ex As Exception
            ' A device whose description cannot be read is not reported; a later answer may try again.
            SyncLock Reported
                Reported.Remove(udn)
            End SyncLock
        End Try
    End Sub

    Private Sub Post(ByVal report As Action)
        Dim deliver As SendOrPostCallback = Sub(state)
                                                If Not Cancelled Then report()
                                            End Sub
        If Context Is Nothing Then
            deliver(Nothing)
        Else
            Context.Post(deliver, Nothing)
        End If
    End Sub

    ''' <summary>The device's UDN, the part of a USN before "::".</summary>
    Private Shared Function UdnOf(ByVal usn As String) As String
        Return usn.Split({"::"}, StringSplitOptions.None)(0)
    End Function

    ''' <summary>The start line under the key "", then each header by its name, in any case.</summary>
    Private Shared Function ParseMessage(ByVal data As Byte()) As Dictionary(Of String, String)
        Dim lines = Encoding.ASCII.GetString(data).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim message As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        message("") = If(lines.Length > 0, lines(0), "")
        For Each line In lines.Skip(1)
            Dim colon = line.IndexOf(":"c)
            If colon > 0 Then message(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
        Next
        Return message
    End Function
End Class
