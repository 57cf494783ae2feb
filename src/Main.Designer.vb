Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PicMinimize As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicClose As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CmdBrowse As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents DropDevice As System.Windows.Forms.ComboBox
    Friend WithEvents TxtYear As System.Windows.Forms.TextBox
    Friend WithEvents TxtGenre As System.Windows.Forms.TextBox
    Friend WithEvents TxtAlbum As System.Windows.Forms.TextBox
    Friend WithEvents TxtArtist As System.Windows.Forms.TextBox
    Friend WithEvents TimerCheckDrive As System.Windows.Forms.Timer
    Friend WithEvents PanelStatus As System.Windows.Forms.Panel
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents PanelTracks As System.Windows.Forms.Panel
    Friend WithEvents DropFormat As System.Windows.Forms.ComboBox
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdrip As System.Windows.Forms.Button
    Friend WithEvents CmdWWW As System.Windows.Forms.Button
    Friend WithEvents CmdSettings As System.Windows.Forms.Button
    Friend WithEvents CmdAbout As System.Windows.Forms.Button
    Friend WithEvents CmdExit As System.Windows.Forms.Button
    Friend WithEvents PanelCDInfo As System.Windows.Forms.Panel
    Friend WithEvents PanelOutput As System.Windows.Forms.Panel
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PicProg As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Main))
        Me.cmdrip = New System.Windows.Forms.Button()
        Me.CmdWWW = New System.Windows.Forms.Button()
        Me.CmdSettings = New System.Windows.Forms.Button()
        Me.CmdAbout = New System.Windows.Forms.Button()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.PicMinimize = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.PanelCDInfo = New System.Windows.Forms.Panel()
        Me.TxtYear = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxtGenre = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtAlbum = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtArtist = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelTracks = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PanelOutput = New System.Windows.Forms.Panel()
        Me.DropFormat = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.DropDevice = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CmdBrowse = New System.Windows.Forms.Button()
        Me.TxtPath = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TimerCheckDrive = New System.Windows.Forms.Timer(Me.components)
        Me.PanelStatus = New System.Windows.Forms.Panel()
        Me.PicProg = New System.Windows.Forms.PictureBox()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.PanelCDInfo.SuspendLayout()
        Me.PanelOutput.SuspendLayout()
        Me.PanelStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdrip
        '
        Me.cmdrip.BackColor = System.Drawing.Color.White
        Me.cmdrip.Enabled = False
        Me.cmdrip.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(64, Byte))
        Me.cmdrip.Location = New System.Drawing.Point(32, 72)
        Me.cmdrip.Name = "cmdrip"
        Me.cmdrip.Size = New System.Drawing.Size(104, 23)
        Me.cmdrip.TabIndex = 1
        Me.cmdrip.Text = "Rip"
        '
        'CmdWWW
        '
        Me.CmdWWW.BackColor = System.Drawing.Color.White
        Me.CmdWWW.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(64, Byte))
        Me.CmdWWW.Location = New System.Drawing.Point(392, 72)
        Me.CmdWWW.Name = "CmdWWW"
        Me.CmdWWW.Size = New System.Drawing.Size(104, 23)
        Me.CmdWWW.TabIndex = 3
        Me.CmdWWW.Text = "Home"
        '
        'CmdSettings
        '
        Me.CmdSettings.BackColor = System.Drawing.Color.White
        Me.CmdSettings.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(64, Byte))
        Me.CmdSettings.Location = New System.Drawing.Point(152, 72)
        Me.CmdSettings.Name = "CmdSettings"
        Me.CmdSettings.Size = New System.Drawing.Size(104, 23)
        Me.CmdSettings.TabIndex = 4
        Me.CmdSettings.Text = "Settings"
        '
        'CmdAbout
        '
        Me.CmdAbout.BackColor = System.Drawing.Color.White
        Me.CmdAbout.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(64, Byte))
        Me.CmdAbout.Location = New System.Drawing.Point(272, 72)
        Me.CmdAbout.Name = "CmdAbout"
        Me.CmdAbout.Size = New System.Drawing.Size(104, 23)
        Me.CmdAbout.TabIndex = 5
        Me.CmdAbout.Text = "About"
        '
        'CmdExit
        '
        Me.CmdExit.BackColor = System.Drawing.Color.White
        Me.CmdExit.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(64, Byte))
        Me.CmdExit.Location = New System.Drawing.Point(512, 72)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(104, 23)
        Me.CmdExit.TabIndex = 6
        Me.CmdExit.Text = "Exit"
        '
        'PicMinimize
        '
        Me.PicMinimize.BackColor = System.Drawing.Color.Transparent
        Me.PicMinimize.Location = New System.Drawing.Point(565, 21)
        Me.PicMinimize.Name = "PicMinimize"
        Me.PicMinimize.Size = New System.Drawing.Size(23, 23)
        Me.PicMinimize.TabIndex = 7
        Me.PicMinimize.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(568, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.TabIndex = 7
        Me.PictureBox2.TabStop = False
        '
        'PicClose
        '
        Me.PicClose.BackColor = System.Drawing.Color.Transparent
        Me.PicClose.Location = New System.Drawing.Point(600, 22)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(23, 23)
        Me.PicClose.TabIndex = 8
        Me.PicClose.TabStop = False
        '
        'PanelCDInfo
        '
        Me.PanelCDInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelCDInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelCDInfo.Controls.Add(Me.TxtYear)
        Me.PanelCDInfo.Controls.Add(Me.Label4)
        Me.PanelCDInfo.Controls.Add(Me.TxtGenre)
        Me.PanelCDInfo.Controls.Add(Me.Label3)
        Me.PanelCDInfo.Controls.Add(Me.TxtAlbum)
        Me.PanelCDInfo.Controls.Add(Me.Label2)
        Me.PanelCDInfo.Controls.Add(Me.TxtArtist)
        Me.PanelCDInfo.Controls.Add(Me.Label1)
        Me.PanelCDInfo.Location = New System.Drawing.Point(16, 104)
        Me.PanelCDInfo.Name = "PanelCDInfo"
        Me.PanelCDInfo.Size = New System.Drawing.Size(608, 40)
        Me.PanelCDInfo.TabIndex = 11
        '
        'TxtYear
        '
        Me.TxtYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtYear.ForeColor = System.Drawing.Color.DimGray
        Me.TxtYear.Location = New System.Drawing.Point(536, 8)
        Me.TxtYear.Name = "TxtYear"
        Me.TxtYear.Size = New System.Drawing.Size(64, 20)
        Me.TxtYear.TabIndex = 18
        Me.TxtYear.Text = ""
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(504, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Year:"
        '
        'TxtGenre
        '
        Me.TxtGenre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtGenre.ForeColor = System.Drawing.Color.DimGray
        Me.TxtGenre.Location = New System.Drawing.Point(392, 8)
        Me.TxtGenre.Name = "TxtGenre"
        Me.TxtGenre.Size = New System.Drawing.Size(96, 20)
        Me.TxtGenre.TabIndex = 16
        Me.TxtGenre.Text = ""
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(352, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Genre:"
        '
        'TxtAlbum
        '
        Me.TxtAlbum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtAlbum.ForeColor = System.Drawing.Color.DimGray
        Me.TxtAlbum.Location = New System.Drawing.Point(208, 8)
        Me.TxtAlbum.Name = "TxtAlbum"
        Me.TxtAlbum.Size = New System.Drawing.Size(136, 20)
        Me.TxtAlbum.TabIndex = 14
        Me.TxtAlbum.Text = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(168, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Album:"
        '
        'TxtArtist
        '
        Me.TxtArtist.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtArtist.ForeColor = System.Drawing.Color.DimGray
        Me.TxtArtist.Location = New System.Drawing.Point(40, 8)
        Me.TxtArtist.Name = "TxtArtist"
        Me.TxtArtist.Size = New System.Drawing.Size(120, 20)
        Me.TxtArtist.TabIndex = 12
        Me.TxtArtist.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Artist:"
        '
        'PanelTracks
        '
        Me.PanelTracks.AutoScroll = True
        Me.PanelTracks.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelTracks.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelTracks.Location = New System.Drawing.Point(16, 168)
        Me.PanelTracks.Name = "PanelTracks"
        Me.PanelTracks.Size = New System.Drawing.Size(608, 176)
        Me.PanelTracks.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(16, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(352, 18)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Name"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(368, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 18)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Track"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(416, 152)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 18)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Play Time"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(480, 152)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 18)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Size on CD"
        '
        'PanelOutput
        '
        Me.PanelOutput.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelOutput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelOutput.Controls.Add(Me.DropFormat)
        Me.PanelOutput.Controls.Add(Me.Label11)
        Me.PanelOutput.Controls.Add(Me.DropDevice)
        Me.PanelOutput.Controls.Add(Me.Label10)
        Me.PanelOutput.Controls.Add(Me.CmdBrowse)
        Me.PanelOutput.Controls.Add(Me.TxtPath)
        Me.PanelOutput.Controls.Add(Me.Label9)
        Me.PanelOutput.Location = New System.Drawing.Point(40, 352)
        Me.PanelOutput.Name = "PanelOutput"
        Me.PanelOutput.Size = New System.Drawing.Size(560, 64)
        Me.PanelOutput.TabIndex = 17
        '
        'DropFormat
        '
        Me.DropFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DropFormat.Location = New System.Drawing.Point(480, 32)
        Me.DropFormat.Name = "DropFormat"
        Me.DropFormat.Size = New System.Drawing.Size(64, 21)
        Me.DropFormat.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(392, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "Output Format:"
        '
        'DropDevice
        '
        Me.DropDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DropDevice.Location = New System.Drawing.Point(88, 32)
        Me.DropDevice.Name = "DropDevice"
        Me.DropDevice.Size = New System.Drawing.Size(296, 21)
        Me.DropDevice.TabIndex = 17
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(8, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 16)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "CD Device:"
        '
        'CmdBrowse
        '
        Me.CmdBrowse.BackColor = System.Drawing.Color.White
        Me.CmdBrowse.ForeColor = System.Drawing.Color.FromArgb(CType(0, Byte), CType(0, Byte), CType(64, Byte))
        Me.CmdBrowse.Location = New System.Drawing.Point(440, 8)
        Me.CmdBrowse.Name = "CmdBrowse"
        Me.CmdBrowse.Size = New System.Drawing.Size(104, 20)
        Me.CmdBrowse.TabIndex = 15
        Me.CmdBrowse.Text = "Browse"
        '
        'TxtPath
        '
        Me.TxtPath.BackColor = System.Drawing.Color.White
        Me.TxtPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPath.ForeColor = System.Drawing.Color.DimGray
        Me.TxtPath.Location = New System.Drawing.Point(88, 8)
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.ReadOnly = True
        Me.TxtPath.Size = New System.Drawing.Size(344, 20)
        Me.TxtPath.TabIndex = 14
        Me.TxtPath.Text = ""
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(8, 11)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Output Folder:"
        '
        'TimerCheckDrive
        '
        Me.TimerCheckDrive.Interval = 420
        '
        'PanelStatus
        '
        Me.PanelStatus.BackColor = System.Drawing.Color.Transparent
        Me.PanelStatus.BackgroundImage = CType(resources.GetObject("PanelStatus.BackgroundImage"), System.Drawing.Image)
        Me.PanelStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelStatus.Controls.Add(Me.PicProg)
        Me.PanelStatus.Controls.Add(Me.CmdCancel)
        Me.PanelStatus.Controls.Add(Me.LblStatus)
        Me.PanelStatus.Location = New System.Drawing.Point(191, 128)
        Me.PanelStatus.Name = "PanelStatus"
        Me.PanelStatus.Size = New System.Drawing.Size(264, 173)
        Me.PanelStatus.TabIndex = 19
        '
        'PicProg
        '
        Me.PicProg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicProg.Location = New System.Drawing.Point(104, 16)
        Me.PicProg.Name = "PicProg"
        Me.PicProg.Size = New System.Drawing.Size(144, 16)
        Me.PicProg.TabIndex = 2
        Me.PicProg.TabStop = False
        Me.PicProg.Visible = False
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(173, 40)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.TabIndex = 1
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.Visible = False
        '
        'LblStatus
        '
        Me.LblStatus.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblStatus.Location = New System.Drawing.Point(16, 70)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(232, 56)
        Me.LblStatus.TabIndex = 0
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.FromArgb(CType(224, Byte), CType(224, Byte), CType(224, Byte))
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(552, 152)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(72, 18)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Play"
        '
        'Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(16, Byte), CType(16, Byte), CType(16, Byte))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(646, 428)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.PanelStatus)
        Me.Controls.Add(Me.PanelOutput)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PanelTracks)
        Me.Controls.Add(Me.PanelCDInfo)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.PicMinimize)
        Me.Controls.Add(Me.CmdExit)
        Me.Controls.Add(Me.CmdAbout)
        Me.Controls.Add(Me.CmdSettings)
        Me.Controls.Add(Me.CmdWWW)
        Me.Controls.Add(Me.cmdrip)
        Me.Controls.Add(Me.PictureBox2)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calviro Free CD Ripper"
        Me.TransparencyKey = System.Drawing.Color.Red
        Me.PanelCDInfo.ResumeLayout(False)
        Me.PanelOutput.ResumeLayout(False)
        Me.PanelStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
