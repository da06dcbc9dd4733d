' Builds an XML catalogue of chosen MP3 files and checks it against a schema, guiding the user
' through a fixed chain of buttons. Typing a name enables Accept, Accept enables Select, Select
' writes the file and enables Validate, Validate enables Open, and Open enables Re-validate.
' Writing, validating and opening in Notepad all use xmlPath plus the trimmed text box name, so
' changing the text box between steps points later steps at a different file. Tag data comes from
' clsID3v1Reader and playing time from the clsDirectXAudio instance. Schema errors arrive through
' a callback that sets the shared errors flag, which the validate handler clears before each run
' and reads afterwards.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Linq
Imports System.Xml.Schema
Imports System
Imports System.Environment


Namespace XMLWriter
Public Class frmXMLWriter
    ''' <summary>
    ''' Created in the Load handler, so it is Nothing until the form has loaded; loadFiles uses it
    ''' to open each file and read its duration.
    ''' </summary>
    Public WithEvents MMedia As clsDirectXAudio


    'This program creates an xml file and validates it.  Then you can correct errors in the file
    '   in notepad.

    Dim errors As Boolean = False
    ''' <summary>
    ''' Field initializers run when the form is constructed, so GetUserName is called before Load;
    ''' with a Windows principal named DOMAIN\name this gives C:\Users\name\Music\, the dialog's
    ''' starting folder.
    ''' </summary>
    Dim strPath As String = "C:\Users\" & GetUserName() & "\Music\" 'Audiofiles
    ''' <summary>
    ''' Folder for the generated XML file, for the mySchema.xsd that validation reads, and for the
    ''' file Notepad opens.
    ''' </summary>
    Dim xmlPath As String = "C:\Users\" & GetUserName() & "\Documents\" 'XML files
    Dim audioFiles As String = "Audio Files (*.mp3)|*.mp3"
    Dim strFile As String = String.Empty
    Dim strFileShow As String = String.Empty
    ''' <summary>
    ''' Used as the loop variable in loadFiles, so while a file is processed it holds that file's
    ''' full path, which GetGenre reads.
    ''' </summary>
    Dim strFilePath As String = String.Empty
    Dim currentMP3 As String = String.Empty
    ''' <summary>
    ''' Records the outcome of the latest Accept or Validate.
    ''' </summary>
    Dim isValid As Boolean = False

    ''' <summary>
    ''' Returns the account name without its domain: for a Windows principal My.User.Name has the
    ''' form DOMAIN\name and the part after the first backslash is kept; other principals return the
    ''' name unchanged.
    ''' </summary>
    Function GetUserName() As String 'this function will find out which user is logged in to the system
        Dim objUserTest As System.Security.Principal.IPrincipal =
                 My.User.CurrentPrincipal

        ' If the application is using Windows authentication, strip the 
        ' DOMAIN\Username format: 
        If TypeOf objUserTest Is
          System.Security.Principal.WindowsPrincipal Then

            Dim nt As String() = Split(My.User.Name, "\")
            Dim strUsername As String = nt(1)
            Return strUsername
        Else
            Return My.User.Name
        End If

    End Function

    ''' <summary>
    ''' Validation callback: each schema problem shows its message and marks the run as failed, so
    ''' validation goes on past the first problem and every message is seen.
    ''' </summary>
    Private Sub XSDErrors(ByVal o As Object, ByVal e As ValidationEventArgs) 'called when the document is being validated
        MessageBox.Show(e.Message)
        errors = True
    End Sub

    Private Sub txtFileXML_TextChanged(ByVal sender As Object,
        ByVal e As System.EventArgs) Handles txtFileXML.TextChanged
        ' Any edit re-enables Accept; ResetAll disables it until the user types again.
        buttonAccept.Enabled = True
    End Sub

    Private Sub frmXMLWriter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MMedia = New clsDirectXAudio
        ' ResetAll puts the buttons into the start state, so typing in the text box is the only
        ' way to begin the chain.
        ResetAll()
    End Sub

    ''' <summary>
    ''' Returns the form to its starting state: clears both flags, disables every step button
    ''' including Accept, and empties both lists.
    ''' </summary>
    Private Sub ResetAll()
        lblStatus.Text = "waiting..."
        isValid = False
        errors = False
        buttonAccept.Enabled = False
        buttonSelect.Enabled = False
        buttonValidate.Enabled = False
        buttonReValidate.Enabled = False
        buttonOpen.Enabled = False
        lstActions.Items.Clear()
        lstMP3.Items.Clear()
    End Sub

    Private Sub buttonAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonAccept.Click
        ' Rejects an empty name or one whose extension is not .xml, e.g. songs.txt or songs.
        If txtFileXML.Text = "" Or Path.GetExtension(txtFileXML.Text) <> ".xml" Then
            MessageBox.Show("File Name is not valid.", "Error creating file!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            isValid = False
            ' Setting the text raises TextChanged, which enables Accept, but ResetAll below
            ' disables it again, so the user must edit the name before retrying.
            txtFileXML.Text = "*.xml"
            txtFileXML.Focus()
            ResetAll()
        Else
            isValid = True
            lstActions.Items.Add("File Name is Valid")
            lblStatus.Text = "Valid"
            strFile = Trim(txtFileXML.Text)
            buttonSelect.Enabled = True
        End If


    End Sub

    Private Sub buttonSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonSelect.Click
        loadFiles("Audio")
    End Sub

    ''' <summary>
    ''' Writes the XML by hand. After the user picks files it creates or overwrites the file in
    ''' xmlPath and writes a root element that points at mySchema.xsd. It then writes one MP3Info
    ''' element per file with title, artist, length, file name and genre.
    ''' </summary>
    Private Sub loadFiles(ByVal mediaType As String) 'Main function for creating and xml file
        Dim mediaFiles As String
        Dim w As StreamWriter
        Dim media As clsID3v1Reader
        Dim media_Duration, strSeconds, strMinutes, strLength As String

        ' Both branches choose the mp3 filter, so any mediaType gives the same dialog.
        Select Case mediaType
            Case "Audio"
                mediaFiles = audioFiles
            Case Else
                mediaFiles = audioFiles
        End Select

        With ofd
            .InitialDirectory = strPath
            .Filter = mediaFiles
            .CheckFileExists = True
            .Multiselect = True
            .RestoreDirectory = True
        End With

        ' Nothing is written if the dialog is cancelled, so an earlier XML file stays as it was.
        If Me.ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then

            lstActions.Items.Add("Please wait...Creating File")
            w = File.CreateText(xmlPath & Trim(txtFileXML.Text)) 'Here a new file is created or written over if it exists.
            Try
                w.WriteLine("<?xml version=""1.0""?>") ' This creates a generic header for the file
                lstActions.Items.Add("Linking LINQ to XML")
                w.WriteLine("<MP3StorageInfo xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""" & vbCrLf &
                           "               xsi:noNamespaceSchemaLocation=""mySchema.xsd"">") 'This connects the xsd and xml

                ' The loop variable is the strFilePath field, not a local, which is how GetGenre
                ' learns the current file.
                For Each strFilePath In ofd.FileNames

                    strFileShow = Path.GetFileName(strFilePath) 'gaining the stripped filename and path
                    lstMP3.Items.Add(strFilePath)
                    MMedia.LoadMedia(strFilePath) 'loading the media to get the information about the item
                    media = New clsID3v1Reader(strFilePath) 'starting the reader to read the id3 info of the mp3 file
                    w.WriteLine("    <MP3Info>")
                    ' SecurityElement.Escape replaces ampersands, angle brackets, quotes and
                    ' apostrophes with entities, so tag text cannot break the markup.
                    w.WriteLine("        <TrackTitle>" & System.Security.SecurityElement.Escape(media.TrackTitle) & "</TrackTitle>") ' the information read above is
                    w.WriteLine("        <Artist>" & System.Security.SecurityElement.Escape(media.Artist) & "</Artist>")             '   now written to the xml file.
                    ' Length is read between LoadMedia and UnLoadMedia. For example, a duration of
                    ' 245.7 truncates to 245, minutes Int(245/60) is 4, seconds 245-240 is 5, and
                    ' the result is written as 4:5 because seconds are not padded.
                    media_Duration = Int(MMedia.MediaDuration)
                    strSeconds = media_Duration - Int(media_Duration / 60) * 60
                    strMinutes = Int(media_Duration / 60)
                    strLength = strMinutes.ToString & ":" & strSeconds.ToString
                    w.WriteLine("        <Length>" & strLength & "</Length>")
                    MMedia.UnLoadMedia(strFilePath)
                    w.WriteLine("        <Title>" & System.Security.SecurityElement.Escape(strFileShow) & "</Title>")

                    ' GetGenre's argument only matters when the tag's genre code has no case; then
                    ' the argument comes back as the text.
                    w.WriteLine("        <Genre>" & GetGenre(currentMP3) & "</Genre>")

                    w.WriteLine("    </MP3Info>")
                Next

                w.WriteLine("</MP3StorageInfo>")

                ' Close flushes the buffered text, and the Finally disposes the writer even if
                ' reading a tag throws part way through.
                w.Close()
            Finally
                If w IsNot Nothing Then
                    w.Dispose()
                End If
            End Try

            lstActions.Items.Add("File created - " & Trim(txtFileXML.Text))
            ' lstMP3 is cleared only by ResetAll, so after a second selection the count also
            ' includes the files from the earlier one.
            lstActions.Items.Add("# of files selected.." & lstMP3.Items.Count.ToString)
            lblStatus.Text = lstMP3.Items.Count.ToString & " files selected"
            buttonValidate.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Opens a fresh reader on the strFilePath field and turns its numeric genre code into a name.
    ''' Codes 0 to 79 and 255 have names, e.g. 17 gives Rock; any other code returns strGenre
    ''' unchanged.
    ''' </summary>
    Public Function GetGenre(ByVal strGenre As String) As String
        Dim media As New clsID3v1Reader(strFilePath)
        Select Case media.Genre
            Case 0 : strGenre = "Blues"
            Case 1 : strGenre = "Classic Rock"
            Case 2 : strGenre = "Country"
            Case 3 : strGenre = "Dance"
            Case 4 : strGenre = "Disco"
            Case 5 : strGenre = "Funk"
            Case 6 : strGenre = "Grundge"
            Case 7 : strGenre = "HipHop"
            Case 8 : strGenre = "Jazz"
            Case 9 : strGenre = "Metal"
            Case 10 : strGenre = "NewAge"
            Case 11 : strGenre = "Oldies"
            Case 12 : strGenre = "Other"
            Case 13 : strGenre = "Pop"
            Case 14 : strGenre = "RnB"
            Case 15 : strGenre = "Rap"
            Case 16 : strGenre = "Reggae"
            Case 17 : strGenre = "Rock"
            Case 18 : strGenre = "Techno"
            Case 19 : strGenre = "Industrial"
            Case 20 : strGenre = "Alternative"
            Case 21 : strGenre = "Ska"
            Case 22 : strGenre = "Death Metal"
            Case 23 : strGenre = "Pranks"
            Case 24 : strGenre = "Soundtrack"
            Case 25 : strGenre = "EuroTechno"
            Case 26 : strGenre = "Ambient"
            Case 27 : strGenre = "Triphop"
            Case 28 : strGenre = "Vocal"
            Case 29 : strGenre = "JazzFunk"
            Case 30 : strGenre = "Fusion"
            Case 31 : strGenre = "Trance"
            Case 32 : strGenre = "Classical"
            Case 33 : strGenre = "Instrumental"
            Case 34 : strGenre = "Acid"
            Case 35 : strGenre = "House"
            Case 36 : strGenre = "Game"
            Case 37 : strGenre = "Sound Clip"
            Case 38 : strGenre = "Gospel"
            Case 39 : strGenre = "Noise"
            Case 40 : strGenre = "AlternRock"
            Case 41 : strGenre = "Bass"
            Case 42 : strGenre = "Soul"
            Case 43 : strGenre = "Punk"
            Case 44 : strGenre = "Space"
            Case 45 : strGenre = "Meditative"
            Case 46 : strGenre = "InstrumentalPop"
            Case 47 : strGenre = "InstrumentalRock"
            Case 48 : strGenre = "Ethnic"
            Case 49 : strGenre = "Gothic"
            Case 50 : strGenre = "Darkwave"
            Case 51 : strGenre = "TechnoIndustrial"
            Case 52 : strGenre = "Electronic"
            Case 53 : strGenre = "PopFolk"
            Case 54 : strGenre = "Eurodance"
            Case 55 : strGenre = "Dream"
            Case 56 : strGenre = "SouthernRock"
            Case 57 : strGenre = "Comedy"
            Case 58 : strGenre = "Cult"
            Case 59 : strGenre = "Gangsta"
            Case 60 : strGenre = "Top 40"
            Case 61 : strGenre = "ChristainRap"
            Case 62 : strGenre = "PopFunk"
            Case 63 : strGenre = "Jungle"
            Case 64 : strGenre = "NativeAmerican"
            Case 65 : strGenre = "Cabaret"
            Case 66 : strGenre = "NewWave"
            Case 67 : strGenre = "Psychadelic"
            Case 68 : strGenre = "Rave"
            Case 69 : strGenre = "Showtunes"
            Case 70 : strGenre = "Trailer"
            Case 71 : strGenre = "LoFi"
            Case 72 : strGenre = "Tribal"
            Case 73 : strGenre = "AcidPunk"
            Case 74 : strGenre = "AcidJazz"
            Case 75 : strGenre = "Polka"
            Case 76 : strGenre = "Retro"
            Case 77 : strGenre = "Musical"
            Case 78 : strGenre = "RocknRoll"
            Case 79 : strGenre = "Hardrock"
            Case 255 : strGenre = "None"
        End Select

        Return strGenre
    End Function

    ''' <summary>
    ''' Serves both Validate and Re-validate. It loads the file from disk each time, so edits saved
    ''' in Notepad are picked up.
    ''' </summary>
    Private Sub buttonValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonValidate.Click, buttonReValidate.Click
        Dim schemas = New XmlSchemaSet() 'Creates the schema set used for Validation
        schemas.Add("", xmlPath & "mySchema.xsd") 'the empty string refers to the target namespace in the xsd file
        lstActions.Items.Add("Attempting to Validate")
        Try
            Dim xml As XDocument = XDocument.Load(xmlPath & Trim(txtFileXML.Text)) ' uses the built-in LINQ function together with xsd
            ' Cleared just before validating so the flag reports this run only.
            errors = False
            xml.Validate(schemas, AddressOf XSDErrors) 'validates the documnet
        Catch ex As XmlException
            ' A file that is not well-formed XML cannot be validated: its error is shown like a schema error.
            MessageBox.Show(ex.Message)
            errors = True
        End Try
        If errors = True Then
            isValid = False
            lstActions.Items.Add("File is InValid")
            lblStatus.Text = "Invalid..."
        Else
            isValid = True
            lstActions.Items.Add("File is Valid")
            lblStatus.Text = "Valid..."
        End If

        ' Open is enabled whether or not the file passed, so a failing file can be edited.
        buttonOpen.Enabled = True
    End Sub

    Private Sub buttonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOpen.Click
        ProcessNotepad.StartInfo.FileName = xmlPath & Trim(txtFileXML.Text) 'opens the xml file in the editor
        ProcessNotepad.Start()
        ' WaitForExit blocks the form until Notepad closes, so Re-validate becomes available only
        ' after editing is finished.
        ProcessNotepad.WaitForExit()
        buttonReValidate.Enabled = True
    End Sub
End Class
End Namespace
