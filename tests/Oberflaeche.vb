Imports System.Collections.Concurrent
Imports System.Reflection

''' <summary>
''' Runs the tests' work on one thread with the Windows Forms synchronization context, as the program's own UI thread,
''' answers its dialogs and closes its message boxes, keeping their texts.
''' </summary>
Module Oberflaeche

    Private ReadOnly Auftraege As New BlockingCollection(Of Action)
    Private UIThread As Thread
    Private Zuletzt As Form
    Public ReadOnly Meldungen As New List(Of String)
    'answers to the next dialogs other than message boxes, in order
    Public ReadOnly Antworten As New Queue(Of Action(Of Form))
    'the button a message box is answered with
    Public MeldungKnopf As DialogResult = DialogResult.OK
    Public ReadOnly Downloadordner As String = Path.Combine(Path.GetTempPath(), "upnpbrowser-tests")
    Public ReadOnly Medienordner As String = Path.Combine(If(Environment.GetEnvironmentVariable("MEDIASERVER_DIR"), Path.Combine(Path.GetTempPath(), "upnpbrowser-mediaserver")), "media")
    Public Meldungen_beim_Start As List(Of String)
    Private Hauptfenster As frmMain

    Public Sub ImUIThread(ByVal arbeit As Action)
        SyncLock Auftraege
            If UIThread Is Nothing Then
                UIThread = New Thread(AddressOf Schleife) With {.IsBackground = True}
                UIThread.Start()
            End If
        End SyncLock
        Dim fehler As Exception = Nothing
        Using fertig As New ManualResetEventSlim
            Auftraege.Add(Sub()
                              Try
                                  Meldungen.Clear()
                                  arbeit()
                              Catch ex As Exception
                                  fehler = ex
                              End Try
                              fertig.Set()
                          End Sub)
            Assert.True(fertig.Wait(TimeSpan.FromMinutes(2)), "Die Oberfläche antwortet nicht mehr.")
        End Using
        If fehler IsNot Nothing Then Throw New Exception(fehler.Message, fehler)
    End Sub

    Private Sub Schleife()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Dim waechter As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler waechter.Tick, AddressOf BeantworteDialoge
        waechter.Start()
        For Each auftrag In Auftraege.GetConsumingEnumerable()
            auftrag()
        Next
    End Sub

    Private Sub BeantworteDialoge(ByVal sender As Object, ByVal e As EventArgs)
        'the dialog answered last is left alone until it is hidden
        If Zuletzt IsNot Nothing Then Return
        Zuletzt = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If Zuletzt Is Nothing Then Return
        Dim dialog = Zuletzt
        Dim verborgen As EventHandler = Nothing
        verborgen = Sub()
                        If dialog.Visible Then Return
                        RemoveHandler dialog.VisibleChanged, verborgen
                        Zuletzt = Nothing
                    End Sub
        AddHandler dialog.VisibleChanged, verborgen
        Dim text = Zuletzt.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If text IsNot Nothing Then
            Meldungen.Add(CStr(text.GetValue(Zuletzt)))
            Zuletzt.DialogResult = MeldungKnopf
        ElseIf Antworten.Count > 0 Then
            Antworten.Dequeue()(Zuletzt)
        Else
            Zuletzt.Close()
        End If
    End Sub

    ''' <summary>Pumps the messages until the condition holds or the time is up; gives the condition.</summary>
    Public Function Warte(ByVal bedingung As Func(Of Boolean), Optional ByVal sekunden As Integer = 15) As Boolean
        Dim ende = DateTime.Now.AddSeconds(sekunden)
        Do Until bedingung() OrElse DateTime.Now > ende
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return bedingung()
    End Function

    ''' <summary>The program's main window, the default instance, created once as at the program's first start:
    ''' the settings dialog is cancelled once, then given the download folder.</summary>
    Public Function Programm() As frmMain
        If Hauptfenster Is Nothing Then
            File.Delete(AppDomain.CurrentDomain.BaseDirectory & "UPnPBrowser.config")
            Directory.CreateDirectory(Downloadordner)
            Antworten.Enqueue(Sub(f) CType(f, frmEinstellungen).btnEinstellungenAbbrechen.PerformClick())
            Antworten.Enqueue(Sub(f)
                                  CType(f, frmEinstellungen).tbDownloadVerzeichnis.Text = Downloadordner
                                  CType(f, frmEinstellungen).btnEinstellungenOK.PerformClick()
                              End Sub)
            Hauptfenster = Global.UPnPBrowser.My.MyProject.Forms.frmMain
            Meldungen_beim_Start = New List(Of String)(Meldungen)
            Meldungen.Clear()
            Hauptfenster.Show()
        End If
        Return Hauptfenster
    End Function

    ''' <summary>Chooses the test server and selects its node, as a user does.</summary>
    Public Function ZeigeServer(Optional ByVal ordner As String = Nothing) As frmMain
        Dim form = Programm()
        Assert.True(Warte(Function() form.cbMediaServers.Items.Count > 0))
        'unsorted, in the server's order, as before the first click on a column header
        form.lvDateiListe.ListViewItemSorter = Nothing
        form.lvDateiListe.Sorting = SortOrder.None
        form.cbMediaServers.SelectedIndex = -1
        form.cbMediaServers.SelectedIndex = 0
        form.ContentBrowser.SelectedNode = form.ContentBrowser.Nodes(0)
        If ordner IsNot Nothing Then
            form.ContentBrowser.Nodes(0).Expand()
            form.ContentBrowser.SelectedNode = form.ContentBrowser.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = ordner)
        End If
        Return form
    End Function

    Public Function Texte(ByVal liste As ListView, ByVal spalte As Integer) As String()
        Return liste.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(spalte).Text).ToArray()
    End Function

    Public Sub Medienserver(ByVal befehl As String)
        Dim skript = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "scripts", "mediaserver")
        Using p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("bash", """" & skript & """ " & befehl) With {.UseShellExecute = False})
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

End Module
