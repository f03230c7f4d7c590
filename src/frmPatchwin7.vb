' Dialog that closes with OK from its button and launches a download page from its link label.
Option Strict On
Option Explicit On
Public Class frmPatchwin7
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub
    Private Sub lblPatchURL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPatchURL.LinkClicked
        Try
            Me.lblPatchURL.LinkVisited = True
            ' Any failure to start the page is caught below and passed to LogError with True and
            ' an empty string.
            System.Diagnostics.Process.Start("https://support.esri.com/en/download/7579")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub
End Class
