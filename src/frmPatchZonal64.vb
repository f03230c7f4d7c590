''' <summary>
''' A dialog whose OK button closes it with an OK result and whose link label, once clicked, is
''' marked visited and opens the patch download page; both handlers pass any error to LogError with
''' a message box.
''' </summary>
Public Class frmPatchZonal64


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            LogError(ex, True)
        End Try
    End Sub

    Private Sub lblPatchURL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPatchURL.LinkClicked
        Try
            lblPatchURL.LinkVisited = True
            System.Diagnostics.Process.Start("https://support.esri.com/en/download/7582")
        Catch ex As Exception
            LogError(ex, True)
        End Try
    End Sub
End Class
