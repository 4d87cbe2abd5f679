Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text

''' <summary>
''' The jobs of the program, through its own forms as it joins them, against the test media server.
''' </summary>
Public Class ProgrammTests

    ''' <summary>
    ''' The friendly name of the test media server. The tests expect it as the only combobox entry
    ''' and as the text of the tree's root node.
    ''' </summary>
    Private Const Testserver As String = "UPnPBrowser Testserver"

    <Fact>
    Public Sub Erster_Start_fragt_nach_dem_Downloadverzeichnis_bis_die_Config_Datei_da_ist()
        ' Programm() creates the shared main window only once, so this test sees the start's
        ' message boxes only through Meldungen_beim_Start. ImUIThread clears Meldungen before each
        ' job.
        ImUIThread(Sub()
                       Dim form = Programm()
                       ' Programm() cancels the first settings dialog and fills in the second, so
                       ' exactly one warning is expected: the one that follows the cancel.
                       Assert.Equal({"Es muss vor der Verwendung ein Downloadverzeichnis angegeben werden!"}, Meldungen_beim_Start)
                       Assert.True(form.niUPnPBrowser.Visible)
                       Assert.True(form.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Einstellungen_speichern_den_Ordner_oder_den_Programmordner_und_zeigen_ihn_wieder()
        ImUIThread(Sub()
                       Dim form = Programm()
                       Dim gezeigt As String = Nothing
                       ' The dialog watcher dequeues answers in order, so each answer is queued
                       ' just before the click that opens its dialog.
                       Antworten.Enqueue(Sub(f)
                                             CType(f, frmEinstellungen).tbDownloadVerzeichnis.Text = "/tmp/anderer Ordner"
                                             CType(f, frmEinstellungen).btnEinstellungenOK.PerformClick()
                                         End Sub)
                       ' The click returns only after the modal dialog has closed, so the config
                       ' file can be read straight away.
                       form.EinstellungenToolStripMenuItem.PerformClick()
                       Assert.Equal("/tmp/anderer Ordner", Global.UPnPBrowser.LeseConfigDatei())

                       'the tray menu's item opens the same dialog
                       Antworten.Enqueue(Sub(f)
                                             gezeigt = CType(f, frmEinstellungen).tbDownloadVerzeichnis.Text
                                             ' An empty folder is expected to be saved as the
                                             ' program's own folder, as the assertion below
                                             ' checks.
                                             CType(f, frmEinstellungen).tbDownloadVerzeichnis.Text = ""
                                             CType(f, frmEinstellungen).btnEinstellungenOK.PerformClick()
                                         End Sub)
                       form.EinstellungeToolStripMenuItem.PerformClick()
                       ' gezeigt shows that the dialog opens filled with the folder saved before.
                       Assert.Equal("/tmp/anderer Ordner", gezeigt)
                       Assert.Equal(AppDomain.CurrentDomain.BaseDirectory, Global.UPnPBrowser.LeseConfigDatei())

                       ' Cancel must leave the saved folder unchanged.
                       Antworten.Enqueue(Sub(f) CType(f, frmEinstellungen).btnEinstellungenAbbrechen.PerformClick())
                       form.EinstellungenToolStripMenuItem.PerformClick()
                       Assert.Equal(AppDomain.CurrentDomain.BaseDirectory, Global.UPnPBrowser.LeseConfigDatei())
                       Assert.Empty(Meldungen)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Suche_listet_Mediaserver_mit_Namen_und_keine_anderen_Geraete()
        Using anderesGeraet As New HttpListener
            anderesGeraet.Prefixes.Add("http://127.0.0.1:8201/")
            anderesGeraet.Start()
            Dim beantworte As AsyncCallback = Nothing
            beantworte = Sub(ergebnis)
                                              Dim antwort = anderesGeraet.EndGetContext(ergebnis).Response
                                              ' The listener is re-armed before this request is
                                              ' answered, so a later request for the description
                                              ' is accepted as well. Every path gets the same
                                              ' description.
                                              anderesGeraet.BeginGetContext(beantworte, Nothing)
                                              Dim beschreibung = Encoding.UTF8.GetBytes("<?xml version=""1.0""?><root xmlns=""urn:schemas-upnp-org:device-1-0""><device>" &
                                                  "<deviceType>urn:schemas-upnp-org:device:Basic:1</deviceType><friendlyName>Kein Server</friendlyName>" &
                                                  "<UDN>uuid:upnpbrowser-test-basic</UDN></device></root>")
                                              antwort.OutputStream.Write(beschreibung, 0, beschreibung.Length)
                                              antwort.Close()
                                          End Sub
            anderesGeraet.BeginGetContext(beantworte, Nothing)
            ImUIThread(Sub()
                           Dim form = Programm()
                           Dim gefunden As New List(Of String)
                           ' merke records the type of every device the finder reports, before the
                           ' program filters them.
                           Dim merke = Sub(handle As Integer, geraet As UPNPLib.IUPnPDevice) gefunden.Add(geraet.Type)
                           AddHandler form.myDeviceFinderCallback.DeviceFound, merke
                           Assert.True(Warte(Function() form.cbMediaServers.Items.Count > 0))
                           ' The stub finder reports an alive NOTIFY only when its NT equals the
                           ' find's type, so this reaches DeviceFound only for a find of
                           ' upnp:rootdevice. UdnOf cuts the USN at "::", which gives
                           ' uuid:upnpbrowser-test-basic.
                           Dim ankuendigung = Encoding.ASCII.GetBytes("NOTIFY * HTTP/1.1" & vbCrLf & "HOST: 239.255.255.250:1900" & vbCrLf &
                               "NT: upnp:rootdevice" & vbCrLf & "NTS: ssdp:alive" & vbCrLf & "USN: uuid:upnpbrowser-test-basic::upnp:rootdevice" & vbCrLf &
                               "LOCATION: http://127.0.0.1:8201/beschreibung.xml" & vbCrLf & vbCrLf)
                           Using udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
                               udp.Client.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastInterface, BitConverter.ToInt32(IPAddress.Loopback.GetAddressBytes(), 0))
                               udp.Send(ankuendigung, ankuendigung.Length, New IPEndPoint(IPAddress.Parse("239.255.255.250"), 1900))
                           End Using
                           Dim basisGefunden = Warte(Function() gefunden.Contains("urn:schemas-upnp-org:device:Basic:1"))
                           ' The handler is removed before the assertions, so a failure cannot
                           ' leave it attached to the main window the other tests share.
                           RemoveHandler form.myDeviceFinderCallback.DeviceFound, merke
                           Assert.True(basisGefunden)
                           ' Although the Basic device was reported, only the test server may be
                           ' listed.
                           Assert.Equal({Testserver}, form.cbMediaServers.Items.Cast(Of Object)().Select(Function(i) i.ToString()))
                       End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub Ein_verlorener_Server_leert_die_Listen_und_kommt_mit_der_neuen_Suche_wieder()
        ImUIThread(Sub()
                       ' ZeigeServer selects the test server, so the tree and the file list are
                       ' filled before the server goes away.
                       Dim form = ZeigeServer()
                       Assert.NotEmpty(Texte(form.lvDateiListe, 0))
                       Medienserver("stop")
                       Assert.True(Warte(Function() form.cbMediaServers.Items.Count = 0))
                       Assert.Equal(0, form.ContentBrowser.Nodes.Count)
                       Assert.Equal(0, form.lvDateiListe.Items.Count)
                       ' The title expects the restarted server to be found again by the new
                       ' search within Warte's default of 15 seconds.
                       Medienserver("start")
                       Assert.True(Warte(Function() form.cbMediaServers.Items.Count = 1))
                       Assert.Equal(Testserver, form.cbMediaServers.Items(0).ToString())
                   End Sub)
    End Sub

    <Fact>
    Public Sub Browse_zeigt_Ordner_im_Baum_und_Dateien_mit_Groesse_und_Dauer_in_der_Liste()
        ImUIThread(Sub()
                       Dim form = ZeigeServer()
                       Dim server = form.ContentBrowser.Nodes(0)
                       Assert.Equal(Testserver, server.Text)
                       ' Node order is the server's, so the texts are sorted before they are
                       ' compared.
                       Assert.Equal({"Leer", "Musik"}, server.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).OrderBy(Function(t) t))
                       Assert.Equal({"Kurz", "Zweiter.Teil"}, Texte(form.lvDateiListe, 0).OrderBy(Function(t) t))
                       ' Sorting by length orders these two. The comma comes from the de-DE
                       ' culture of the UI thread, and sizes are in KB with two decimals, as in
                       ' the formatting test.
                       Assert.Equal({"7,86 KB", "23,48 KB"}, Texte(form.lvDateiListe, 1).OrderBy(Function(t) t.Length))
                       ' Durations are expected in the res element's duration format, for example
                       ' 0:00:01.000.
                       Assert.Equal({"0:00:01.000", "0:00:03.000"}, Texte(form.lvDateiListe, 2).OrderBy(Function(t) t))

                       server.Expand()
                       Dim musik = server.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Musik")
                       form.ContentBrowser.SelectedNode = musik
                       Assert.Equal({"Eins", "Zwei.Schluss", "Zwei.Teil"}, Texte(form.lvDateiListe, 0).OrderBy(Function(t) t))
                       ' Musik has no subfolders, so its node stays without children after it has
                       ' been browsed.
                       Assert.Equal(0, musik.Nodes.Count)
                       'an empty folder lists no files, not those of the folder before
                       form.ContentBrowser.SelectedNode = server.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Leer")
                       Assert.Equal(0, form.lvDateiListe.Items.Count)
                       ' No message box appeared while browsing.
                       Assert.Empty(Meldungen)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Klick_auf_einen_Spaltenkopf_sortiert_die_Dateiliste_abwechselnd_ab_und_auf()
        ImUIThread(Sub()
                       Dim form = ZeigeServer()
                       ' OnColumnClick is protected, so reflection calls it to raise ColumnClick
                       ' as a real header click would.
                       Dim klick = GetType(ListView).GetMethod("OnColumnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                       ' The first click after ZeigeServer's unsorted state is expected to sort
                       ' descending. lvsorter negates the string compare, so "Zweiter.Teil" (Z
                       ' after K) comes first, and the second click turns the order around.
                       klick.Invoke(form.lvDateiListe, {New ColumnClickEventArgs(0)})
                       Assert.Equal({"Zweiter.Teil", "Kurz"}, Texte(form.lvDateiListe, 0))
                       klick.Invoke(form.lvDateiListe, {New ColumnClickEventArgs(0)})
                       Assert.Equal({"Kurz", "Zweiter.Teil"}, Texte(form.lvDateiListe, 0))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Download_laedt_die_gewaehlten_Dateien_nacheinander_in_den_Ordner_und_schliesst()
        ImUIThread(Sub()
                       Dim form = ZeigeServer("Musik")
                       ' NeuerOrdner also writes the folder into the config, so the download goes
                       ' there.
                       Dim ordner = NeuerOrdner()
                       For Each eintrag As ListViewItem In form.lvDateiListe.Items
                           eintrag.Selected = True
                       Next
                       ' The download dialog is expected to be modeless and owned by the main
                       ' window, so PerformClick returns at once. The watcher only answers modal
                       ' forms, so it leaves this dialog alone.
                       form.DateiHerunterladenToolStripMenuItem.PerformClick()
                       Assert.Single(form.OwnedForms)
                       ' Waits up to 60 seconds for the dialog to close itself after the last
                       ' file.
                       Assert.True(Warte(Function() form.OwnedForms.Length = 0, 60))
                       ' Each file is saved under its title plus .ts, whatever the server's file
                       ' name is, and must match the source byte for byte.
                       Assert.Equal(File.ReadAllBytes(Path.Combine(Medienordner, "Musik", "Eins.wav")), File.ReadAllBytes(Path.Combine(ordner, "Eins.ts")))
                       'titles that share the text before a dot still get a file each
                       Assert.Equal(File.ReadAllBytes(Path.Combine(Medienordner, "Musik", "Zwei.Teil.wav")), File.ReadAllBytes(Path.Combine(ordner, "Zwei.Teil.ts")))
                       Assert.Equal(File.ReadAllBytes(Path.Combine(Medienordner, "Musik", "Zwei.Schluss.wav")), File.ReadAllBytes(Path.Combine(ordner, "Zwei.Schluss.ts")))
                       Assert.Empty(Meldungen)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Download_in_einen_fehlenden_Ordner_meldet_den_Fehler()
        ImUIThread(Sub()
                       Dim form = ZeigeServer()
                       ' Points the config at a subfolder that was never created.
                       Global.UPnPBrowser.SchreibeConfigDatei(Path.Combine(Downloadordner, "fehlt"))
                       form.lvDateiListe.Items(0).Selected = True
                       form.DateiHerunterladenToolStripMenuItem.PerformClick()
                       Assert.Equal({"Downloadverzeichnis existiert nicht!"}, Meldungen)
                       ' The program must not create the missing folder itself.
                       Assert.False(Directory.Exists(Path.Combine(Downloadordner, "fehlt")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Abbrechen_schliesst_den_Download_ohne_Fehlermeldung_und_startet_keinen_weiteren()
        ImUIThread(Sub()
                       Dim form = ZeigeServer("Musik")
                       Dim ordner = NeuerOrdner()
                       'Eins is the long file, so it is still loading when the download is cancelled
                       For Each eintrag As ListViewItem In form.lvDateiListe.Items
                           eintrag.Selected = True
                       Next
                       form.DateiHerunterladenToolStripMenuItem.PerformClick()
                       ' Single also checks that exactly one download dialog was opened.
                       Dim dialog = CType(form.OwnedForms.Single(), dlgDownload)
                       ' The label counts the current file against all selected files, here the
                       ' first of three.
                       Assert.Equal("Download 1 / 3", dialog.lbGesamteDownloads.Text)
                       dialog.Cancel_Button.PerformClick()
                       ' A condition that never holds makes Warte just pump messages for 3
                       ' seconds, so the cancel can take effect.
                       Warte(Function() False, 3)
                       Assert.True(dialog.IsDisposed)
                       Assert.Empty(Meldungen)
                       ' No file beginning with Zwei means the second and third downloads never
                       ' started.
                       Assert.Empty(Directory.GetFiles(ordner, "Zwei*"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Groessen_und_Geschwindigkeiten_werden_in_Bytes_KB_MB_und_GB_formatiert()
        ImUIThread(Sub()
                       ' The formatting methods are called on a dialog that is never shown. The
                       ' decimal comma comes from the de-DE culture set in Schleife.
                       Using dialog As New dlgDownload
                           ' 1023 stays in bytes; from 1024 the unit moves up, so 1536 / 1024 =
                           ' 1.5 gives "1,50 KB".
                           Assert.Equal("1023 Bytes", dialog.Dateigroesseformatieren(1023))
                           Assert.Equal("1,50 KB", dialog.Dateigroesseformatieren(1536))
                           Assert.Equal("2,00 MB", dialog.Dateigroesseformatieren(2097152))
                           ' 3221225472 = 3 × 1024³, which is above the Integer range, hence the
                           ' Long literal.
                           Assert.Equal("3,00 GB", dialog.Dateigroesseformatieren(3221225472L))
                           ' Zero is shown without decimals, as bytes.
                           Assert.Equal("0 Bytes/s", dialog.Downloadgeschwindigkeitformatieren(0))
                           Assert.Equal("1,00 KB/s", dialog.Downloadgeschwindigkeitformatieren(1024))
                           Assert.Equal("1,50 MB/s", dialog.Downloadgeschwindigkeitformatieren(1572864))
                           Assert.Equal("2,00 GB/s", dialog.Downloadgeschwindigkeitformatieren(2147483648L))
                       End Using
                   End Sub)
    End Sub

    <Fact>
    Public Sub Ueber_zeigt_Name_und_Version_und_schliesst_mit_OK()
        ImUIThread(Sub()
                       Dim form = Programm()
                       Dim gezeigt As String = Nothing
                       ' The about dialog is modal, so the watcher hands it to this answer.
                       Antworten.Enqueue(Sub(f)
                                             Dim about = CType(f, abUPnPBrowser)
                                             gezeigt = about.lbProdukt.Text & " " & about.lbVersion.Text
                                             about.btnOK.PerformClick()
                                         End Sub)
                       form.ÜberUPnPBowserToolStripMenuItem.PerformClick()
                       ' Product name plus the four-part version that abUPnPBrowser_Load writes.
                       Assert.Equal("UPnPBrowser Version 1.0.0.0", gezeigt)
                       Assert.False(Global.UPnPBrowser.My.MyProject.Forms.abUPnPBrowser.Visible)
                   End Sub)
    End Sub

    <Fact>
    Public Sub Doppelklick_auf_das_Tray_Symbol_stellt_das_minimierte_Fenster_wieder_her()
        ImUIThread(Sub()
                       Dim form = Programm()
                       ' The minimize is waited for, since the new state may only apply once
                       ' window messages are pumped.
                       form.WindowState = FormWindowState.Minimized
                       Assert.True(Warte(Function() form.WindowState = FormWindowState.Minimized, 5))
                       ' The handler is private, so reflection invokes it with a left double
                       ' click, with the tray icon as the sender.
                       GetType(frmMain).GetMethod("niUPnPBrowser_MouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                           Invoke(form, {form.niUPnPBrowser, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                       Assert.True(Warte(Function() form.WindowState = FormWindowState.Normal, 5))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Beenden_fragt_bei_offenem_Downloaddialog_und_schliesst_das_Programm()
        ImUIThread(Sub()
                       ' The shared main window is created first, so the default instance is not
                       ' the one closed here.
                       Programm()
                       'a second main window, so that the other tests keep theirs
                       Dim form As New frmMain
                       form.Show()
                       ' An owned dlgDownload that is never shown is enough to count as an open
                       ' download.
                       form.AddOwnedForm(New dlgDownload)
                       ' The message box is answered with No, so the quit is refused and the form
                       ' stays alive.
                       MeldungKnopf = DialogResult.No
                       form.BeendenToolStripMenuItem.PerformClick()
                       Assert.Equal({"Aktive Downloads vorhanden! Wollen Sie wirklich beenden?"}, Meldungen)
                       Assert.False(form.IsDisposed)
                       MeldungKnopf = DialogResult.Yes
                       ' A second quit item; answered with Yes, it closes the form.
                       form.BeendenToolStripMenuItem1.PerformClick()
                       ' MeldungKnopf is shared module state, so it goes back to OK for the
                       ' message boxes of later tests.
                       MeldungKnopf = DialogResult.OK
                       Assert.True(form.IsDisposed)
                       Assert.False(form.niUPnPBrowser.Visible)
                       ' soMediaServers holds this window's find handle. Cancelling the find
                       ' closes its sockets and makes Post drop its callbacks, so the closed
                       ' window is not reported to.
                       Dim suche = GetType(frmMain).GetField("soMediaServers", BindingFlags.NonPublic Or BindingFlags.Instance)
                       form.DeviceFinder.CancelAsyncFind(CInt(suche.GetValue(form)))
                   End Sub)
    End Sub

    ''' <summary>
    ''' A fresh folder with a GUID name for each test, written to the config. Files from earlier
    ''' runs can therefore never satisfy the assertions.
    ''' </summary>
    Private Shared Function NeuerOrdner() As String
        Dim ordner = Path.Combine(Downloadordner, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        Global.UPnPBrowser.SchreibeConfigDatei(ordner)
        Return ordner
    End Function

End Class
