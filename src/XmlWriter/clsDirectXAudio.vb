' Wraps a DirectX AudioVideoPlayback Audio object so callers can load a file, play, pause or stop
' it, and read or set its position, volume and balance. LoadMedia must succeed first: until
' MediaLoaded is True, the play, stop and pause functions return False and the position and
' balance setters do nothing. Property getters read live values from the Audio object when one
' exists, and otherwise return the cached fields. The Audio object's Starting, Pausing, Stopping
' and Ending events are forwarded as MediaEvent with a short message.
Imports Microsoft.DirectX.AudioVideoPlayback


Namespace XMLWriter
Public Class clsDirectXAudio


    ''' <summary>
    ''' MediaType is always "Audio" here, and msg is one of "Start", "Pause", "Stop" or "End".
    ''' </summary>
    Public Event MediaEvent(ByVal MediaType As String, ByVal msg As String)
    ''' <summary>
    ''' Declared WithEvents so that each Audio assigned here is wired to the Handles methods below.
    ''' LoadMedia and UnLoadMedia dispose of the old instance before replacing or clearing it.
    ''' </summary>
    Public WithEvents objAudio As Audio
    ''' <summary>
    ''' Only ever assigned "Audio" in this class, so every check on it below succeeds.
    ''' </summary>
    Dim cls_MediaType As String
    Dim cls_Duration As Double
    Dim cls_Position As Double
    Dim cls_Volume As Integer
    Dim cls_Balance As Integer
    Dim cls_MediaLoaded As Boolean
    Dim cls_MediaFileName As String


    Public ReadOnly Property MediaLoaded() As Boolean
        Get
            Return cls_MediaLoaded
        End Get
    End Property
    Public ReadOnly Property MediaDuration() As Double
        Get
            Return cls_Duration
        End Get
    End Property
    Public ReadOnly Property MediaType() As String
        Get
            Return cls_MediaType
        End Get
    End Property
    Public ReadOnly Property MediaFileName() As String
        Get
            Return cls_MediaFileName
        End Get
    End Property

    ''' <summary>
    ''' Get returns the live playback position when an Audio object exists. Set is ignored until
    ''' media is loaded.
    ''' </summary>
    Public Property MediaPosition() As Double
        Get
            If cls_MediaType = "Audio" AndAlso objAudio IsNot Nothing Then
                cls_Position = objAudio.CurrentPosition
            End If
            Return cls_Position
        End Get
        Set(ByVal Value As Double)
            If cls_MediaLoaded Then
                cls_Position = Value
                If cls_MediaType = "Audio" Then
                    objAudio.CurrentPosition = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike position and balance, the setter caches the value even when nothing is loaded.
    ''' </summary>
    Public Property MediaVolume() As Integer
        Get
            If cls_MediaType = "Audio" AndAlso objAudio IsNot Nothing Then
                cls_Volume = objAudio.Volume
            End If
            Return cls_Volume
        End Get
        Set(ByVal Value As Integer)
            cls_Volume = Value
            If cls_MediaType = "Audio" AndAlso objAudio IsNot Nothing Then
                objAudio.Volume = Value
            End If
        End Set
    End Property
    Public Property MediaBalance() As Integer
        Get
            Return cls_Balance
        End Get
        Set(ByVal Value As Integer)
            If cls_MediaLoaded Then
                cls_Balance = Value
                If cls_MediaType = "Audio" Then
                    objAudio.Balance = Value
                End If
            End If
        End Set
    End Property


    Public Sub New()
        cls_MediaType = "Audio"
        cls_MediaLoaded = False

    End Sub

    Public Sub LoadMedia(ByVal fileName As String)

        Dim extension As String
        extension = System.IO.Path.GetExtension(fileName)

        cls_MediaFileName = System.IO.Path.GetFileName(fileName)

        ' Any extension other than .mp3 leaves cls_MediaType unchanged. Because the constructor
        ' already sets "Audio", such files still go on to the Audio load below.
        Select Case extension
            Case ".mp3"
                cls_MediaType = "Audio"
            Case Else
        End Select

        If cls_MediaType = "Audio" Then
            If objAudio IsNot Nothing Then
                objAudio.Dispose()
                objAudio = Nothing
            End If
            Try
                ' The False argument keeps the file from starting playback on load. Duration is
                ' read only here and cached.
                objAudio = New Audio(fileName, False)
                cls_Duration = objAudio.Duration

            Catch ex As Exception
                ' On failure the previous object has already been disposed, so objAudio is
                ' Nothing, while MediaFileName already holds the new file's name.
                MessageBox.Show(ex.Message & " -- Audio media cannot be loaded.")
                cls_MediaLoaded = False
                Exit Sub
            End Try

        End If

        cls_MediaLoaded = True

    End Sub

    ''' <summary>
    ''' fileName is used only to update MediaFileName and the type; the loaded object is disposed
    ''' regardless of which name is passed.
    ''' </summary>
    Public Sub UnLoadMedia(ByVal fileName As String)
        Dim extension As String
        extension = System.IO.Path.GetExtension(fileName)
        cls_MediaFileName = System.IO.Path.GetFileName(fileName)
        Select Case extension

            Case ".mp3"
                cls_MediaType = "Audio"
            Case Else
        End Select

        If cls_MediaType = "Audio" Then
            If objAudio IsNot Nothing Then
                objAudio.Dispose()
                objAudio = Nothing
            End If
        End If
        cls_MediaLoaded = False

    End Sub

    Public Function PlayMedia() As Boolean

        If cls_MediaLoaded = False Then
            Return False
        End If

        If cls_MediaType = "Audio" Then
            ' There is no Nothing check here, because MediaLoaded is True only after LoadMedia has
            ' created objAudio.
            objAudio.Play()
        End If

        Return True

    End Function
    Public Function StopMedia() As Boolean

        If cls_MediaLoaded = False Then
            Return False
        End If

        If cls_MediaType = "Audio" Then
            If objAudio IsNot Nothing Then
                objAudio.Stop()
            End If
        End If

        Return True

    End Function
    Public Function PauseMedia() As Boolean

        If cls_MediaLoaded = False Then
            Return False
        End If

        If cls_MediaType = "Audio" Then
            If objAudio IsNot Nothing Then
                objAudio.Pause()
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' These handlers translate each Audio event into a MediaEvent for the class's listeners.
    ''' </summary>
    Private Sub objAudio_Ending(ByVal sender As Object, ByVal e As System.EventArgs) Handles objAudio.Ending
        RaiseEvent MediaEvent("Audio", "End")
    End Sub

    Private Sub objAudio_Pausing(ByVal sender As Object, ByVal e As System.EventArgs) Handles objAudio.Pausing
        RaiseEvent MediaEvent("Audio", "Pause")
    End Sub

    Private Sub objAudio_Starting(ByVal sender As Object, ByVal e As System.EventArgs) Handles objAudio.Starting
        RaiseEvent MediaEvent("Audio", "Start")
    End Sub

    Private Sub objAudio_Stopping(ByVal sender As Object, ByVal e As System.EventArgs) Handles objAudio.Stopping
        RaiseEvent MediaEvent("Audio", "Stop")
    End Sub
End Class
End Namespace
