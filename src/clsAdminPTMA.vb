' Toolbar button that opens the PTMA admin settings form modally, then writes messages to the
' host's status bar.
Imports ESRI.ArcGIS.Framework

Public Class clsAdminPTMA
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button
    Private pApp As IApplication = My.ArcMap.Application
    Public Sub New()
    End Sub

    Protected Overrides Sub OnClick()
        Dim twSettings As New frmAdmin

        ' ShowDialog blocks until the form closes, so the status messages below appear only
        ' afterwards.
        twSettings.ShowDialog()

        Try
            pApp.StatusBar.Message(0) = "Loading PTMA settings"
        Catch ex As Exception
            LogError(ex)
        End Try
        pApp.StatusBar.Message(0) = "Ready"
    End Sub

    Protected Overrides Sub OnUpdate()

    End Sub

End Class
