Namespace XMLWriter
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmXMLWriter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ProcessNotepad = New System.Diagnostics.Process()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ofd = New System.Windows.Forms.OpenFileDialog()
        Me.lstActions = New System.Windows.Forms.ListBox()
        Me.lblCreate = New System.Windows.Forms.Label()
        Me.txtFileXML = New System.Windows.Forms.TextBox()
        Me.buttonSelect = New System.Windows.Forms.Button()
        Me.lblPress = New System.Windows.Forms.Label()
        Me.buttonAccept = New System.Windows.Forms.Button()
        Me.lblSelect = New System.Windows.Forms.Label()
        Me.lstMP3 = New System.Windows.Forms.ListBox()
        Me.buttonValidate = New System.Windows.Forms.Button()
        Me.lblValidate = New System.Windows.Forms.Label()
        Me.buttonReValidate = New System.Windows.Forms.Button()
        Me.buttonOpen = New System.Windows.Forms.Button()
        Me.lblOpen = New System.Windows.Forms.Label()
        Me.lblReValidate = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ProcessNotepad
        '
        Me.ProcessNotepad.StartInfo.Domain = ""
        Me.ProcessNotepad.StartInfo.LoadUserProfile = False
        Me.ProcessNotepad.StartInfo.Password = Nothing
        Me.ProcessNotepad.StartInfo.StandardErrorEncoding = Nothing
        Me.ProcessNotepad.StartInfo.StandardOutputEncoding = Nothing
        Me.ProcessNotepad.StartInfo.UserName = ""
        Me.ProcessNotepad.SynchronizingObject = Me
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 219)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(523, 22)
        Me.StatusStrip1.TabIndex = 0
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.lblStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(38, 17)
        Me.lblStatus.Text = "status"
        '
        'ofd
        '
        Me.ofd.Multiselect = True
        Me.ofd.RestoreDirectory = True
        Me.ofd.Title = "Select MP3 Files"
        '
        'lstActions
        '
        Me.lstActions.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.lstActions.FormattingEnabled = True
        Me.lstActions.Location = New System.Drawing.Point(12, 12)
        Me.lstActions.Name = "lstActions"
        Me.lstActions.Size = New System.Drawing.Size(176, 199)
        Me.lstActions.TabIndex = 1
        Me.lstActions.TabStop = False
        '
        'lblCreate
        '
        Me.lblCreate.AutoSize = True
        Me.lblCreate.Location = New System.Drawing.Point(283, 12)
        Me.lblCreate.Name = "lblCreate"
        Me.lblCreate.Size = New System.Drawing.Size(88, 13)
        Me.lblCreate.TabIndex = 2
        Me.lblCreate.Text = "Create File Name"
        '
        'txtFileXML
        '
        Me.txtFileXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileXML.Location = New System.Drawing.Point(389, 7)
        Me.txtFileXML.Name = "txtFileXML"
        Me.txtFileXML.Size = New System.Drawing.Size(122, 21)
        Me.txtFileXML.TabIndex = 3
        Me.txtFileXML.Text = "*.xml"
        '
        'buttonSelect
        '
        Me.buttonSelect.Location = New System.Drawing.Point(389, 62)
        Me.buttonSelect.Name = "buttonSelect"
        Me.buttonSelect.Size = New System.Drawing.Size(122, 22)
        Me.buttonSelect.TabIndex = 4
        Me.buttonSelect.Text = "Select MP3's"
        Me.buttonSelect.UseVisualStyleBackColor = True
        '
        'lblPress
        '
        Me.lblPress.AutoSize = True
        Me.lblPress.Location = New System.Drawing.Point(215, 37)
        Me.lblPress.Name = "lblPress"
        Me.lblPress.Size = New System.Drawing.Size(156, 13)
        Me.lblPress.TabIndex = 5
        Me.lblPress.Text = "Press button to accept filename"
        '
        'buttonAccept
        '
        Me.buttonAccept.Location = New System.Drawing.Point(389, 32)
        Me.buttonAccept.Name = "buttonAccept"
        Me.buttonAccept.Size = New System.Drawing.Size(122, 23)
        Me.buttonAccept.TabIndex = 6
        Me.buttonAccept.Text = "PressTo Accept"
        Me.buttonAccept.UseVisualStyleBackColor = True
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Location = New System.Drawing.Point(194, 67)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(177, 13)
        Me.lblSelect.TabIndex = 7
        Me.lblSelect.Text = "Next...Select MP3's and create tags"
        '
        'lstMP3
        '
        Me.lstMP3.FormattingEnabled = True
        Me.lstMP3.Location = New System.Drawing.Point(188, 288)
        Me.lstMP3.Name = "lstMP3"
        Me.lstMP3.Size = New System.Drawing.Size(131, 160)
        Me.lstMP3.TabIndex = 8
        Me.lstMP3.Visible = False
        '
        'buttonValidate
        '
        Me.buttonValidate.Location = New System.Drawing.Point(389, 94)
        Me.buttonValidate.Name = "buttonValidate"
        Me.buttonValidate.Size = New System.Drawing.Size(122, 22)
        Me.buttonValidate.TabIndex = 9
        Me.buttonValidate.Text = "Validate XML File"
        Me.buttonValidate.UseVisualStyleBackColor = True
        '
        'lblValidate
        '
        Me.lblValidate.AutoSize = True
        Me.lblValidate.Location = New System.Drawing.Point(233, 99)
        Me.lblValidate.Name = "lblValidate"
        Me.lblValidate.Size = New System.Drawing.Size(138, 13)
        Me.lblValidate.TabIndex = 10
        Me.lblValidate.Text = "Next...Validate the XML File"
        '
        'buttonReValidate
        '
        Me.buttonReValidate.Location = New System.Drawing.Point(389, 152)
        Me.buttonReValidate.Name = "buttonReValidate"
        Me.buttonReValidate.Size = New System.Drawing.Size(122, 23)
        Me.buttonReValidate.TabIndex = 11
        Me.buttonReValidate.Text = "ReValidate"
        Me.buttonReValidate.UseVisualStyleBackColor = True
        '
        'buttonOpen
        '
        Me.buttonOpen.Location = New System.Drawing.Point(389, 122)
        Me.buttonOpen.Name = "buttonOpen"
        Me.buttonOpen.Size = New System.Drawing.Size(122, 24)
        Me.buttonOpen.TabIndex = 12
        Me.buttonOpen.Text = "Open xml file"
        Me.buttonOpen.UseVisualStyleBackColor = True
        '
        'lblOpen
        '
        Me.lblOpen.AutoSize = True
        Me.lblOpen.Location = New System.Drawing.Point(206, 128)
        Me.lblOpen.Name = "lblOpen"
        Me.lblOpen.Size = New System.Drawing.Size(165, 13)
        Me.lblOpen.TabIndex = 13
        Me.lblOpen.Text = "Next...Open file to correct or view"
        '
        'lblReValidate
        '
        Me.lblReValidate.AutoSize = True
        Me.lblReValidate.Location = New System.Drawing.Point(199, 157)
        Me.lblReValidate.Name = "lblReValidate"
        Me.lblReValidate.Size = New System.Drawing.Size(172, 13)
        Me.lblReValidate.TabIndex = 14
        Me.lblReValidate.Text = "If all errors were corrected......Then"
        '
        'frmXMLWriter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSeaGreen
        Me.ClientSize = New System.Drawing.Size(523, 241)
        Me.Controls.Add(Me.lblReValidate)
        Me.Controls.Add(Me.lblOpen)
        Me.Controls.Add(Me.buttonOpen)
        Me.Controls.Add(Me.buttonReValidate)
        Me.Controls.Add(Me.lblValidate)
        Me.Controls.Add(Me.buttonValidate)
        Me.Controls.Add(Me.lstMP3)
        Me.Controls.Add(Me.lblSelect)
        Me.Controls.Add(Me.buttonAccept)
        Me.Controls.Add(Me.lblPress)
        Me.Controls.Add(Me.buttonSelect)
        Me.Controls.Add(Me.txtFileXML)
        Me.Controls.Add(Me.lblCreate)
        Me.Controls.Add(Me.lstActions)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmXMLWriter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XML Writer for ID3 tags, with Validation"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProcessNotepad As System.Diagnostics.Process
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lstActions As System.Windows.Forms.ListBox
    Friend WithEvents txtFileXML As System.Windows.Forms.TextBox
    Friend WithEvents lblCreate As System.Windows.Forms.Label
    Friend WithEvents buttonSelect As System.Windows.Forms.Button
    Friend WithEvents lblPress As System.Windows.Forms.Label
    Friend WithEvents buttonAccept As System.Windows.Forms.Button
    Friend WithEvents lblSelect As System.Windows.Forms.Label
    Friend WithEvents lstMP3 As System.Windows.Forms.ListBox
    Friend WithEvents lblValidate As System.Windows.Forms.Label
    Friend WithEvents buttonValidate As System.Windows.Forms.Button
    Friend WithEvents buttonOpen As System.Windows.Forms.Button
    Friend WithEvents buttonReValidate As System.Windows.Forms.Button
    Friend WithEvents lblReValidate As System.Windows.Forms.Label
    Friend WithEvents lblOpen As System.Windows.Forms.Label

End Class
End Namespace
