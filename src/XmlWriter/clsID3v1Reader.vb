Namespace XMLWriter
Public Class clsID3v1Reader

    ' The ID3v1 tag is the last 128 bytes of the file: "TAG", title 30, artist 30, album 30,
    ' year 4, comment 30, genre 1.
    Dim cls_TrackTitle As String = String.Empty
    Dim cls_Artist As String = String.Empty
    Dim cls_Genre As Integer = 255

    Public ReadOnly Property TrackTitle() As String
        Get
            Return cls_TrackTitle
        End Get
    End Property
    Public ReadOnly Property Artist() As String
        Get
            Return cls_Artist
        End Get
    End Property
    ''' <summary>
    ''' The genre code; 255 (no genre set) when the file has no tag.
    ''' </summary>
    Public ReadOnly Property Genre() As Integer
        Get
            Return cls_Genre
        End Get
    End Property

    Public Sub New(ByVal fileName As String)
        Dim tag(127) As Byte
        Using fs As New System.IO.FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            If fs.Length < 128 Then Exit Sub
            fs.Seek(-128, System.IO.SeekOrigin.End)
            fs.Read(tag, 0, 128)
        End Using

        Dim latin1 As System.Text.Encoding = System.Text.Encoding.GetEncoding("ISO-8859-1")
        If latin1.GetString(tag, 0, 3) <> "TAG" Then Exit Sub
        cls_TrackTitle = latin1.GetString(tag, 3, 30).TrimEnd(ChrW(0), " "c)
        cls_Artist = latin1.GetString(tag, 33, 30).TrimEnd(ChrW(0), " "c)
        cls_Genre = tag(127)
    End Sub
End Class
End Namespace
