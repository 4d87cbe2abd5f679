''' <summary>
''' Downloads a batch of UPnP ContentDirectory objects one after another into a folder read from the
''' config file, using a single WebClient; the batch arrives through the form's Tag. On load, the
''' objects are copied into objDownloadListe and the first transfer starts. Each completion removes
''' the head of the list and starts the next one, so index 0 holds the file in progress. Progress
''' events fill the speed, remaining-time, percentage and byte labels, sharing the stopwatch,
''' lngZwischenspeicher and intDownloadProgress as sampling state that is reset for each file. A
''' cancellation, a cancel-text error or the end of the last file disposes the dialog.
''' </summary>
Public Class dlgDownload
    Private DownloadClient As New Net.WebClient
    Private DownloadPfad As String
    Private objDownloadListe As New ArrayList
    Private intMaxDownload As Integer
    Private UPnPTools As New UPnPFunctions
    Private swStopUhr As New Stopwatch
    ''' <summary>
    ''' Bytes received at the last speed sample, so each new speed counts only the bytes added since
    ''' then.
    ''' </summary>
    Private lngZwischenspeicher As Long = 0
    ''' <summary>
    ''' Progress callbacks since the last speed sample; after 100 of them a sample is taken even
    ''' before a full second has passed.
    ''' </summary>
    Private intDownloadProgress As Integer = 0

    'Abbrechen Button beendet den Download
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Downloadbeenden()
            Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        
    End Sub

    Private Sub dlgDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            CenterToScreen()
            BringToFront()
            ' Tag must hold an array of CD_Object; a different type fails inside StartDownload or
            ' at this call and ends in the message box.
            StartDownload(Tag)

        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Handlers are attached here, so the transfer started at the end of this method reports back
    ''' to DownloadProgressCallback and DownloadFileComplete.
    ''' </summary>
    Public Sub StartDownload(ByRef objDownloads() As UPnP_AV.ContentDirectory_v1.CD_Object)
        Dim objDownload As UPnP_AV.ContentDirectory_v1.CD_Object = Nothing

        'Registriert Events
        AddHandler DownloadClient.DownloadFileCompleted, AddressOf DownloadFileComplete
        AddHandler DownloadClient.DownloadProgressChanged, AddressOf DownloadProgressCallback

        Try
            'Lese den Downloadpfad aus der XML Config Datei
            DownloadPfad = LeseConfigDatei()

            ' Nothing is queued when the folder is missing; the dialog is disposed instead of
            ' starting a transfer.
            If System.IO.Directory.Exists(DownloadPfad) Then


                For Each objDownload In objDownloads
                    objDownloadListe.Add(objDownload)

                Next

                intMaxDownload = objDownloadListe.Count
                ' Right after filling the list the counter is 1, so three objects show "Download 1
                ' / 3".
                lbGesamteDownloads.Text = "Download " & CStr((intMaxDownload - objDownloadListe.Count + 1)) & " / " & intMaxDownload.ToString
                lbGeschwindigkeit.Text = "0 Bytes/s"

                ' Only the first file is started here; DownloadFileComplete chains every later
                ' one.
                DownloadDatei(objDownloadListe.Item(0), DownloadPfad)
            Else
                MsgBox("Downloadverzeichnis existiert nicht!", MsgBoxStyle.Critical)
                Dispose()


            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    Private Sub DownloadDatei(ByRef objDownload As UPnP_AV.ContentDirectory_v1.CD_Object, ByVal strDownloadPfad As String)

        Try

            swStopUhr.Reset()
            swStopUhr.Start()

            ' The object is fetched again by ID from the main form's ContentDirectory, so the URI,
            ' title and size come from the fresh copy, which also becomes the UserState that the
            ' progress handler reads.
            objDownload = UPnPTools.GetCDObjectInformation(objDownload.ID, frmMain.ContentDirectory)
            DownloadClient.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")
            Me.Text = "Download von " & DownloadDateiname(objDownload)
            ' The target name is the cleaned title plus an extension guessed from the first
            ' resource's protocolInfo.
            DownloadClient.DownloadFileAsync(objDownload.Resource(0).URI, strDownloadPfad & "\" & DownloadDateiname(objDownload), objDownload)

        Catch ex As Net.WebException
            MsgBox(If(ex.Response Is Nothing, ex.ToString, ex.Response.ToString))
        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try


    End Sub

    Public Sub Downloadbeenden()
        ' CancelAsync only runs while a transfer is active; its completion event then takes the
        ' cancel branch in DownloadFileComplete, which disposes the form.
        If DownloadClient.IsBusy Then
            Try
                DownloadClient.CancelAsync()
                swStopUhr.Stop()

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub


    Private Sub DownloadProgressCallback(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)

        Dim lngGeschwindigkeit As Int64
        Dim intProzent As Integer
        Try
            ' The watch is paused while this handler runs and resumed at the end, and Start does
            ' not reset it, so elapsed time collects mainly between events until a sample calls
            ' Restart.
            swStopUhr.Stop()

            'Vergleiche ob Stopuhr über 1000 ist (ab 100 Aufrufen, sobald Zeit vergangen ist, sonst teilt sie durch 0)
            If swStopUhr.ElapsedMilliseconds > 1000 Or (intDownloadProgress >= 100 And swStopUhr.ElapsedMilliseconds > 0) Then
                'Ist Stopuhr über 1000 berechne die Downloadgeschwindigkeit
                lngGeschwindigkeit = Math.Round((e.BytesReceived - lngZwischenspeicher) / (swStopUhr.ElapsedMilliseconds / 1000))

                'Verhindert einen Error wenn er einmal geht nach unten
                If lngGeschwindigkeit < 0 Then
                    lngGeschwindigkeit = 0
                End If

                'Bearbeite die Ausgabe der Downloadgeschwindigkeit
                lbGeschwindigkeit.Text = Downloadgeschwindigkeitformatieren(lngGeschwindigkeit)

                'Setze die Werte zurück
                intDownloadProgress = 0
                lngZwischenspeicher = e.BytesReceived

                swStopUhr.Restart()


            End If


            'Verbleibende Zeit zum Herunterladen ausrechnen
            If lngGeschwindigkeit > 0 And CType(e.UserState, UPnP_AV.ContentDirectory_v1.CD_Item).Resource(0).size > 0 Then
                ' The cast requires the UserState passed to DownloadFileAsync to be a CD_Item.
                ' Remaining minutes are the bytes left divided by the speed, divided by 60; for
                ' example 600,000,000 bytes left at 1,000,000 bytes/s gives 10. The text only
                ' changes on calls that took a speed sample, because the speed is local to this
                ' call, and only when the server gave the size.
                lbRestDownloadZeit.Text = "Verbleibende Zeit: " & CStr(Math.Round((((CType(e.UserState, UPnP_AV.ContentDirectory_v1.CD_Item).Resource(0).size - e.BytesReceived) / lngGeschwindigkeit) / 60))) & " Minuten"

            End If

            'Prozentanzeige ermitteln
            If CType(e.UserState, UPnP_AV.ContentDirectory_v1.CD_Item).Resource(0).size > 0 Then
                ' For example, 250,000,000 of 1,000,000,000 bytes gives 25.
                intProzent = Math.Round((e.BytesReceived * 100 / CType(e.UserState, UPnP_AV.ContentDirectory_v1.CD_Item).Resource(0).size))
            Else
                ' intProzent is local and starts at 0, so without a known size the bar is set to
                ' 1.
                intProzent += 1
            End If


            ' The value is capped so the ProgressBar never gets more than its Maximum, for example
            ' when more bytes arrive than the advertised size.
            If intProzent > pbDownloadFortschritt.Maximum Then intProzent = pbDownloadFortschritt.Maximum

            pbDownloadFortschritt.Value = intProzent

            lbDowloadBytes.Text = Dateigroesseformatieren(e.BytesReceived) & " / " & Dateigroesseformatieren(CType(e.UserState, UPnP_AV.ContentDirectory_v1.CD_Item).Resource(0).size)

            'Hochzählen des Download ProgressZählers
            intDownloadProgress = intDownloadProgress + 1

            swStopUhr.Start()
        Catch ex As Exception
            MsgBox(ex.ToString)

        End Try

    End Sub

    Private Sub DownloadFileComplete(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        Dim intListIndex As Integer = 0

        'Wenn Error vorhanden anzeigen
        If Not e.Error Is Nothing Then


            ' A cancelled request is recognised by the Cancelled flag or by this text in the error.
            ' The dialog then closes without a message box.
            If e.Cancelled OrElse InStr(e.Error.ToString, "Anfrage wurde ab") > 0 Then
                swStopUhr.Stop()
                frmMain.RemoveOwnedForm(Me)
                Dispose()
                Exit Sub

            Else
                ' Any other error is only reported; the code then goes on to the next file in the
                ' list.
                MsgBox(e.Error.ToString, MsgBoxStyle.Critical)

            End If
        End If

        'Hole festzustellen, wie groß die Liste noch ist
        Try
            ' With three files queued, the first completion leaves two, and the label below shows
            ' "Download 2 / 3".
            If objDownloadListe.Count > 1 Then
                objDownloadListe.RemoveAt(0)
                ' Sampling state is cleared so the next file's speed starts from zero bytes.
                intDownloadProgress = 0
                lngZwischenspeicher = 0
            Else
                swStopUhr.Stop()
                frmMain.RemoveOwnedForm(Me)
                Dispose()
                Exit Sub
            End If

            lbGesamteDownloads.Text = "Download " & CStr((intMaxDownload - objDownloadListe.Count + 1)) & " / " & intMaxDownload.ToString
            pbDownloadFortschritt.Value = 0

            swStopUhr.Stop()
            DownloadDatei(objDownloadListe.Item(0), DownloadPfad)


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub

    Public Function Dateigroesseformatieren(ByVal lngBytes As Int64) As String

        Try
            Select Case lngBytes
                ' Negative values also land here and print as raw bytes.
                Case Is < 1024
                    Return CStr(lngBytes) & " Bytes"
                Case 1024 To 1048575
                    ' For example, 1536 bytes gives 1.50 KB, with the decimal mark following the
                    ' current culture.
                    Return Format((lngBytes / 1024), "###0.00") & " KB"
                Case 1048576 To 1043741824
                    Return Format((lngBytes / 1048576), "###0.00") & " MB"
                Case Is > 1043741824
                    Return Format((lngBytes / 1073741824), "###0.00") & " GB"
                Case Else
                    Return "0 Bytes"

            End Select
        Catch ex As Exception
            Return "0 Bytes"
        End Try


    End Function

    Public Function Downloadgeschwindigkeitformatieren(ByVal lngBytes As Int64) As String
        Try
            ' Same thresholds as Dateigroesseformatieren; for example, 2,000,000 new bytes over
            ' 1,250 ms is 1,600,000 bytes/s, shown as 1.53 MB/s.
            Select Case lngBytes
                Case Is < 1024
                    Return CStr(lngBytes) & " Bytes/s"
                Case 1024 To 1048575
                    Return Format((lngBytes / 1024), "###0.00") & " KB/s"
                Case 1048576 To 1043741824
                    Return Format((lngBytes / 1048576), "###0.00") & " MB/s"
                Case Is > 1043741824
                    Return Format((lngBytes / 1073741824), "###0.00") & " GB/s"
                Case Else
                    Return "0 Bytes/s"

            End Select
        Catch ex As Exception
            Return "0 Bytes/s"
        End Try


    End Function


    Private Function DownloadDateiname(ByVal objDownloadResource As UPnP_AV.ContentDirectory_v1.CD_Object) As String
        ' Only the first resource is looked at, matching the URI used for the download.
        Return Dateinameermitteln(objDownloadResource.Title) & Dateierweiterungermitteln(objDownloadResource.Resource(0).protocolInfo)

    End Function

    Private Function Dateierweiterungermitteln(ByVal strProtocolInfo As String) As String
        Dim strDateierweiterung As String
        ' InStr returns a position, and any non-zero position counts as True, so the first
        ' matching substring wins in this order.
        If InStr(strProtocolInfo, "avi") Then
            strDateierweiterung = ".avi"
        ElseIf InStr(strProtocolInfo, "mpg") Then
            strDateierweiterung = ".mpg"
        ElseIf InStr(strProtocolInfo, "mpeg") Then
            strDateierweiterung = ".mpeg"
        ElseIf InStr(strProtocolInfo, "ts") Then
            strDateierweiterung = ".ts"
        Else
            ' Anything unrecognised is saved as .ts as well.
            strDateierweiterung = ".ts"
        End If

        Return strDateierweiterung

    End Function

    Private Function Dateinameermitteln(ByVal strTitle As String) As String
        ' The whole title is kept, dots included, so "Show.Part1" and "Show.Part2" get two files.
        Return PruefeUngueltigeZeichen(strTitle)

    End Function

    Private Function PruefeUngueltigeZeichen(ByVal strPruefString As String)
        Dim arrCharcters() As Char = strPruefString.ToCharArray
        Dim Char_Temp As Char

        ' The output is rebuilt from the saved characters, keeping the original length.
        strPruefString = ""

        For Each Char_Temp In arrCharcters
            Select Case Char_Temp
                ' Each of these nine characters becomes a space, so "a:b?" turns into "a b ".
                Case CChar("\"), CChar(""""), CChar("/"), CChar(":"), CChar("*"), CChar("?"), CChar("<"), CChar(">"), CChar("|")
                    strPruefString = strPruefString & " "

                Case Else
                    strPruefString = strPruefString & Char_Temp.ToString

            End Select

        Next

        Return strPruefString

    End Function

End Class
