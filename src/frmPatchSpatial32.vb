''' <summary>
''' Dialog form whose OK button sets DialogResult to OK, which closes the form when it is shown
''' modally, and whose link label marks itself visited before opening a fixed web address, sending
''' any exception to LogError.
''' </summary>
Public Class frmPatchSpatial32

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Private Sub lblPatchURL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPatchURL.LinkClicked
        Try
            Me.lblPatchURL.LinkVisited = True

            System.Diagnostics.Process.Start("https://support.esri.com/en/download/7685")
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
