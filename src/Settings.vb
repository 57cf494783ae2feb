''' <summary>
''' Lets the user edit the program's encoding and output options, with every control filled from and
''' written back to the GENERAL section of settings.ini in the startup folder. LoadSettings runs on
''' form load, and each change handler enables Apply to show that there are unsaved edits. Apply and
''' OK both write every control through SaveSettings, while Cancel closes without writing. Restore
''' Defaults writes fixed values to the file and then reloads them, so the controls always mirror
''' the file. The Ogg slider holds the stored quality plus one, and the MP3 and WMA sliders are
''' indexes into the MP3Freqs and WMAFreqs arrays.
''' </summary>
Public Class Settings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' One reader is shared by load, save and restore, and its path is built once from the
    ''' application's startup folder when the form is created.
    ''' </summary>
    Private ini As New IniReader(System.Windows.Forms.Application.StartupPath & "\settings.ini")

    Private Sub SaveSettings()
        ' The Ogg slider is stored minus one, which undoes the plus one applied on load, so a
        ' slider at 6 saves quality 5; the MP3 and WMA values saved here are array indexes, not
        ' rates.
        ini.Write("GENERAL", "oggquality", TrackOgg.Value - 1)
        ini.Write("GENERAL", "mp3rate", TrackMP3.Value)
        ini.Write("GENERAL", "wmarate", TrackWMA.Value)
        ini.Write("GENERAL", "Format", DropFormat.SelectedIndex)
        ini.Write("GENERAL", "Path", TxtPath.Text)
        ini.Write("GENERAL", "FolderFormat", TxtFormat.Text)
        ini.Write("GENERAL", "VBR", ChkVbr.Checked.ToString)
        ini.Write("GENERAL", "Norm", ChkNorm.Checked.ToString)
        ini.Write("GENERAL", "LeadingZeros", ChkTrackNbr.Checked.ToString)
        ini.Write("GENERAL", "FlacLevel", TrackFlac.Value)
    End Sub

    ''' <summary>
    ''' Writes the same values that LoadSettings uses as fallbacks, so a restore and a missing key
    ''' give the same controls; it changes only the file, so LoadSettings must run afterwards to
    ''' update the form.
    ''' </summary>
    Private Sub setdefaults()
        ini.Write("GENERAL", "oggquality", 5)
        ini.Write("GENERAL", "mp3rate", 9)
        ini.Write("GENERAL", "wmarate", 6)
        ini.Write("GENERAL", "Format", 0)
        ini.Write("GENERAL", "Path", System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic))
        ini.Write("GENERAL", "FolderFormat", "<artist>\<album>\<number>-<title>")
        ini.Write("GENERAL", "VBR", "True")
        ini.Write("GENERAL", "Norm", "False")
        ini.Write("GENERAL", "LeadingZeros", "True")
        ini.Write("GENERAL", "FlacLevel", 6)

    End Sub

    Private Sub Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub

    Private Sub LoadSettings()

        ' Ranges are set before any Value is assigned so that the stored indexes fit; MP3 and WMA
        ' positions run from 0 to the last index of their rate arrays.
        TrackMP3.Maximum = UBound(MP3Freqs)
        TrackWMA.Minimum = 0
        TrackWMA.Maximum = UBound(WMAFreqs)
        TrackMP3.Minimum = 0

        ' CBool reads back the True/False strings that SaveSettings writes with ToString.
        ChkVbr.Checked = CBool(ini.ReadString("GENERAL", "VBR", "True"))
        ChkNorm.Checked = CBool(ini.ReadString("GENERAL", "Norm", "False"))
        ChkTrackNbr.Checked = CBool(ini.ReadString("GENERAL", "LeadingZeros", "True"))

        ' The stored quality is shifted up by one for the slider, so 5 becomes 6, and the label
        ' subtracts one again to show 5.
        TrackOgg.Value = ini.ReadInteger("GENERAL", "oggquality", 5) + 1
        TrackMP3.Value = ini.ReadInteger("GENERAL", "mp3rate", 9)
        TrackFlac.Value = ini.ReadInteger("GENERAL", "FlacLevel", 6)

        lblStatOgg.Text = Trim(CStr(TrackOgg.Value - 1))
        TrackWMA.Value = ini.ReadInteger("GENERAL", "WMARATE", 6)
        ' Each rate label shows the array entry at the slider's index, followed by kb/s.
        lblstatwma.Text = WMAFreqs(TrackWMA.Value).ToString & " kb/s"
        lblflacstat.Text = TrackFlac.Value.ToString
        TxtFormat.Text = ini.ReadString("GENERAL", "FolderFormat", "<artist>\<album>\<number>-<title>")
        lblstat.Text = MP3Freqs(TrackMP3.Value).ToString & " kb/s"

        ' The list is cleared first so that a reload after Restore does not add the formats twice;
        ' the stored index follows this order, with MP3 at 0 through WAV at 4.
        DropFormat.Items.Clear()
        DropFormat.Items.Add("MP3")
        DropFormat.Items.Add("OGG")
        DropFormat.Items.Add("WMA")
        DropFormat.Items.Add("FLAC")
        DropFormat.Items.Add("WAV")

        ' A stored index past the last item, such as 7, falls back to MP3.
        If ini.ReadInteger("GENERAL", "Format", 0) <= DropFormat.Items.Count - 1 Then
            DropFormat.SelectedIndex = ini.ReadInteger("GENERAL", "Format", 0)
        Else
            DropFormat.SelectedIndex = 0
        End If

        ' The path is resolved in stages: a saved folder that is missing or can't be checked is
        ' replaced by My Music, and if that folder still does not exist it is created, with My
        ' Documents used when creation fails.
        Dim str As String = ini.ReadString("GENERAL", "Path", System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic))

        Try

            If Not IO.Directory.Exists(str) Then
                str = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic)
            End If

        Catch ex As Exception
            str = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyMusic)
        End Try

        If Not IO.Directory.Exists(str) Then
            Try
                IO.Directory.CreateDirectory(str)
            Catch ex As Exception
                str = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            End Try
        End If

        TxtPath.Text = str
        ' Assigning the control values above raises their change events, which enable Apply;
        ' disabling it last means a fresh load shows no pending edits.
        CmdApply.Enabled = False

    End Sub

    ''' <summary>
    ''' Opens a folder picker; an empty selection leaves the current path unchanged, and setting the
    ''' text raises TextChanged, which enables Apply.
    ''' </summary>
    Private Sub CmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBrowse.Click

        Dim dia As New DirectoryDialog

        dia.Title = "Select an output directory"
        dia.BrowseFor = BrowseForTypes.Directories
        dia.ShowDialog(Me)

        If Not dia.Selected = "" Then
            TxtPath.Text = dia.Selected
        End If


    End Sub

    Private Sub TxtPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPath.TextChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub DropFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropFormat.SelectedIndexChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub TxtFormatold_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFormatold.TextChanged
        CmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' The scroll handlers refresh their labels at once, but nothing is written until Apply or OK.
    ''' </summary>
    Private Sub TrackMP3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackMP3.Scroll
        CmdApply.Enabled = True
        lblstat.Text = MP3Freqs(TrackMP3.Value).ToString & " kb/s"
    End Sub

    Private Sub TrackOgg_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackOgg.Scroll
        lblStatOgg.Text = Trim(CStr(TrackOgg.Value - 1))
        CmdApply.Enabled = True
    End Sub

    Private Sub TrackWMA_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackWMA.Scroll
        lblstatwma.Text = WMAFreqs(TrackWMA.Value).ToString & " kb/s"
        CmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Saves without closing and disables Apply until the next change.
    ''' </summary>
    Private Sub CmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdApply.Click
        SaveSettings()
        CmdApply.Enabled = False
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves and closes, whereas Cancel closes and discards any edits made since the last Apply.
    ''' </summary>
    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub lblstat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblstat.Click

    End Sub

    Private Sub ChkVbr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkVbr.CheckedChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub TrackFlac_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackFlac.Scroll
        lblflacstat.Text = TrackFlac.Value.ToString
        CmdApply.Enabled = True
    End Sub

    Private Sub TabWMA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabWMA.Click

    End Sub

    Private Sub TabPage3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Click

    End Sub

    Private Sub CmdRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRestore.Click

        ' The file is overwritten only when the user answers OK; LoadSettings then refreshes every
        ' control and leaves Apply disabled, because the file already holds these values.
        If MsgBox("Are you sure you want to restore all settings to there default values?", MsgBoxStyle.OKCancel + MsgBoxStyle.Question, "Restore Defaults") = MsgBoxResult.Ok Then
            setdefaults()
            LoadSettings()
        End If

    End Sub

    Private Sub TxtFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFormat.SelectedIndexChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub ChkTrackNbr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkTrackNbr.CheckedChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub ChkNorm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkNorm.CheckedChanged
        CmdApply.Enabled = True
    End Sub

    Private Sub TabMP3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabMP3.Click

    End Sub
End Class
