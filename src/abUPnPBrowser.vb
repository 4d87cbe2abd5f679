''' <summary>
''' About dialog: loading fills one label with the product name and another with the full four-part
''' version, and OK closes the dialog. Each handler catches any exception and shows it in a message
''' box.
''' </summary>
Public Class abUPnPBrowser

    Private Sub abUPnPBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'show name and version of this application
            lbProdukt.Text = My.Application.Info.ProductName
            lbVersion.Text = "Version " & My.Application.Info.Version.ToString
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
End Class
