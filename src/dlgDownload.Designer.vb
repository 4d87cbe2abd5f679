<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDownload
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
        Me.pbDownloadFortschritt = New System.Windows.Forms.ProgressBar()
        Me.lbDowloadBytes = New System.Windows.Forms.Label()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lbGesamteDownloads = New System.Windows.Forms.Label()
        Me.lbGeschwindigkeit = New System.Windows.Forms.Label()
        Me.lbRestDownloadZeit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'pbDownloadFortschritt
        '
        Me.pbDownloadFortschritt.Location = New System.Drawing.Point(13, 26)
        Me.pbDownloadFortschritt.Name = "pbDownloadFortschritt"
        Me.pbDownloadFortschritt.Size = New System.Drawing.Size(272, 23)
        Me.pbDownloadFortschritt.TabIndex = 1
        '
        'lbDowloadBytes
        '
        Me.lbDowloadBytes.BackColor = System.Drawing.SystemColors.Control
        Me.lbDowloadBytes.Location = New System.Drawing.Point(12, 9)
        Me.lbDowloadBytes.Name = "lbDowloadBytes"
        Me.lbDowloadBytes.Size = New System.Drawing.Size(156, 13)
        Me.lbDowloadBytes.TabIndex = 2
        Me.lbDowloadBytes.Text = "Geladen / Max"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(13, 69)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(97, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Abbrechen"
        '
        'lbGesamteDownloads
        '
        Me.lbGesamteDownloads.BackColor = System.Drawing.SystemColors.Control
        Me.lbGesamteDownloads.Location = New System.Drawing.Point(12, 52)
        Me.lbGesamteDownloads.Name = "lbGesamteDownloads"
        Me.lbGesamteDownloads.Size = New System.Drawing.Size(87, 13)
        Me.lbGesamteDownloads.TabIndex = 4
        Me.lbGesamteDownloads.Text = "DownloadAnzahl"
        '
        'lbGeschwindigkeit
        '
        Me.lbGeschwindigkeit.Location = New System.Drawing.Point(185, 9)
        Me.lbGeschwindigkeit.Name = "lbGeschwindigkeit"
        Me.lbGeschwindigkeit.Size = New System.Drawing.Size(100, 14)
        Me.lbGeschwindigkeit.TabIndex = 5
        Me.lbGeschwindigkeit.Text = "Geschwindigkeit"
        Me.lbGeschwindigkeit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbRestDownloadZeit
        '
        Me.lbRestDownloadZeit.Location = New System.Drawing.Point(105, 52)
        Me.lbRestDownloadZeit.Name = "lbRestDownloadZeit"
        Me.lbRestDownloadZeit.Size = New System.Drawing.Size(180, 13)
        Me.lbRestDownloadZeit.TabIndex = 6
        Me.lbRestDownloadZeit.Text = "RestDownloadZeit"
        Me.lbRestDownloadZeit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dlgDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(300, 104)
        Me.Controls.Add(Me.lbRestDownloadZeit)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.lbGeschwindigkeit)
        Me.Controls.Add(Me.lbGesamteDownloads)
        Me.Controls.Add(Me.lbDowloadBytes)
        Me.Controls.Add(Me.pbDownloadFortschritt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "dlgDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Downloaddialog"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbDownloadFortschritt As System.Windows.Forms.ProgressBar
    Friend WithEvents lbDowloadBytes As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbGesamteDownloads As System.Windows.Forms.Label
    Friend WithEvents lbGeschwindigkeit As System.Windows.Forms.Label
    Friend WithEvents lbRestDownloadZeit As System.Windows.Forms.Label
End Class
