' Stand-in for Managed DirectX's Microsoft.DirectX.AudioVideoPlayback.Audio (Windows only, served by
' no registry), with only the members that clsDirectXAudio uses. Duration is read from the file by
' NLayer; there is no sound device, so Play, Pause and Stop only raise their events.
Namespace Microsoft.DirectX.AudioVideoPlayback
Public Class Audio

    Public Event Starting As EventHandler
    Public Event Pausing As EventHandler
    Public Event Stopping As EventHandler
    Public Event Ending As EventHandler

    Dim cls_File As NLayer.MpegFile

    Public Property CurrentPosition As Double
    Public Property Volume As Integer
    Public Property Balance As Integer

    ''' <summary>
    ''' Throws when the file cannot be read or is not MPEG audio.
    ''' </summary>
    Public Sub New(ByVal fileName As String, ByVal autoRun As Boolean)
        cls_File = New NLayer.MpegFile(fileName)
        If autoRun Then Play()
    End Sub

    ''' <summary>
    ''' Length of the file in seconds.
    ''' </summary>
    Public ReadOnly Property Duration() As Double
        Get
            Return cls_File.Duration.TotalSeconds
        End Get
    End Property

    Public Sub Play()
        RaiseEvent Starting(Me, EventArgs.Empty)
    End Sub

    Public Sub Pause()
        RaiseEvent Pausing(Me, EventArgs.Empty)
    End Sub

    Public Sub [Stop]()
        RaiseEvent Stopping(Me, EventArgs.Empty)
    End Sub

    Public Sub Dispose()
        cls_File.Dispose()
    End Sub
End Class
End Namespace
