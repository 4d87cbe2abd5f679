<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cbMediaServers = New System.Windows.Forms.ComboBox()
        Me.ContentBrowser = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvDateiListe = New System.Windows.Forms.ListView()
        Me.Dateiname = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Größe = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Dauer = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.mnuDateiListe = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DateiHerunterladenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.msHauptmenu = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExtrasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÜberUPnPBowserToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.niUPnPBrowser = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.cmnuIconMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EinstellungeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiListe.SuspendLayout()
        Me.msHauptmenu.SuspendLayout()
        Me.cmnuIconMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbMediaServers
        '
        Me.cbMediaServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMediaServers.FormattingEnabled = True
        Me.cbMediaServers.Location = New System.Drawing.Point(13, 27)
        Me.cbMediaServers.Name = "cbMediaServers"
        Me.cbMediaServers.Size = New System.Drawing.Size(251, 21)
        Me.cbMediaServers.TabIndex = 0
        '
        'ContentBrowser
        '
        Me.ContentBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ContentBrowser.ImageKey = "server"
        Me.ContentBrowser.ImageList = Me.ImageList1
        Me.ContentBrowser.Location = New System.Drawing.Point(13, 54)
        Me.ContentBrowser.Name = "ContentBrowser"
        Me.ContentBrowser.SelectedImageIndex = 0
        Me.ContentBrowser.Size = New System.Drawing.Size(251, 451)
        Me.ContentBrowser.TabIndex = 2
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "server")
        Me.ImageList1.Images.SetKeyName(1, "ordner")
        Me.ImageList1.Images.SetKeyName(2, "datei")
        '
        'lvDateiListe
        '
        Me.lvDateiListe.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvDateiListe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Dateiname, Me.Größe, Me.Dauer})
        Me.lvDateiListe.ContextMenuStrip = Me.mnuDateiListe
        Me.lvDateiListe.FullRowSelect = True
        Me.lvDateiListe.HideSelection = False
        Me.lvDateiListe.LargeImageList = Me.ImageList1
        Me.lvDateiListe.Location = New System.Drawing.Point(270, 27)
        Me.lvDateiListe.Name = "lvDateiListe"
        Me.lvDateiListe.Size = New System.Drawing.Size(654, 478)
        Me.lvDateiListe.SmallImageList = Me.ImageList1
        Me.lvDateiListe.StateImageList = Me.ImageList1
        Me.lvDateiListe.TabIndex = 3
        Me.lvDateiListe.UseCompatibleStateImageBehavior = False
        Me.lvDateiListe.View = System.Windows.Forms.View.Details
        '
        'Dateiname
        '
        Me.Dateiname.Text = "Dateiname"
        Me.Dateiname.Width = 312
        '
        'Größe
        '
        Me.Größe.Text = "Größe"
        Me.Größe.Width = 157
        '
        'Dauer
        '
        Me.Dauer.Text = "Dauer"
        Me.Dauer.Width = 178
        '
        'mnuDateiListe
        '
        Me.mnuDateiListe.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiHerunterladenToolStripMenuItem})
        Me.mnuDateiListe.Name = "mnuDateiListe"
        Me.mnuDateiListe.Size = New System.Drawing.Size(179, 26)
        '
        'DateiHerunterladenToolStripMenuItem
        '
        Me.DateiHerunterladenToolStripMenuItem.Name = "DateiHerunterladenToolStripMenuItem"
        Me.DateiHerunterladenToolStripMenuItem.Size = New System.Drawing.Size(178, 22)
        Me.DateiHerunterladenToolStripMenuItem.Text = "Datei herunterladen"
        '
        'msHauptmenu
        '
        Me.msHauptmenu.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.msHauptmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.ExtrasToolStripMenuItem, Me.HilfeToolStripMenuItem})
        Me.msHauptmenu.Location = New System.Drawing.Point(0, 0)
        Me.msHauptmenu.Name = "msHauptmenu"
        Me.msHauptmenu.Size = New System.Drawing.Size(936, 24)
        Me.msHauptmenu.TabIndex = 5
        Me.msHauptmenu.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BeendenToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(120, 22)
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'ExtrasToolStripMenuItem
        '
        Me.ExtrasToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EinstellungenToolStripMenuItem})
        Me.ExtrasToolStripMenuItem.Name = "ExtrasToolStripMenuItem"
        Me.ExtrasToolStripMenuItem.Size = New System.Drawing.Size(49, 20)
        Me.ExtrasToolStripMenuItem.Text = "Extras"
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ÜberUPnPBowserToolStripMenuItem})
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'ÜberUPnPBowserToolStripMenuItem
        '
        Me.ÜberUPnPBowserToolStripMenuItem.Name = "ÜberUPnPBowserToolStripMenuItem"
        Me.ÜberUPnPBowserToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ÜberUPnPBowserToolStripMenuItem.Text = "Über UPnPBowser"
        '
        'niUPnPBrowser
        '
        Me.niUPnPBrowser.ContextMenuStrip = Me.cmnuIconMenu
        Me.niUPnPBrowser.Icon = CType(resources.GetObject("niUPnPBrowser.Icon"), System.Drawing.Icon)
        Me.niUPnPBrowser.Text = "niUPnPBrowser"
        Me.niUPnPBrowser.Visible = True
        '
        'cmnuIconMenu
        '
        Me.cmnuIconMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EinstellungeToolStripMenuItem, Me.BeendenToolStripMenuItem1})
        Me.cmnuIconMenu.Name = "cmnuIconMenu"
        Me.cmnuIconMenu.Size = New System.Drawing.Size(146, 48)
        '
        'EinstellungeToolStripMenuItem
        '
        Me.EinstellungeToolStripMenuItem.Name = "EinstellungeToolStripMenuItem"
        Me.EinstellungeToolStripMenuItem.Size = New System.Drawing.Size(145, 22)
        Me.EinstellungeToolStripMenuItem.Text = "Einstellungen"
        '
        'BeendenToolStripMenuItem1
        '
        Me.BeendenToolStripMenuItem1.Name = "BeendenToolStripMenuItem1"
        Me.BeendenToolStripMenuItem1.Size = New System.Drawing.Size(145, 22)
        Me.BeendenToolStripMenuItem1.Text = "Beenden"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ClientSize = New System.Drawing.Size(936, 517)
        Me.Controls.Add(Me.msHauptmenu)
        Me.Controls.Add(Me.ContentBrowser)
        Me.Controls.Add(Me.cbMediaServers)
        Me.Controls.Add(Me.lvDateiListe)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msHauptmenu
        Me.Name = "frmMain"
        Me.Text = "UPnPBrowser"
        Me.mnuDateiListe.ResumeLayout(False)
        Me.msHauptmenu.ResumeLayout(False)
        Me.msHauptmenu.PerformLayout()
        Me.cmnuIconMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbMediaServers As System.Windows.Forms.ComboBox
    Friend WithEvents ContentBrowser As System.Windows.Forms.TreeView
    Friend WithEvents lvDateiListe As System.Windows.Forms.ListView
    Friend WithEvents Dateiname As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuDateiListe As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DateiHerunterladenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadTimer As System.Windows.Forms.Timer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Größe As System.Windows.Forms.ColumnHeader
    Friend WithEvents msHauptmenu As System.Windows.Forms.MenuStrip
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExtrasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HilfeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ÜberUPnPBowserToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents niUPnPBrowser As System.Windows.Forms.NotifyIcon
    Friend WithEvents cmnuIconMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EinstellungeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Dauer As System.Windows.Forms.ColumnHeader

End Class
