' Handlers for the help dialog that open PDF documents from the Files folder beside the running
' assembly, or start a mail message to the address shown in the email link. Each handler sends
' exceptions to LogError rather than letting them escape the event.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

Public Class frmHelpMsg

    Private Sub btnHelpPDF_Click(sender As Object, e As EventArgs) Handles btnHelpPDF.Click
        Try
            ' The path is built from the assembly's own location rather than the working
            ' directory, so it resolves the same way wherever the toolbar is launched from.
            ' Process.Start then opens it in the default PDF viewer.
            Dim strPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\Files\PTMAppHelp.pdf"
            If My.Computer.FileSystem.FileExists(strPath) Then
                Process.Start(strPath)

            Else

                MsgBox("The PDF help file could not be found!", MsgBoxStyle.Information, "PTMApp Toolbar")
            End If
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Private Sub lblPTMAEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblPTMAEmail.LinkClicked
        Try
            ' The label's displayed text is used as the address, so changing the label text
            ' changes the recipient.
            Process.Start("mailto:" & lblPTMAEmail.Text)
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Private Sub btnErrorSub_Click(sender As Object, e As EventArgs) Handles btnErrorSub.Click
        Try
            Dim strPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\Files\PTMAppError.pdf"
            If My.Computer.FileSystem.FileExists(strPath) Then
                Process.Start(strPath)

            Else

                MsgBox("The PDF help file could not be found!", MsgBoxStyle.Information, "PTMApp Toolbar")
            End If
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

End Class
