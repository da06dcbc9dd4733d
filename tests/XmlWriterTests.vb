Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Xunit
Imports XMLWriter

''' <summary>
''' Each test drives a real frmXMLWriter or reader class against MP3 files written into the temp
''' folder, so the expected values below come from the frame counts and tag bytes chosen here.
''' </summary>
Public Class XmlWriterTests

    ' 72-byte MPEG-2.5 Layer III frames (8 kbit/s, 8 kHz) of silence: 576 samples, 72 ms each.
    Private Shared Function MakeMp3(ByVal name As String, ByVal frames As Integer, ByVal tag As Byte()) As String
        ' The rest of each frame stays zero because a new Byte array is zero-filled, so every
        ' frame is identical. The file's length is frames × 72 ms; for example, 200 frames give
        ' 14.4 s.
        Dim frame(71) As Byte
        frame(0) = &HFF : frame(1) = &HE3 : frame(2) = &H18
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), name)
        Using fs = File.Create(path)
            For i = 1 To frames
                fs.Write(frame, 0, frame.Length)
            Next
            ' The tag is appended after the last frame because the reader looks only at the final
            ' 128 bytes.
            If tag IsNot Nothing Then fs.Write(tag, 0, tag.Length)
        End Using
        Return path
    End Function

    ' An ID3v1 tag: the title padded with spaces, the artist with NUL bytes.
    Private Shared Function Id3v1(ByVal title As String, ByVal artist As String, ByVal genre As Byte) As Byte()
        ' Unwritten bytes stay zero, so the artist ends in NUL padding. The title and artist must
        ' each be at most 30 characters, or they spill into the next field.
        Dim tag(127) As Byte
        Encoding.ASCII.GetBytes("TAG" & title.PadRight(30)).CopyTo(tag, 0)
        Encoding.ASCII.GetBytes(artist).CopyTo(tag, 33)
        tag(127) = genre
        Return tag
    End Function

    ' Runs click; each modal window that it opens (a message box, the file dialog) is handed to answer.
    Private Shared Sub Answer(ByVal click As Action, ByVal answer As Action(Of Form))
        ' A Windows Forms Timer ticks on the UI thread, and it keeps ticking while a modal window
        ' runs its own message loop. click blocks until the window is closed. Every tick hands all
        ' open modal forms to answer, and the Using block stops the timer once click returns.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList().ForEach(answer)
            t.Start()
            click()
        End Using
    End Sub

    Private Shared Sub CloseBox(ByVal box As Form)
        box.Close()
    End Sub

    ' A shown form whose name "songs.xml" is accepted, and its xmlPath (relative under Mono).
    Private Shared Function AcceptedForm(ByRef xmlPath As String) As frmXMLWriter
        Dim form As New frmXMLWriter()
        form.Show()
        form.txtFileXML.Text = "songs.xml"
        form.buttonAccept.PerformClick()
        ' xmlPath is returned ByRef because tests load or overwrite songs.xml there after the form
        ' is disposed.
        xmlPath = "C:\Users\" & form.GetUserName() & "\Documents\"
        Return form
    End Function

    ' Clicks "Select MP3's" and picks the files in its dialog.
    Private Shared Sub SelectMp3s(ByVal form As frmXMLWriter, ByVal ParamArray files As String())
        Answer(AddressOf form.buttonSelect.PerformClick,
               Sub(dialog)
                   ' The dialog's focused control takes the file names, each quoted and separated
                   ' by spaces, which is how a file dialog accepts several files at once.
                   dialog.ActiveControl.Text = """" & String.Join(""" """, files) & """"
                   dialog.AcceptButton.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub StartResetsTheSteps()
        Using form As New frmXMLWriter()
            form.Show()
            Assert.Equal("waiting...", form.lblStatus.Text)
            Assert.NotNull(form.MMedia)
            For Each stepButton As Button In {form.buttonAccept, form.buttonSelect, form.buttonValidate, form.buttonOpen, form.buttonReValidate}
                Assert.False(stepButton.Enabled, stepButton.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub AcceptTakesOnlyXmlNames()
        Dim xmlPath As String = Nothing
        Using form = AcceptedForm(xmlPath)
            Assert.Contains("File Name is Valid", form.lstActions.Items.Cast(Of String))
            Assert.True(form.buttonSelect.Enabled)

            ' Both an empty name and one that does not end in .xml raise a message box, which
            ' CloseBox dismisses. They also reset the form to its starting state.
            For Each name In {"", "songs.txt"}
                form.txtFileXML.Text = name
                Answer(AddressOf form.buttonAccept.PerformClick, AddressOf CloseBox)
                Assert.Equal("*.xml", form.txtFileXML.Text)
                Assert.Equal("waiting...", form.lblStatus.Text)
                Assert.Empty(form.lstActions.Items)
                Assert.False(form.buttonSelect.Enabled)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SelectWritesTagsAndLengths()
        ' The & and < characters check that the text is escaped in the XML and comes back
        ' unchanged. 50834 frames × 72 ms = 3660.048 s, which is expected as "61:0". Genre 17 is
        ' expected as "Rock".
        Dim rock = MakeMp3("r&b.mp3", 50834, Id3v1("Song & A", "<Artist A>", 17))
        Dim plain = MakeMp3("plain.mp3", 200, Nothing)
        Dim xmlPath As String = Nothing
        Using form = AcceptedForm(xmlPath)
            ' Closing the dialog without picking files must not create songs.xml or enable the
            ' next step.
            Answer(AddressOf form.buttonSelect.PerformClick, AddressOf CloseBox)
            Assert.DoesNotContain("File created - songs.xml", form.lstActions.Items.Cast(Of String))
            Assert.False(form.buttonValidate.Enabled)

            SelectMp3s(form, rock, plain)
            Assert.Equal("2 files selected", form.lblStatus.Text)
            Assert.True(form.buttonValidate.Enabled)
        End Using

        Dim infos = XDocument.Load(xmlPath & "songs.xml").Root.Elements("MP3Info").ToList()
        Assert.Equal(2, infos.Count)
        Assert.Equal({"Song & A", "<Artist A>", "61:0", "r&b.mp3", "Rock"}, infos(0).Elements().Select(Function(e) e.Value))
        ' The untagged file keeps the reader's defaults: empty text, and genre 255 shown as
        ' "None". Its 200 frames give 14.4 s, shown as "0:14".
        Assert.Equal({"", "", "0:14", "plain.mp3", "None"}, infos(1).Elements().Select(Function(e) e.Value))
    End Sub

    <Fact>
    Public Sub ValidateChecksTheSchema()
        Dim xmlPath As String = Nothing
        Using form = AcceptedForm(xmlPath)
            ' The schema is copied next to songs.xml before validating.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "XmlWriter", "mySchema.xsd"), xmlPath & "mySchema.xsd", True)
            SelectMp3s(form, MakeMp3("song.mp3", 100, Id3v1("Song", "Artist", 8)))
            Dim boxes = 0
            ' boxes counts the message boxes that validation raises, so a valid file must raise
            ' none.
            Dim validate = Sub() Answer(AddressOf form.buttonValidate.PerformClick, Sub(box)
                                                                                        boxes += 1
                                                                                        box.Close()
                                                                                    End Sub)
            validate()
            Assert.Equal("File is Valid", form.lstActions.Items(form.lstActions.Items.Count - 1))
            Assert.Equal(0, boxes)
            Assert.True(form.buttonOpen.Enabled)

            Dim xml = XDocument.Load(xmlPath & "songs.xml")
            ' Removing a required element keeps the XML well-formed but breaks the schema.
            xml.Root.Element("MP3Info").Element("Artist").Remove()
            xml.Save(xmlPath & "songs.xml")
            validate()
            Assert.Equal("File is InValid", form.lstActions.Items(form.lstActions.Items.Count - 1))
            Assert.Equal(1, boxes)

            ' An unclosed root makes the XML malformed, and that is also reported as InValid with
            ' a box.
            File.WriteAllText(xmlPath & "songs.xml", "<MP3StorageInfo>")
            validate()
            Assert.Equal("File is InValid", form.lstActions.Items(form.lstActions.Items.Count - 1))
            Assert.Equal(2, boxes)
        End Using
    End Sub

    <Fact>
    Public Sub LoadMediaReadsTheLength()
        Dim media As New clsDirectXAudio()
        ' Volume and position can be read and set before any media is loaded.
        media.MediaVolume = -500
        Assert.Equal(-500, media.MediaVolume)
        Assert.Equal(0.0, media.MediaPosition)

        media.LoadMedia(MakeMp3("length.mp3", 1000, Nothing))
        Assert.True(media.MediaLoaded)
        ' 1000 frames × 72 ms = 72 s, which allows a small margin for the duration calculation.
        Assert.InRange(media.MediaDuration, 71.9, 72.1)

        Dim text = Path.Combine(Path.GetTempPath(), "text.mp3")
        File.WriteAllText(text, "not audio")
        ' Text that is not MPEG audio makes loading fail with a message box and leaves MediaLoaded
        ' false.
        Answer(Sub() media.LoadMedia(text), AddressOf CloseBox)
        Assert.False(media.MediaLoaded)
    End Sub

    <Fact>
    Public Sub ReaderReadsTheTag()
        Dim tagged As New clsID3v1Reader(MakeMp3("tagged.mp3", 10, Id3v1("Title", "Artist", 17)))
        Assert.Equal({"Title", "Artist"}, {tagged.TrackTitle, tagged.Artist})
        Assert.Equal(17, tagged.Genre)

        ' This 720-byte file passes the 128-byte length check, but its last bytes do not start
        ' with "TAG", so the defaults remain.
        Dim untagged As New clsID3v1Reader(MakeMp3("untagged.mp3", 10, Nothing))
        Assert.Equal({"", ""}, {untagged.TrackTitle, untagged.Artist})
        Assert.Equal(255, untagged.Genre)
    End Sub
End Class
