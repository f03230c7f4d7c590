' Stores a settings file path and reads or writes the whole object at that path as XML through
' XmlSerializer. Initialize or ReInitialize must run first, because Save and Load return silently
' while _initialized is False. Save and Load each try up to three times, pausing between failures,
' and rethrow the error from the last attempt.
Imports System.IO
Imports System.Xml.Serialization
Imports System.Threading

<Serializable()>
Public Class clsSettingsPTMA

    Private _fileName As String = ""
    Private _initialized As Boolean = False
    ''' <summary>
    ''' Load stores the object it reads in _tempCls. The fields of the current instance are not
    ''' changed by a load.
    ''' </summary>
    Private _tempCls As clsSettingsPTMA

    <NonSerialized()>
    Private WithEvents _FileWatcher As FileSystemWatcher

    Public Sub Initialize(fileName As String)
        Try
            _fileName = fileName
            _initialized = True
        Catch ex As Exception
            _initialized = False
        End Try
    End Sub

    ''' <summary>
    ''' Only the file name is copied, and only from an initialized instance. A null or uninitialized
    ''' argument leaves this object unchanged.
    ''' </summary>
    Public Sub ReInitialize(settings As clsSettingsPTMA)
        Try
            If settings Is Nothing Then Return
            If Not settings.Initialized Then Return
            With settings
                _fileName = .FileName
            End With

            _initialized = True
        Catch ex As Exception
            _initialized = False
        End Try
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Return _fileName
        End Get
    End Property


    Public ReadOnly Property Initialized As Boolean
        Get
            Return _initialized
        End Get
    End Property

    ''' <summary>
    ''' A reload after a file change discards any exception, so a failed read never escapes the
    ''' event handler.
    ''' </summary>
    Private Sub _FileWatcher_Changed(sender As Object, e As FileSystemEventArgs) Handles _FileWatcher.Changed
        Try
            Me.Load()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Save()
        If Not _initialized Then Exit Sub
        Dim i As Integer = 1
        Try
            ' i counts attempts. A failure on attempt 3 raises i to 4 and rethrows, so at most
            ' three writes are tried.
            While i <= 3
                Try
                    SerializeAsXml(Me, _fileName)
                    Exit While
                Catch ex As Exception
                    i += 1
                    If i >= 4 Then
                        Throw ex
                    Else
                        'Sleep for 2 seconds before retry to avoid collision with other processes
                        For j As Integer = 0 To 10
                            Thread.Sleep(200)
                        Next
                    End If
                End Try
            End While

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Load()
        If Not _initialized Then Exit Sub
        Dim i As Integer = 1
        Try
            While i <= 3
                Try
                    _tempCls = New clsSettingsPTMA
                    ' Me is passed only so that T is inferred as clsSettingsPTMA. The new instance
                    ' created on the line above is replaced at once.
                    _tempCls = DeserializeFromXML(_fileName, Me)
                    Exit While
                Catch ex As Exception
                    i += 1
                    If i >= 4 Then
                        Throw ex
                    Else
                        'Sleep for 2 seconds before retry to avoid collision with other processes
                        For j As Integer = 0 To 10
                            Thread.Sleep(200)
                        Next
                    End If

                End Try
            End While
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub SerializeAsXml(Of T)(obj As T, fileName As String)
        Dim writer As StreamWriter = Nothing
        Try
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(T))
            ' A StreamWriter opened on just a path overwrites any existing file. The Finally block
            ' closes it even when serialization throws.
            writer = New StreamWriter(fileName)
            serializer.Serialize(writer, obj)
        Catch ex As Exception
            Throw ex
        Finally
            If writer IsNot Nothing Then writer.Close()
        End Try
    End Sub

    Private Function DeserializeFromXML(Of T)(fileName As String, obj As T) As T

        Dim reader As StreamReader = Nothing
        Try
            reader = New StreamReader(fileName)
            Dim serializer As XmlSerializer = New XmlSerializer(GetType(T))
            ' The obj argument only fixes T. Its incoming value is overwritten by the object read
            ' from the file.
            obj = DirectCast(serializer.Deserialize(reader), T)
            Return obj
        Catch ex As Exception
            Throw ex
        Finally
            If reader IsNot Nothing Then reader.Close()
        End Try
    End Function
End Class
