' License dialog that reports whether the stored registration key is valid and lets the user
' activate a new one. On load, the key comes from settings or from DecryptLic and is assigned to
' LK. The form then checks SerialNo, ProductID, OptValue and ExpDate, and disables the activation
' controls when the key is valid. Activation applies the same checks to the typed text. It then
' saves the key encrypted in settings, updates DecryptLic, and writes a Base64 marker file built
' from the version line read from HEIversion.py.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms

Public Class frmLic

    Private LK As New LicKey
    Dim fileWriter As System.IO.StreamWriter

    Private Sub frmLic_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            If My.Settings.LicKeyPTMA = "ABCDEFG" Then
                LK.KeyCode = My.Settings.LicKeyPTMA
            Else
                LK.KeyCode = DecryptLic
            End If
            ' A zero in any of these three fields means the key is reported as invalid, which is
            ' separate from the expiry check that follows.
            If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Then
                txtStatus.Text = "Registration key is invalid!"
                txtExpire.Text = "N/A"
                Exit Try
            End If
            ' Comparing against tomorrow means a key that expires today already counts as expired.
            ' With today as the 5th, an ExpDate of the 5th is less than the 6th.
            If LK.ExpDate < Date.Today.AddDays(1) Then
                txtStatus.Text = "Registration has expired!"
                txtExpire.Text = LK.ExpDate.ToString("MM/dd/yyyy")
                Exit Try
            Else
                txtStatus.Text = "Registration is valid."
                txtExpire.Text = LK.ExpDate.ToString("MM/dd/yyyy")
                txtActivate.Enabled = False
                btnActivate.Enabled = False
            End If
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        Try
            LK.KeyCode = txtActivate.Text
            ' This single test combines validity and expiry, so an expired key entered here is
            ' reported as invalid rather than expired.
            If LK.SerialNo = 0 Or LK.ProductID = 0 Or LK.OptValue = 0 Or LK.ExpDate < Date.Today.AddDays(1) Then
                txtStatus.Text = "Registration key is invalid!"
                txtExpire.Text = "N/A"
                MsgBox("The registration key entered is not valid!", MsgBoxStyle.Critical)
                Exit Try
            Else
                txtStatus.Text = "Registration is valid."
                txtExpire.Text = LK.ExpDate.ToString("MM/dd/yyyy")
            End If

            Dim s As String
            ' Only the encrypted form is stored in settings. DecryptLic receives the plain typed
            ' text, which is the value frmLic_Load reads when the setting is not the literal it
            ' checks for.
            s = EncryptStringAES(txtActivate.Text, "<LICENSE_KEY_PASSWORD>")
            My.Settings.LicKeyPTMA = s
            DecryptLic = txtActivate.Text
            My.Settings.Save()

            txtActivate.Enabled = False
            btnActivate.Enabled = False


            Dim filepath As String

            'build the path of the key file
            filepath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\Files\HEIloadcore.py"

            If Not File.Exists(filepath) Then
                File.Delete(filepath)
            End If
            ' Creating and immediately disposing leaves an empty file whose handle is released
            ' before the append writer opens it.
            File.Create(filepath).Dispose()


            'create the file
            fileWriter = My.Computer.FileSystem.OpenTextFileWriter(filepath, True)
            Dim s2 As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\Files\HEIversion.py"
            Dim ver As String = ReadALine(s2, 15, 11)
            ' This drops the first eight characters of the line returned by ReadALine. A shorter
            ' line throws, and the catch logs it after the settings have already been saved but
            ' before any marker text is written.
            ver = ver.Substring(8)
            ' The version text is wrapped in fixed prefix and suffix strings, encoded as UTF-8,
            ' and written as Base64.
            Dim bytes As Byte() = Encoding.UTF8.GetBytes("<CORE_KEY_PREFIX>" + ver + "<CORE_KEY_SUFFIX>")
            Dim mirebex As String = Convert.ToBase64String(bytes)
            fileWriter.Write(mirebex)
            fileWriter.Close()

            MsgBox("Congratulations! You have registered the PTMApp Toolbar!", MsgBoxStyle.Information)
            Me.Close()
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub

    Private Sub frmLic_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Focus goes to the key box when it can take it. When load has disabled that box for a
            ' valid key, the group box takes focus instead.
            If txtActivate.CanFocus Then
                txtActivate.Focus()
            ElseIf grpLic.CanFocus Then
                grpLic.Focus()
            End If
        Catch ex As Exception
            LogError(ex, True, "")
        End Try
    End Sub
End Class
