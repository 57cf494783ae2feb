''' <summary>
''' Drives the main window against the CD and freedb stubs. Each test lays out a disc of WAV tracks
''' and, where wanted, freedb entries, then opens the window and checks what it lists, fills in or
''' plays. Rows are read back as the Track controls inside PanelTracks, in control order. Playback
''' runs on the stub's clock, so those tests wait for a button's text instead of checking at once.
''' </summary>
Public Class DiscTests
    Inherits ProgramTest

    Private Shared Function Rows(ByVal window As Main) As Track()
        Return window.PanelTracks.Controls.Cast(Of Track).ToArray
    End Function

    <Fact>
    Public Sub TheDriveIsListedAndItsTracksShowNumberPlayTimeAndSize()
        AddTrack(2, 440)
        AddTrack(63, 440)
        Dim window As Main = OpenMain()
        ' Drive letter 3 from the stub stands for D, counting A as 0.
        Assert.Equal("[D:\]   STUB CD-ROM", window.DropDevice.SelectedItem)
        Dim tracks As Track() = Rows(window)
        Assert.Equal({"1", "2"}, tracks.Select(Function(t) t.TrackNbr.Text))
        Assert.Equal({"0:02", "1:03"}, tracks.Select(Function(t) t.PlayTime.Text))
        ' The sizes fit 176,400 bytes a second of 44.1 kHz 16-bit stereo. 2 s is 352,800 bytes,
        ' 0.34 MB of 1,048,576 bytes; 63 s is 11,113,200 bytes, 10.6 MB.
        Assert.Equal({"0.34 MB", "10.6 MB"}, tracks.Select(Function(t) t.lblSize.Text))
        Assert.True(tracks.All(Function(t) t.ChkRip.Checked))
        Assert.True(window.cmdrip.Enabled)
    End Sub

    <Fact>
    Public Sub AWindowClosedBeforeTheDriveWasFoundStillSelectsItAtTheNextStart()
        Dim early As New Main
        early.Show()
        early.Close()
        Assert.Equal("[D:\]   STUB CD-ROM", OpenMain().DropDevice.SelectedItem)
    End Sub

    <Fact>
    Public Sub AnEmptyDriveShowsNoTracks()
        Dim window As Main = OpenMain()
        Assert.Empty(Rows(window))
        Assert.False(window.cmdrip.Enabled)
    End Sub

    <Fact>
    Public Sub AKnownDiscFillsTheAlbumAndTheTitles()
        AddTrack(2, 440)
        AddTrack(3, 440)
        ' The stub joins the two TTITLE1 lines, as xmcd continues a repeated key, into "Closer".
        AddDiscEntry("rock", "# xmcd", "DTITLE=The Band / First Album", "DYEAR=1999", "DGENRE=Rock", "TTITLE0=Opening", "TTITLE1=Close", "TTITLE1=r")
        Dim window As Main = OpenMain()
        Assert.Equal({"The Band", "First Album", "Rock", "1999"}, {window.TxtArtist.Text, window.TxtAlbum.Text, window.TxtGenre.Text, window.TxtYear.Text})
        Assert.Equal({"Opening", "Closer"}, Rows(window).Select(Function(t) t.Title.Text))
    End Sub

    <Fact>
    Public Sub AnUnknownDiscKeepsTrackNumbersAsTitles()
        AddTrack(2, 440)
        AddTrack(2, 440)
        Dim window As Main = OpenMain()
        Assert.Equal({"", "", "", ""}, {window.TxtArtist.Text, window.TxtAlbum.Text, window.TxtGenre.Text, window.TxtYear.Text})
        Assert.Equal({"Track_1", "Track_2"}, Rows(window).Select(Function(t) t.Title.Text))
    End Sub

    <Fact>
    Public Sub ADiscInTwoCategoriesTakesTheLast()
        AddTrack(2, 440)
        ' Both categories hold the disc id, so the stub answers "210" with misc before rock by
        ' ordinal sort. The window must take rock, the later one.
        AddDiscEntry("misc", "DTITLE=Someone / Wrong", "TTITLE0=No")
        AddDiscEntry("rock", "DTITLE=Right Band / Right Album", "DGENRE=Rock", "TTITLE0=Yes")
        Dim window As Main = OpenMain()
        Assert.Equal("Right Album", window.TxtAlbum.Text)
        Assert.Equal("Rock", window.TxtGenre.Text)
        Assert.Equal("Yes", Rows(window).Single.Title.Text)
    End Sub

    <Fact>
    Public Sub APlayedTrackStopsAndTheNextPlaysWhenItEnds()
        AddTrack(1, 440)
        AddTrack(3, 440)
        Dim window As Main = OpenMain()
        Dim tracks As Track() = Rows(window)
        tracks(0).CmdCont.PerformClick()
        ' With tracks of 1 s and 3 s, the first runs out by the stub's clock after about a second,
        ' and the second row must then show Stop.
        WaitFor(Function() tracks(0).CmdCont.Text = "Stop")
        Assert.Equal(Bass.PlayingMode.Playing, Bass.BASS_ChannelIsActive(PlayCdStream))
        WaitFor(Function() tracks(1).CmdCont.Text = "Stop")
        Assert.Equal("Play", tracks(0).CmdCont.Text)
        Assert.Equal(1, GlobalTrack)
        tracks(1).CmdCont.PerformClick()
        Assert.Equal("Play", tracks(1).CmdCont.Text)
        Assert.Equal(Bass.PlayingMode.Stopped, Bass.BASS_ChannelIsActive(PlayCdStream))
        Assert.False(shouldbeplaying)
    End Sub

End Class
