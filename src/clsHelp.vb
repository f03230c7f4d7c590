' Adds a button that opens one help window owned by the ArcMap main window and reuses it on later
' clicks. It requires only that the extension is loaded; no license or patch check applies.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geoprocessing

Public Class clsHelp
    Inherits ESRI.ArcGIS.Desktop.AddIns.Button

    Private _Settings As clsSettingsPTMA = Nothing
    ''' <summary>
    ''' Holds the single help form. Closing a modeless form disposes it, so the next click creates a
    ''' replacement.
    ''' </summary>
    Private _frmHelp As frmHelpMsg

    Public Sub New()

    End Sub

    Protected Overrides Sub OnClick()
        Try

            Dim pExtension As clsExtensionPTMA
            pExtension = clsExtensionPTMA.GetExtension()
            If pExtension Is Nothing Then
                MsgBox("The PTMApp extension was not found.", MsgBoxStyle.Exclamation, "PTMApp Toolbar")
                Return
            End If

            ' Each Show passes ArcMap's window handle as owner, keeping the form above ArcMap. A
            ' hidden form is shown again, a minimized one is restored, and a visible one just gets
            ' focus.
            If _frmHelp Is Nothing Then
                _frmHelp = New frmHelpMsg
                _frmHelp.Show(New Win32hWndWrapper(My.ArcMap.Application.hWnd))
            ElseIf _frmHelp.IsDisposed Then
                _frmHelp = New frmHelpMsg
                _frmHelp.Show(New Win32hWndWrapper(My.ArcMap.Application.hWnd))
            Else
                If _frmHelp.Visible = False Then
                    _frmHelp.Show(New Win32hWndWrapper(My.ArcMap.Application.hWnd))
                Else
                    If _frmHelp.WindowState = FormWindowState.Minimized Then
                        _frmHelp.WindowState = FormWindowState.Normal
                    Else
                        _frmHelp.Focus()
                    End If
                End If
            End If

        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Protected Overrides Sub OnUpdate()

        ' Leaves the button's state untouched; unlike the tool buttons, nothing here reads the
        ' license key.
        Return

    End Sub
End Class
