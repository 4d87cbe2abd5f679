''' <summary>
''' Settings form for the download folder: loading fills the text box from LeseConfigDatei, the
''' browse button puts a chosen folder into it, OK saves it with SchreibeConfigDatei and closes, and
''' Cancel closes without saving. Each handler shows any exception in a message box.
''' </summary>
Public Class frmEinstellungen


    Private Sub btnEinstellungenAbbrechen_Click(sender As Object, e As EventArgs) Handles btnEinstellungenAbbrechen.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnEinstellungenOK_Click(sender As Object, e As EventArgs) Handles btnEinstellungenOK.Click
        Try
            ' An empty box saves the application's base directory instead, so this form never
            ' writes a blank path.
            If tbDownloadVerzeichnis.Text <> "" Then
                SchreibeConfigDatei(tbDownloadVerzeichnis.Text)
            Else
                SchreibeConfigDatei(System.AppDomain.CurrentDomain.BaseDirectory)
            End If

            ' Reached only if the write succeeded; on failure the form stays open.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnEinstellungenDownloadverzeichnis_Click(sender As Object, e As EventArgs) Handles btnEinstellungenDownloadverzeichnis.Click
        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        Try
            If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
                tbDownloadVerzeichnis.Text = FolderBrowserDialog1.SelectedPath
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub frmEinstellungen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            tbDownloadVerzeichnis.Text = LeseConfigDatei()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
