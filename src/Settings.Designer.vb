<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdApply As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents DropFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdBrowse As System.Windows.Forms.Button
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TrackMP3 As System.Windows.Forms.TrackBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblstat As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TabMP3 As System.Windows.Forms.TabPage
    Friend WithEvents ChkVbr As System.Windows.Forms.CheckBox
    Friend WithEvents TabFlac As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents lblflacstat As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TrackFlac As System.Windows.Forms.TrackBar
    Friend WithEvents TabWMA As System.Windows.Forms.TabPage
    Friend WithEvents TrackWMA As System.Windows.Forms.TrackBar
    Friend WithEvents lblstatwma As System.Windows.Forms.Label
    Friend WithEvents TrackOgg As System.Windows.Forms.TrackBar
    Friend WithEvents lblStatOgg As System.Windows.Forms.Label
    Friend WithEvents CmdRestore As System.Windows.Forms.Button
    Friend WithEvents TxtFormatold As System.Windows.Forms.TextBox
    Friend WithEvents TxtFormat As System.Windows.Forms.ComboBox
    Friend WithEvents ChkTrackNbr As System.Windows.Forms.CheckBox
    Friend WithEvents ChkNorm As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Settings))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabMP3 = New System.Windows.Forms.TabPage
        Me.ChkTrackNbr = New System.Windows.Forms.CheckBox
        Me.CmdRestore = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CmdBrowse = New System.Windows.Forms.Button
        Me.TxtPath = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.DropFormat = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TxtFormat = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtFormatold = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ChkNorm = New System.Windows.Forms.CheckBox
        Me.ChkVbr = New System.Windows.Forms.CheckBox
        Me.lblstat = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TrackMP3 = New System.Windows.Forms.TrackBar
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.lblStatOgg = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TrackOgg = New System.Windows.Forms.TrackBar
        Me.TabWMA = New System.Windows.Forms.TabPage
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.lblstatwma = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TrackWMA = New System.Windows.Forms.TrackBar
        Me.TabFlac = New System.Windows.Forms.TabPage
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.lblflacstat = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.TrackFlac = New System.Windows.Forms.TrackBar
        Me.CmdOK = New System.Windows.Forms.Button
        Me.CmdApply = New System.Windows.Forms.Button
        Me.CmdCancel = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabMP3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.TrackMP3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.TrackOgg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabWMA.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.TrackWMA, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabFlac.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.TrackFlac, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabMP3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabWMA)
        Me.TabControl1.Controls.Add(Me.TabFlac)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(344, 280)
        Me.TabControl1.TabIndex = 0
        '
        'TabMP3
        '
        Me.TabMP3.Controls.Add(Me.ChkTrackNbr)
        Me.TabMP3.Controls.Add(Me.CmdRestore)
        Me.TabMP3.Controls.Add(Me.GroupBox1)
        Me.TabMP3.Controls.Add(Me.DropFormat)
        Me.TabMP3.Controls.Add(Me.Label11)
        Me.TabMP3.Controls.Add(Me.GroupBox2)
        Me.TabMP3.Location = New System.Drawing.Point(4, 22)
        Me.TabMP3.Name = "TabMP3"
        Me.TabMP3.Size = New System.Drawing.Size(336, 254)
        Me.TabMP3.TabIndex = 0
        Me.TabMP3.Text = "General"
        '
        'ChkTrackNbr
        '
        Me.ChkTrackNbr.Location = New System.Drawing.Point(16, 136)
        Me.ChkTrackNbr.Name = "ChkTrackNbr"
        Me.ChkTrackNbr.Size = New System.Drawing.Size(216, 24)
        Me.ChkTrackNbr.TabIndex = 28
        Me.ChkTrackNbr.Text = "Use leading zeros in track numbers"
        Me.ChkTrackNbr.Visible = False
        '
        'CmdRestore
        '
        Me.CmdRestore.Location = New System.Drawing.Point(176, 16)
        Me.CmdRestore.Name = "CmdRestore"
        Me.CmdRestore.Size = New System.Drawing.Size(152, 23)
        Me.CmdRestore.TabIndex = 27
        Me.CmdRestore.Text = "Restore all to defaults"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmdBrowse)
        Me.GroupBox1.Controls.Add(Me.TxtPath)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(8, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 80)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Output Folder"
        '
        'CmdBrowse
        '
        Me.CmdBrowse.BackColor = System.Drawing.Color.White
        Me.CmdBrowse.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CmdBrowse.Location = New System.Drawing.Point(280, 48)
        Me.CmdBrowse.Name = "CmdBrowse"
        Me.CmdBrowse.Size = New System.Drawing.Size(32, 20)
        Me.CmdBrowse.TabIndex = 25
        Me.CmdBrowse.Text = "..."
        '
        'TxtPath
        '
        Me.TxtPath.BackColor = System.Drawing.Color.White
        Me.TxtPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPath.ForeColor = System.Drawing.Color.DimGray
        Me.TxtPath.Location = New System.Drawing.Point(8, 48)
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.ReadOnly = True
        Me.TxtPath.Size = New System.Drawing.Size(264, 20)
        Me.TxtPath.TabIndex = 24
        Me.TxtPath.Text = ""
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 32)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Select a folder to place your extracted MP3, OGG, WAV, WMA or FLAC files."
        '
        'DropFormat
        '
        Me.DropFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DropFormat.Location = New System.Drawing.Point(88, 16)
        Me.DropFormat.Name = "DropFormat"
        Me.DropFormat.Size = New System.Drawing.Size(72, 21)
        Me.DropFormat.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(8, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 16)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Output Format:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TxtFormat)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TxtFormatold)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(320, 96)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Filename Format"
        '
        'TxtFormat
        '
        Me.TxtFormat.Items.AddRange(New Object() {"<artist>\<album>\<number>-<title>", "<artist> - <album>\<number>-<title>", "<artist>\<album> - <number>-<title>", "<artist> - <album> - <number>-<title>"})
        Me.TxtFormat.Location = New System.Drawing.Point(8, 48)
        Me.TxtFormat.Name = "TxtFormat"
        Me.TxtFormat.Size = New System.Drawing.Size(296, 21)
        Me.TxtFormat.TabIndex = 27
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(8, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(304, 32)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Tags: <artist>,<album>,<number>,<title>,<year>,<genre>"
        '
        'TxtFormatold
        '
        Me.TxtFormatold.BackColor = System.Drawing.Color.White
        Me.TxtFormatold.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtFormatold.ForeColor = System.Drawing.Color.DimGray
        Me.TxtFormatold.Location = New System.Drawing.Point(8, 48)
        Me.TxtFormatold.Name = "TxtFormatold"
        Me.TxtFormatold.Size = New System.Drawing.Size(296, 20)
        Me.TxtFormatold.TabIndex = 24
        Me.TxtFormatold.Text = ""
        Me.TxtFormatold.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(304, 32)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Filename and sub folder is created to a rule, where <artist> is artist name and s" & _
        "o on."
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(336, 254)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "MP3"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ChkNorm)
        Me.GroupBox3.Controls.Add(Me.ChkVbr)
        Me.GroupBox3.Controls.Add(Me.lblstat)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TrackMP3)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(320, 200)
        Me.GroupBox3.TabIndex = 23
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Audio Quality"
        '
        'ChkNorm
        '
        Me.ChkNorm.Location = New System.Drawing.Point(24, 168)
        Me.ChkNorm.Name = "ChkNorm"
        Me.ChkNorm.Size = New System.Drawing.Size(216, 16)
        Me.ChkNorm.TabIndex = 30
        Me.ChkNorm.Text = "Volume Normalization"
        '
        'ChkVbr
        '
        Me.ChkVbr.Location = New System.Drawing.Point(24, 144)
        Me.ChkVbr.Name = "ChkVbr"
        Me.ChkVbr.Size = New System.Drawing.Size(216, 16)
        Me.ChkVbr.TabIndex = 29
        Me.ChkVbr.Text = "Use Variable Bit Rate"
        '
        'lblstat
        '
        Me.lblstat.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblstat.BackColor = System.Drawing.Color.Transparent
        Me.lblstat.ForeColor = System.Drawing.Color.Black
        Me.lblstat.Location = New System.Drawing.Point(56, 88)
        Me.lblstat.Name = "lblstat"
        Me.lblstat.Size = New System.Drawing.Size(216, 40)
        Me.lblstat.TabIndex = 28
        Me.lblstat.Text = "Smaller File Size"
        Me.lblstat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(264, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 40)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Better Quality"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(16, 48)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 40)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Smaller File Size"
        '
        'TrackMP3
        '
        Me.TrackMP3.Location = New System.Drawing.Point(88, 48)
        Me.TrackMP3.Name = "TrackMP3"
        Me.TrackMP3.Size = New System.Drawing.Size(164, 42)
        Me.TrackMP3.TabIndex = 25
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(336, 254)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "OGG"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblStatOgg)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.TrackOgg)
        Me.GroupBox4.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox4.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(320, 168)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Audio Quality"
        '
        'lblStatOgg
        '
        Me.lblStatOgg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblStatOgg.BackColor = System.Drawing.Color.Transparent
        Me.lblStatOgg.ForeColor = System.Drawing.Color.Black
        Me.lblStatOgg.Location = New System.Drawing.Point(56, 88)
        Me.lblStatOgg.Name = "lblStatOgg"
        Me.lblStatOgg.Size = New System.Drawing.Size(216, 40)
        Me.lblStatOgg.TabIndex = 28
        Me.lblStatOgg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(264, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 40)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Better Quality"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(16, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 40)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Smaller File Size"
        '
        'TrackOgg
        '
        Me.TrackOgg.Location = New System.Drawing.Point(88, 48)
        Me.TrackOgg.Maximum = 11
        Me.TrackOgg.Name = "TrackOgg"
        Me.TrackOgg.Size = New System.Drawing.Size(164, 42)
        Me.TrackOgg.TabIndex = 25
        '
        'TabWMA
        '
        Me.TabWMA.Controls.Add(Me.GroupBox5)
        Me.TabWMA.Location = New System.Drawing.Point(4, 22)
        Me.TabWMA.Name = "TabWMA"
        Me.TabWMA.Size = New System.Drawing.Size(336, 254)
        Me.TabWMA.TabIndex = 3
        Me.TabWMA.Text = "WMA"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblstatwma)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.TrackWMA)
        Me.GroupBox5.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox5.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(320, 168)
        Me.GroupBox5.TabIndex = 24
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Audio Quality"
        '
        'lblstatwma
        '
        Me.lblstatwma.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblstatwma.BackColor = System.Drawing.Color.Transparent
        Me.lblstatwma.ForeColor = System.Drawing.Color.Black
        Me.lblstatwma.Location = New System.Drawing.Point(56, 88)
        Me.lblstatwma.Name = "lblstatwma"
        Me.lblstatwma.Size = New System.Drawing.Size(216, 40)
        Me.lblstatwma.TabIndex = 28
        Me.lblstatwma.Text = "Smaller File Size"
        Me.lblstatwma.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(264, 48)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 40)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "Better Quality"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(16, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 40)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Smaller File Size"
        '
        'TrackWMA
        '
        Me.TrackWMA.Location = New System.Drawing.Point(88, 48)
        Me.TrackWMA.Name = "TrackWMA"
        Me.TrackWMA.Size = New System.Drawing.Size(164, 42)
        Me.TrackWMA.TabIndex = 25
        '
        'TabFlac
        '
        Me.TabFlac.Controls.Add(Me.GroupBox6)
        Me.TabFlac.Location = New System.Drawing.Point(4, 22)
        Me.TabFlac.Name = "TabFlac"
        Me.TabFlac.Size = New System.Drawing.Size(336, 254)
        Me.TabFlac.TabIndex = 4
        Me.TabFlac.Text = "FLAC"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.lblflacstat)
        Me.GroupBox6.Controls.Add(Me.Label14)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.TrackFlac)
        Me.GroupBox6.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox6.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(320, 168)
        Me.GroupBox6.TabIndex = 25
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Audio Compression"
        '
        'lblflacstat
        '
        Me.lblflacstat.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblflacstat.BackColor = System.Drawing.Color.Transparent
        Me.lblflacstat.ForeColor = System.Drawing.Color.Black
        Me.lblflacstat.Location = New System.Drawing.Point(56, 88)
        Me.lblflacstat.Name = "lblflacstat"
        Me.lblflacstat.Size = New System.Drawing.Size(216, 40)
        Me.lblflacstat.TabIndex = 28
        Me.lblflacstat.Text = "Smaller File Size"
        Me.lblflacstat.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(24, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 40)
        Me.Label14.TabIndex = 27
        Me.Label14.Text = "Faster"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(256, 48)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 40)
        Me.Label15.TabIndex = 26
        Me.Label15.Text = "Smaller File Size"
        '
        'TrackFlac
        '
        Me.TrackFlac.Location = New System.Drawing.Point(88, 48)
        Me.TrackFlac.Maximum = 8
        Me.TrackFlac.Name = "TrackFlac"
        Me.TrackFlac.Size = New System.Drawing.Size(164, 42)
        Me.TrackFlac.TabIndex = 25
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(24, 296)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(88, 24)
        Me.CmdOK.TabIndex = 1
        Me.CmdOK.Text = "OK"
        '
        'CmdApply
        '
        Me.CmdApply.Enabled = False
        Me.CmdApply.Location = New System.Drawing.Point(128, 296)
        Me.CmdApply.Name = "CmdApply"
        Me.CmdApply.Size = New System.Drawing.Size(88, 24)
        Me.CmdApply.TabIndex = 3
        Me.CmdApply.Text = "Apply"
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(232, 296)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(88, 24)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "Cancel"
        '
        'Settings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 325)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CmdApply)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Settings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.TabMP3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.TrackMP3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.TrackOgg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabWMA.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.TrackWMA, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabFlac.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.TrackFlac, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
