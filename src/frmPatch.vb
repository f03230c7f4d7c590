' Patch notice dialog: OK closes it with a DialogResult of OK, and the link opens a fixed support
' download page in the default browser.
Imports System.Windows.Forms

Public Class frmPatch
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' Setting DialogResult on a form shown modally closes it and returns OK to the caller
            ' of ShowDialog.
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub


    Private Sub lblPatchURL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPatchURL.LinkClicked
        Try
            lblPatchURL.LinkVisited = True
            Dim strURL As String = "https://support.esri.com/en/download/7653"
            Process.Start(strURL)

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub
End Class
