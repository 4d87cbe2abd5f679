<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinstellungen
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
        Me.btnEinstellungenAbbrechen = New System.Windows.Forms.Button()
        Me.btnEinstellungenOK = New System.Windows.Forms.Button()
        Me.tbDownloadVerzeichnis = New System.Windows.Forms.TextBox()
        Me.btnEinstellungenDownloadverzeichnis = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnEinstellungenAbbrechen
        '
        Me.btnEinstellungenAbbrechen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEinstellungenAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnEinstellungenAbbrechen.Location = New System.Drawing.Point(310, 70)
        Me.btnEinstellungenAbbrechen.Name = "btnEinstellungenAbbrechen"
        Me.btnEinstellungenAbbrechen.Size = New System.Drawing.Size(75, 31)
        Me.btnEinstellungenAbbrechen.TabIndex = 0
        Me.btnEinstellungenAbbrechen.Text = "Abbrechen"
        Me.btnEinstellungenAbbrechen.UseVisualStyleBackColor = True
        '
        'btnEinstellungenOK
        '
        Me.btnEinstellungenOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEinstellungenOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnEinstellungenOK.Location = New System.Drawing.Point(231, 70)
        Me.btnEinstellungenOK.Name = "btnEinstellungenOK"
        Me.btnEinstellungenOK.Size = New System.Drawing.Size(75, 31)
        Me.btnEinstellungenOK.TabIndex = 1
        Me.btnEinstellungenOK.Text = "OK"
        Me.btnEinstellungenOK.UseVisualStyleBackColor = True
        '
        'tbDownloadVerzeichnis
        '
        Me.tbDownloadVerzeichnis.Location = New System.Drawing.Point(13, 25)
        Me.tbDownloadVerzeichnis.Name = "tbDownloadVerzeichnis"
        Me.tbDownloadVerzeichnis.Size = New System.Drawing.Size(333, 20)
        Me.tbDownloadVerzeichnis.TabIndex = 2
        '
        'btnEinstellungenDownloadverzeichnis
        '
        Me.btnEinstellungenDownloadverzeichnis.Location = New System.Drawing.Point(352, 25)
        Me.btnEinstellungenDownloadverzeichnis.Name = "btnEinstellungenDownloadverzeichnis"
        Me.btnEinstellungenDownloadverzeichnis.Size = New System.Drawing.Size(33, 20)
        Me.btnEinstellungenDownloadverzeichnis.TabIndex = 3
        Me.btnEinstellungenDownloadverzeichnis.Text = ",,,"
        Me.btnEinstellungenDownloadverzeichnis.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Downloadverzeichnis"
        '
        'frmEinstellungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(399, 113)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEinstellungenDownloadverzeichnis)
        Me.Controls.Add(Me.tbDownloadVerzeichnis)
        Me.Controls.Add(Me.btnEinstellungenOK)
        Me.Controls.Add(Me.btnEinstellungenAbbrechen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmEinstellungen"
        Me.Text = "Einstellungen UPnPBrowser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnEinstellungenAbbrechen As System.Windows.Forms.Button
    Friend WithEvents btnEinstellungenOK As System.Windows.Forms.Button
    Friend WithEvents tbDownloadVerzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents btnEinstellungenDownloadverzeichnis As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
