' Shared helpers for the toolbar: an error log kept beside the add-in assembly, AES string
' encryption and decryption keyed from a shared secret and a fixed salt, single-line file reads,
' opening a file geodatabase, and a check of the installed patches. PatchValidation reads the host
' process's file version, runs PatchFinder.exe to list installed patches, and keeps empty marker
' files in the Files folder so later calls can skip that scan. When a required patch is missing,
' it shows the matching patch dialog. EncryptStringAES and DecryptStringAES must share _salt and
' the same byte layout to round-trip.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports System.IO
Imports ESRI.ArcGIS.Geodatabase
Imports System.Security.Cryptography
Imports System.Text

Friend Module modCommon
    Public Const MSG_TITLE = "PTMApp Toolbar"
    ''' <summary>
    ''' Once the log grows past this many bytes (about 10 MB), LogError recreates it empty before
    ''' appending the next entry.
    ''' </summary>
    Private Const MAX_LOG_BYTES As Integer = 10000000
    Private Const ERR_LOG_FILE_NAME = "ERROR_LOG.txt"
    Public DecryptLic As String = ""
    ''' <summary>
    ''' Both cipher functions derive their key from this salt, so changing it leaves earlier
    ''' ciphertext undecryptable.
    ''' </summary>
    Private _salt As Byte() = Encoding.ASCII.GetBytes("SALT_PLACEHOLDER")

    ''' <summary>
    ''' Writes a timestamped message and stack trace to LOG\ERROR_LOG.txt beside the assembly, then
    ''' shows a message box if asked. Any exception in either phase is swallowed, so callers can use
    ''' it inside their own Catch blocks without risk of a second throw.
    ''' </summary>
    Friend Sub LogError(ByVal ex As Exception, Optional ByVal ShowMessage As Boolean = False, Optional ByVal AlternateMessage As String = "")
        Try
            Dim LogFileFound As Boolean
            Dim sPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\LOG\" & ERR_LOG_FILE_NAME
            ' A missing log file (with its folder created) and an oversized one both set the flag,
            ' so File.Create below makes a fresh empty file. For example, a 10,000,001-byte log is
            ' truncated and then holds only the new entry.
            If Not File.Exists(sPath) Then
                Dim sDir As String = Path.GetDirectoryName(sPath)
                If Not Directory.Exists(sDir) Then
                    Directory.CreateDirectory(sDir)
                End If
                LogFileFound = True
            Else
                Dim logFileInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(sPath)
                If logFileInfo.Length > MAX_LOG_BYTES Then
                    LogFileFound = True
                End If
            End If
            If LogFileFound Then
                ' File.Create truncates an existing file, and the empty Using closes the handle at
                ' once so AppendText can open the file next.
                Using fs = File.Create(sPath)
                End Using
            End If
            Dim sError As String = Date.Now.ToShortDateString & " " & DateTime.Now.ToLongTimeString & vbCrLf & _
                         "Error Message: " & ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace & vbCrLf


            Using sw As StreamWriter = File.AppendText(sPath)
                With sw
                    .WriteLine("{0}", sError)
                    .WriteLine("------------------------------------------------")
                    .WriteLine(vbTab)
                    .Flush()
                End With
            End Using
        Catch logEx As Exception
            'do nothing
        End Try
        ' This is a separate Try so the message box still appears even when writing the log
        ' failed.
        Try
            If ShowMessage Then
                ' An empty AlternateMessage falls back to the exception's own message.
                If AlternateMessage = "" Then
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "PTMApp Toolbar Error")
                Else
                    MsgBox(AlternateMessage, MsgBoxStyle.Critical, "PTMApp Toolbar Error")
                End If
            End If
        Catch ex1 As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Derives the key from sharedSecret and _salt with Rfc2898DeriveBytes (PBKDF2) and uses the IV
    ''' that RijndaelManaged generates. It returns Base64 of this layout: a 4-byte IV length, the
    ''' IV, then the ciphertext. DecryptStringAES parses that same layout.
    ''' </summary>
    Friend Function EncryptStringAES(ByVal plainText As String, ByVal sharedSecret As String) As String
        ' Empty strings are rejected as well as Nothing, both with ArgumentNullException.
        If String.IsNullOrEmpty(plainText) Then
            Throw New ArgumentNullException("plainText")
        End If
        If String.IsNullOrEmpty(sharedSecret) Then
            Throw New ArgumentNullException("sharedSecret")
        End If
        Dim outStr As String = Nothing                       ' Encrypted string to return
        Dim aesAlg As RijndaelManaged = Nothing              ' RijndaelManaged object used to encrypt the data.
        Try
            ' generate the key from the shared secret and the salt
            Dim key As New Rfc2898DeriveBytes(sharedSecret, _salt)
            ' Create a RijndaelManaged object
            aesAlg = New RijndaelManaged()
            ' KeySize is in bits; the default 256 gives key.GetBytes(32).
            aesAlg.Key = key.GetBytes(CInt(aesAlg.KeySize / 8))
            ' Create an encryptor to perform the stream transform.
            Dim encryptor As ICryptoTransform = aesAlg.CreateEncryptor(aesAlg.Key, aesAlg.IV)
            ' Create the streams used for encryption.
            Using msEncrypt As New IO.MemoryStream()
                ' prepend the IV
                msEncrypt.Write(BitConverter.GetBytes(aesAlg.IV.Length), 0, 4)
                ' With the default 128-bit block the IV is 16 bytes, so the output starts with 4 +
                ' 16 = 20 header bytes.
                msEncrypt.Write(aesAlg.IV, 0, aesAlg.IV.Length)
                ' Disposing the writer and CryptoStream flushes the final padded block before
                ' ToArray runs. ToArray still works after the MemoryStream has been closed this
                ' way.
                Using csEncrypt As New CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write)
                    ' The writer uses the default UTF-8 encoding, which matches the StreamReader
                    ' in DecryptStringAES.
                    Using swEncrypt As New IO.StreamWriter(csEncrypt)
                        'Write all data to the stream.
                        swEncrypt.Write(plainText)
                    End Using
                End Using
                outStr = Convert.ToBase64String(msEncrypt.ToArray())
            End Using
        Finally
            ' Clear the RijndaelManaged object.
            If aesAlg IsNot Nothing Then
                ' Clear releases the key and IV held by the algorithm object, even when encryption
                ' threw.
                aesAlg.Clear()
            End If
        End Try
        ' Return the encrypted bytes from the memory stream.
        Return outStr
    End Function

    ''' <summary>
    ''' Reverses EncryptStringAES. It derives the same key from sharedSecret and _salt, reads the IV
    ''' from the length-prefixed header, and decrypts the rest of the bytes as UTF-8 text. A
    ''' different secret gives a different key, so decryption fails or yields unusable text.
    ''' </summary>
    Friend Function DecryptStringAES(ByVal cipherText As String, ByVal sharedSecret As String) As String
        If String.IsNullOrEmpty(cipherText) Then
            Throw New ArgumentNullException("cipherText")
        End If
        If String.IsNullOrEmpty(sharedSecret) Then
            Throw New ArgumentNullException("sharedSecret")
        End If
        ' Declare the RijndaelManaged object used to decrypt the data.
        Dim aesAlg As RijndaelManaged = Nothing
        ' Declare the string used to hold the decrypted text.
        Dim plaintext As String = Nothing
        Try
            ' generate the key from the shared secret and the salt
            Dim key As New Rfc2898DeriveBytes(sharedSecret, _salt)
            ' Create the streams used for decryption.                
            Dim bytes As Byte() = Convert.FromBase64String(cipherText)
            Using msDecrypt As New IO.MemoryStream(bytes)
                ' Create a RijndaelManaged object
                ' with the specified key and IV.
                aesAlg = New RijndaelManaged()
                ' The key length must match the one EncryptStringAES used, so both read it from
                ' the default KeySize.
                aesAlg.Key = key.GetBytes(CInt(aesAlg.KeySize / 8))
                ' Get the initialization vector from the encrypted stream
                aesAlg.IV = ReadByteArray(msDecrypt)
                ' Create a decrytor to perform the stream transform.
                Dim decryptor As ICryptoTransform = aesAlg.CreateDecryptor(aesAlg.Key, aesAlg.IV)
                Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read)

                    Using srDecrypt As New IO.StreamReader(csDecrypt)

                        ' Read the decrypted bytes from the decrypting stream
                        ' and place them in a string.
                        plaintext = srDecrypt.ReadToEnd()
                    End Using
                End Using
            End Using
        Finally
            ' Clear the RijndaelManaged object.
            If aesAlg IsNot Nothing Then
                aesAlg.Clear()
            End If
        End Try

        Return plaintext
    End Function

    ''' <summary>
    ''' Reads a 4-byte length prefix, then exactly that many bytes. For example, a prefix holding 16
    ''' returns a 16-byte array, and a prefix of 0 gives New Byte(-1), an empty array. A short read
    ''' of either part throws, which stops decryption of a truncated payload.
    ''' </summary>
    Private Function ReadByteArray(ByVal s As IO.Stream) As Byte()
        Dim rawLength As Byte() = New Byte(3) {}
        If s.Read(rawLength, 0, rawLength.Length) <> rawLength.Length Then
            Throw New SystemException("Stream did not contain properly formatted byte array")
        End If
        Dim buffer As Byte() = New Byte(BitConverter.ToInt32(rawLength, 0) - 1) {}
        If s.Read(buffer, 0, buffer.Length) <> buffer.Length Then
            Throw New SystemException("Did not read byte array properly")
        End If
        Return buffer
    End Function
    ''' <summary>
    ''' Returns the zero-based line Line2Read, reading the whole file on each call. The caller
    ''' supplies TotalLine as the line count. With TotalLine 3, index 3 returns "No Such Line" and
    ''' index 0 returns the first line. An index below TotalLine but past the file's real line count
    ''' throws instead.
    ''' </summary>
    Friend Function ReadALine(ByVal File_Path As String, ByVal TotalLine As Integer, ByVal Line2Read As Integer) As String
        If TotalLine <= Line2Read Then
            Return "No Such Line"
        End If
        Dim fileLines As String() = System.IO.File.ReadAllLines(File_Path)

        Return fileLines(Line2Read)
    End Function
    Friend Function FileGdbWorkspaceFromPath(ByVal Path As String) As ESRI.ArcGIS.Geodatabase.IWorkspace2
        'create a File GDB  workspace factory by specifying where the file gdb is and what workspace name it is
        Dim workspaceFact As System.Type
        ' The factory is created by ProgID through COM activation, so the geodatabase data-source
        ' library must be registered on the machine.
        workspaceFact = System.Type.GetTypeFromProgID("esriDataSourcesGDB.FileGDBWorkspaceFactory")
        Dim wksFact As IWorkspaceFactory = CType(System.Activator.CreateInstance(workspaceFact), IWorkspaceFactory)
        ' The 0 passed as the window handle means no parent window is used for any prompt.
        Return CType(wksFact.OpenFromFile(Path, 0), IWorkspace2)
    End Function

    ''' <summary>
    ''' Returns True only after it has shown a missing-patch dialog. It returns False when the host
    ''' version is neither of the two checked or when every required patch was found. Only the first
    ''' missing patch is reported per call.
    ''' </summary>
    Friend Function PatchValidation() As Boolean
        Dim Path2PatchFinder As String

        Dim Path2PatchLog As String
        Dim line As String
        Dim fileInfo As New IO.FileInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Path2PatchFinder = fileInfo.Directory.ToString & "\Files\PatchFinder.exe"
        Dim currentProcess As Process = Process.GetCurrentProcess
        ' MainModule is the host executable, so this is the host application's version rather than
        ' the add-in's.
        Dim _releaseNumber As String = currentProcess.MainModule.FileVersionInfo.FileVersion

        If _releaseNumber = "10.5.1.7333" Then
            Dim patchpath32 = fileInfo.Directory.ToString & "\Files\HEIpatch32.py"
            Dim patchpath64 = fileInfo.Directory.ToString & "\Files\HEIpatch64.py"
            Dim patchpathInt32 = fileInfo.Directory.ToString & "\Files\HEIpatchInt32.py"
            Dim patchpathInt64 = fileInfo.Directory.ToString & "\Files\HEIpatchInt64.py"
            Dim patchpathWin7 = fileInfo.Directory.ToString & "\Files\HEIpatchWin7.py"

            Dim patch6432found = False, patch6464found = False, patchInt32found = False, patchInt64found = False
            Dim patchWin7found As Boolean = False

            ' A single missing marker is enough to rerun PatchFinder and rescan its log.
            If Not IO.File.Exists(patchpath64) Or Not IO.File.Exists(patchpath32) Or Not IO.File.Exists(patchpathInt32) Or Not IO.File.Exists(patchpathInt64) Or Not IO.File.Exists(patchpathWin7) Then
                Path2PatchLog = fileInfo.Directory.ToString & "\Files\patches.log"
                Dim myprocess As New System.Diagnostics.Process()
                Dim PatchInfo As New System.Diagnostics.ProcessStartInfo()
                ' The log path is quoted so a folder containing spaces reaches PatchFinder as one
                ' argument.
                PatchInfo.Arguments = "/s """ & Path2PatchLog & """"
                PatchInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
                PatchInfo.FileName = Path2PatchFinder
                PatchInfo.UseShellExecute = False
                PatchInfo.CreateNoWindow = True
                PatchInfo.RedirectStandardOutput = True
                myprocess.StartInfo = PatchInfo
                myprocess.Start()
                ' Waiting for exit ensures patches.log has been written before it is read below.
                myprocess.WaitForExit()
                myprocess.Close()

                If IO.File.Exists(Path2PatchLog) Then
                    Using sr As IO.StreamReader = New IO.StreamReader(Path2PatchLog)
                        While sr.Peek() >= 0
                            line = sr.ReadLine()
                            ' The 64-bit titles insert "(64-bit)" after the version, so the 32-bit
                            ' substrings never match them. Each log line sets at most one flag and
                            ' creates at most one empty marker file.
                            If line.Contains("10.5.1 Spatial Analyst Int and Abs tool Patch") Then
                                patchInt32found = True
                                If Not IO.File.Exists(patchpathInt32) Then
                                    IO.File.Create(patchpathInt32).Dispose()
                                End If
                            ElseIf line.Contains("10.5.1 Spatial Analyst Zonal Statistics Tool Patch B") Then
                                patch6432found = True
                                If Not IO.File.Exists(patchpath32) Then
                                    IO.File.Create(patchpath32).Dispose()
                                End If
                            ElseIf line.Contains("10.5.1 (64-bit) Spatial Analyst Int and Abs tool Patch") Then
                                patchInt64found = True
                                If Not IO.File.Exists(patchpathInt64) Then
                                    IO.File.Create(patchpathInt64).Dispose()
                                End If
                            ElseIf line.Contains("10.5.1 (64-bit) Spatial Analyst Zonal Statistics Tool Patch") Then
                                patch6464found = True
                                If Not IO.File.Exists(patchpath64) Then
                                    IO.File.Create(patchpath64).Dispose()
                                End If
                            ElseIf line.Contains("10.5.1 (64-bit) Arcpy Exit and Shutdown Patch") Then
                                patchWin7found = True
                                If Not IO.File.Exists(patchpathWin7) Then
                                    IO.File.Create(patchpathWin7).Dispose()
                                End If
                            End If
                        End While
                    End Using
                End If
            End If

            ' Checking the markers again sets the flags even when PatchFinder did not run because
            ' every marker already existed.
            If IO.File.Exists(patchpath32) Then
                patch6432found = True
            End If
            If IO.File.Exists(patchpath64) Then
                patch6464found = True
            End If
            If IO.File.Exists(patchpathInt32) Then
                patchInt32found = True
            End If
            If IO.File.Exists(patchpathInt64) Then
                patchInt64found = True

            End If
            If IO.File.Exists(patchpathWin7) Then
                patchWin7found = True

            End If
            ' The checks run in a fixed order, and each returns after its dialog whatever button
            ' was pressed. For example, with the Int32 and Win7 patches both missing, only
            ' frmPatchInt32 appears, and it reappears on each call until its patch is installed.
            If Not patch6432found Then
                Using frm As New frmPatchZonal32
                    ' The host's main window handle is the dialog's owner, so the dialog stays
                    ' modal above it.
                    If frm.ShowDialog(New Win32hWndWrapper(My.ArcMap.Application.hWnd)) = DialogResult.OK Then

                    End If
                End Using
                Return True
            End If
            If Not patch6464found Then
                Using frm As New frmPatchZonal64
                    If frm.ShowDialog(New Win32hWndWrapper(My.ArcMap.Application.hWnd)) = DialogResult.OK Then

                    End If
                End Using
                Return True
            End If
            If Not patchInt32found Then
                Using frm As New frmPatchInt32
                    If frm.ShowDialog(New Win32hWndWrapper(My.ArcMap.Application.hWnd)) = DialogResult.OK Then

                    End If
                End Using
                Return True
            End If
            If Not patchInt64found Then
                Using frm As New frmPatchInt64
                    If frm.ShowDialog(New Win32hWndWrapper(My.ArcMap.Application.hWnd)) = DialogResult.OK Then

                    End If
                End Using
                Return True
            End If

            If Not patchWin7found Then
                Using frm As New frmPatchwin7
                    If frm.ShowDialog(New Win32hWndWrapper(My.ArcMap.Application.hWnd)) = DialogResult.OK Then

                    End If
                End Using
                Return True
            End If
        End If

        If _releaseNumber = "10.6.1.9270" Then
            Dim patchpathraster106 = fileInfo.Directory.ToString & "\Files\HEIpatchraster106.py"

            Dim patchrasterfound = False

            ' An existing marker skips the PatchFinder run for this version.
            If IO.File.Exists(patchpathraster106) Then
                patchrasterfound = True
            Else
                Path2PatchLog = fileInfo.Directory.ToString & "\Files\patches.log"
                Dim myprocess As New System.Diagnostics.Process()
                Dim PatchInfo As New System.Diagnostics.ProcessStartInfo()
                PatchInfo.Arguments = "/s """ & Path2PatchLog & """"
                PatchInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
                PatchInfo.FileName = Path2PatchFinder
                PatchInfo.UseShellExecute = False
                PatchInfo.CreateNoWindow = True
                PatchInfo.RedirectStandardOutput = True
                myprocess.StartInfo = PatchInfo
                myprocess.Start()
                myprocess.WaitForExit()
                myprocess.Close()

                If IO.File.Exists(Path2PatchLog) Then
                    Using sr As IO.StreamReader = New IO.StreamReader(Path2PatchLog)
                        While sr.Peek() >= 0
                            line = sr.ReadLine()
                            If line.Contains("10.6.1 Raster Patch") Then
                                patchrasterfound = True
                                ' The marker is created on the first matching line, and Exit While
                                ' stops reading the log.
                                IO.File.Create(patchpathraster106).Dispose()
                                Exit While
                            End If
                        End While
                    End Using
                End If
            End If

            ' Nothing was found, so the raster patch dialog is shown and the call reports True.
            If Not patchrasterfound Then
                Using frm As New frmPatch
                    If frm.ShowDialog(New Win32hWndWrapper(My.ArcMap.Application.hWnd)) = DialogResult.OK Then

                    End If
                End Using
                Return True
            End If
        End If
        ' This is reached for any other host version, or when no required patch was missing.
        Return False
    End Function

End Module
