''' <summary>
''' Drives the settings dialog from the main window and checks what it shows, what it writes to
''' settings.ini and what the main window shows afterwards. Each test seeds settings.ini through
''' Setting, then WithSettings opens the main window, registers a one-shot answer for the modal
''' Settings dialog and clicks the settings button. The test's action runs inside the dialog and
''' must close it with OK or Cancel; only then are the file and the main window checked.
''' </summary>
Public Class SettingsTests
    Inherits ProgramTest

    ' Opens the settings dialog from the main window and runs action in it.
    Private Function WithSettings(ByVal action As Action(Of Settings)) As Main
        Dim window As Main = OpenMain()
        ' This must be registered before the click, because ShowDialog blocks inside PerformClick.
        ' The base class's timer runs the action from the dialog's message loop, so the window is
        ' returned only after the dialog closes.
        Answer("Settings", Sub(dialog) action(DirectCast(dialog, Settings)))
        window.CmdSettings.PerformClick()
        Return window
    End Function

    <Fact>
    Public Sub OkSavesWhatTheMainWindowShowsAfterTheDialog()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Work, "chosen")).FullName
        Dim window As Main = WithSettings(Sub(dialog)
                                              ' Index 1 is OGG in the dialog's format list.
                                              dialog.DropFormat.SelectedIndex = 1
                                              dialog.TxtPath.Text = folder
                                              dialog.CmdOK.PerformClick()
                                          End Sub)
        Assert.Equal("OGG", window.DropFormat.SelectedItem)
        Assert.Equal(folder, window.TxtPath.Text)
    End Sub

    <Fact>
    Public Sub ApplySavesAndCancelKeepsTheFile()
        Dim saved As String = ""
        Dim window As Main = WithSettings(Sub(dialog)
                                              dialog.DropFormat.SelectedIndex = 4
                                              ' Changing the format enables Apply and applying
                                              ' disables it again, so the snapshot taken next is
                                              ' what Apply wrote.
                                              Assert.True(dialog.CmdApply.Enabled)
                                              dialog.CmdApply.PerformClick()
                                              Assert.False(dialog.CmdApply.Enabled)
                                              saved = File.ReadAllText(Ini)
                                              dialog.DropFormat.SelectedIndex = 2
                                              dialog.ChkNorm.Checked = True
                                              ' Cancel must discard the WMA choice and the
                                              ' normalization tick, leaving both the file and the
                                              ' main window at WAV.
                                              dialog.CmdCancel.PerformClick()
                                          End Sub)
        Assert.Equal(saved, File.ReadAllText(Ini))
        Assert.Equal("WAV", window.DropFormat.SelectedItem)
    End Sub

    <Fact>
    Public Sub SlidersShowTheirRatesAndSaveTheirPositions()
        Setting("oggquality", 5)
        Setting("mp3rate", 8)
        Setting("WMARATE", 2)
        Setting("FlacLevel", 3)
        WithSettings(Sub(dialog)
                         ' The Ogg slider sits one above the stored quality: quality 5 puts it at
                         ' 6 with the label showing 5, and slider 11 later saves as 10.
                         Assert.Equal(6, dialog.TrackOgg.Value)
                         Assert.Equal("5", dialog.lblStatOgg.Text)
                         Assert.Equal("128 kb/s", dialog.lblstat.Text)
                         Assert.Equal("64 kb/s", dialog.lblstatwma.Text)
                         Assert.Equal("3", dialog.lblflacstat.Text)
                         ' Loading the stored values must not count as a change.
                         Assert.False(dialog.CmdApply.Enabled)
                         dialog.TrackOgg.Value = 11
                         ' Setting Value does not raise Scroll, so OnScroll is called directly to
                         ' update the label as a drag would.
                         Raise(dialog.TrackOgg, "Scroll", EventArgs.Empty)
                         dialog.TrackMP3.Value = 13
                         Raise(dialog.TrackMP3, "Scroll", EventArgs.Empty)
                         dialog.TrackWMA.Value = 9
                         Raise(dialog.TrackWMA, "Scroll", EventArgs.Empty)
                         Assert.Equal("10", dialog.lblStatOgg.Text)
                         Assert.Equal("320 kb/s", dialog.lblstat.Text)
                         Assert.Equal("320 kb/s", dialog.lblstatwma.Text)
                         dialog.CmdOK.PerformClick()
                     End Sub)
        Dim saved As New IniReader(Ini)
        ' The section and key here differ in case from what Setting wrote, so this check passes
        ' only if IniReader ignores case.
        Assert.Equal(10, saved.ReadInteger("General", "OggQuality", 0))
        Assert.Equal(13, saved.ReadInteger("GENERAL", "mp3rate", 0))
        Assert.Equal(9, saved.ReadInteger("GENERAL", "wmarate", 0))
    End Sub

    <Fact>
    Public Sub RestoreDefaultsWritesAndShowsThem()
        Setting("mp3rate", 2)
        Setting("Format", 3)
        Setting("FolderFormat", "<title>")
        Setting("VBR", False)
        WithSettings(Sub(dialog)
                         ' The restore asks first, and the base class answers that message box
                         ' with OK and records its text.
                         dialog.CmdRestore.PerformClick()
                         Assert.Equal("160 kb/s", dialog.lblstat.Text)
                         Assert.Equal("MP3", dialog.DropFormat.SelectedItem)
                         Assert.Equal("<artist>\<album>\<number>-<title>", dialog.TxtFormat.Text)
                         Assert.True(dialog.ChkVbr.Checked)
                         ' Cancelling after a restore must still leave the defaults in the file,
                         ' as the checks below show; mp3rate 9 is the 160 kb/s position.
                         dialog.CmdCancel.PerformClick()
                     End Sub)
        Assert.Contains("restore all settings", Messages.Single)
        Dim saved As New IniReader(Ini)
        Assert.Equal(9, saved.ReadInteger("GENERAL", "mp3rate", 0))
        Assert.Equal("<artist>\<album>\<number>-<title>", saved.ReadString("GENERAL", "FolderFormat", ""))
        Assert.True(saved.ReadBoolean("GENERAL", "VBR", False))
    End Sub

End Class
