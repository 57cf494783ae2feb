''' <summary>
''' Rips a made-up disc end to end through the main window and checks the files that come out. Each
''' test writes sine-tone tracks and often a freedb entry, sets the format and encoder settings in
''' settings.ini, opens the main window and clicks rip. The checks decode the output with ffmpeg or
''' ffprobe and compare the tone frequency, the tags, the bit rate or, for WAV and FLAC, the exact
''' PCM of the source track. The rip and its closing message box finish before PerformClick returns,
''' so each check runs right after the click.
''' </summary>
Public Class RipTests
    Inherits ProgramTest

    ' Rips a disc of a 440 Hz and a 660 Hz track, known to the database, in that format.
    Private Function RipAlbum(ByVal format As String) As Main
        AddTrack(2, 440)
        AddTrack(2, 660)
        AddDiscEntry("rock", "DTITLE=The Band / First Album", "DYEAR=1999", "DGENRE=Rock", "TTITLE0=Opening", "TTITLE1=It's ""Closer""")
        ' The stored index is the format's place in this list, so MP3 is 0 and WAV is 4, matching
        ' Format=4 in the file-name test.
        Setting("Format", Array.IndexOf({"MP3", "OGG", "WMA", "FLAC", "WAV"}, format))
        Dim window As Main = OpenMain()
        window.cmdrip.PerformClick()
        Assert.StartsWith("Ripping Complete.", Messages.Last)
        Return window
    End Function

    ''' <summary>
    ''' The entry's artist and album become folders under the output path, and each track lands in
    ''' the album folder.
    ''' </summary>
    Private Function Ripped(ByVal name As String) As String
        Return Path.Combine(Output, "The Band", "First Album", name)
    End Function

    Private Shared Sub AssertTags(ByVal file As String, ByVal ParamArray expected As String())
        Dim found As Dictionary(Of String, String) = Tags(file)
        ' Expected holds name and value pairs. Names must be lower case, because Tags lowercases
        ' them, and a missing tag fails on the dictionary lookup.
        For i As Integer = 0 To expected.Length - 1 Step 2
            Assert.Equal(expected(i + 1), found(expected(i)))
        Next
    End Sub

    Private Shared Sub AssertTone(ByVal file As String, ByVal frequency As Integer)
        ' Allows 3 percent either way, so for 440 Hz the result must fall between 426.8 and 453.2.
        Assert.InRange(ToneFrequency(file), frequency * 0.97, frequency * 1.03)
    End Sub

    <Fact>
    Public Sub WavRipHoldsTheTracksPcmUnderARightHeader()
        RipAlbum("WAV")
        Dim file As String = Ripped("02-It's -Closer-.wav")
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        ' Max picks the last name in order, track02.wav, which is the 660 Hz track that became
        ' 02-It's -Closer-.wav.
        Dim pcm As Byte() = WavData(Directory.GetFiles(Disc).Max)
        Assert.Equal(pcm, WavData(file))
        ' A 2-second track has 352800 PCM bytes, so the file must be 352844 bytes with a RIFF size
        ' of 352836, leaving nothing beyond the 44-byte header.
        Assert.Equal(44 + pcm.Length, bytes.Length)
        Assert.Equal(pcm.Length + 36, BitConverter.ToInt32(bytes, 4))
        ' The header must show PCM format 1, two channels and 16 bits, and a byte rate of 44100 ×
        ' 2 × 2 = 176400.
        Assert.Equal({1, 2, 16}, {BitConverter.ToInt16(bytes, 20), BitConverter.ToInt16(bytes, 22), BitConverter.ToInt16(bytes, 34)})
        Assert.Equal({44100, 176400}, {BitConverter.ToInt32(bytes, 24), BitConverter.ToInt32(bytes, 28)})
    End Sub

    <Fact>
    Public Sub Mp3RipAtAConstantRateCarriesTheTone()
        Setting("VBR", False)
        ' With VBR off, mp3rate 8 must give 128 kb/s, the same rate the settings dialog shows for
        ' that position.
        Setting("mp3rate", 8)
        RipAlbum("MP3")
        Dim file As String = Ripped("02-It's -Closer-.mp3")
        AssertTone(file, 660)
        AssertTags(file, "title", "It's ""Closer""", "artist", "The Band", "album", "First Album", "track", "02", "genre", "Rock", "date", "1999")
        Assert.Contains("bit_rate=128000", Run("ffprobe", "-v error -show_entries stream=bit_rate """ & file & """"))
    End Sub

    <Fact>
    Public Sub Mp3RipAtAnAverageRateTagsAnUnknownGenreOther()
        Setting("mp3rate", 0)
        Dim window As Main = RipAlbum("MP3")
        AssertTone(Ripped("01-Opening.mp3"), 440)
        ' The same window rips again with a genre the MP3 tag must record as Other.
        window.TxtGenre.Text = "Chiptune"
        window.cmdrip.PerformClick()
        AssertTags(Ripped("01-Opening.mp3"), "genre", "Other")
        ' At an average rate, the 2-second tone must stay under 20000 bytes.
        Assert.InRange(New FileInfo(Ripped("01-Opening.mp3")).Length, 1, 20000)
    End Sub

    <Fact>
    Public Sub OggRipAtTheSetQualityCarriesTheTone()
        Setting("oggquality", 10)
        RipAlbum("OGG")
        Dim file As String = Ripped("01-Opening.ogg")
        AssertTone(file, 440)
        AssertTags(file, "title", "Opening", "artist", "The Band", "album", "First Album", "track", "01", "genre", "Rock", "date", "1999")
        Assert.Contains("bit_rate=499821", Run("ffprobe", "-v error -show_entries stream=bit_rate """ & file & """"))
    End Sub

    <Fact>
    Public Sub WmaRipAtTheSetRateCarriesTheTone()
        Setting("wmarate", 3)
        RipAlbum("WMA")
        Dim file As String = Ripped("02-It's -Closer-.wma")
        AssertTone(file, 660)
        AssertTags(file, "title", "It's ""Closer""", "artist", "The Band", "album", "First Album", "track", "02", "genre", "Rock", "wm/year", "1999")
        Assert.Contains("bit_rate=80000", Run("ffprobe", "-v error -show_entries stream=bit_rate """ & file & """"))
    End Sub

    <Fact>
    Public Sub FlacRipHoldsTheTracksPcmAndEnds()
        RipAlbum("FLAC")
        Dim file As String = Ripped("02-It's -Closer-.flac")
        Assert.Equal(WavData(Directory.GetFiles(Disc).Max), DecodePcm(file))
        ' FLAC must carry the title with single quotes, where the other formats keep the double
        ' quotes.
        AssertTags(file, "title", "It's 'Closer'", "artist", "The Band", "album", "First Album", "track", "02", "genre", "Rock", "year", "1999")
        Assert.False(IO.File.Exists(Path.Combine(Application.StartupPath, "runit.bat")))
    End Sub

    <Fact>
    Public Sub NormalizationAppliesAlbumGainToTheMp3s()
        ' A first rip without normalization gives the reference file.
        RipAlbum("MP3")
        Dim plain As Byte() = IO.File.ReadAllBytes(Ripped("01-Opening.mp3"))
        Setting("Norm", True)
        Messages.Clear()
        ' A second main window rips the same disc again, and Single allows only the completion
        ' message.
        OpenMain().cmdrip.PerformClick()
        Assert.StartsWith("Ripping Complete.", Messages.Single)
        Dim normalized As Byte() = IO.File.ReadAllBytes(Ripped("01-Opening.mp3"))
        ' Normalization must change the file's bytes but not its size.
        Assert.Equal(plain.Length, normalized.Length)
        Assert.NotEqual(plain, normalized)
    End Sub

    <Fact>
    Public Sub CancelStopsTheRip()
        AddTrack(30, 440)
        AddTrack(30, 440)
        Dim window As Main = OpenMain()
        ' This timer is not in the base class's list, so it is disposed here. It clicks cancel as
        ' soon as the button shows during the rip.
        Dim cancel As New Timer With {.Interval = 50, .Enabled = True}
        AddHandler cancel.Tick, Sub() If window.CmdCancel.Visible Then window.CmdCancel.PerformClick()
        window.cmdrip.PerformClick()
        cancel.Dispose()
        ' A cancelled rip must show no message box, clear the cancel flag and leave the rip button
        ' enabled.
        Assert.Empty(Messages)
        Assert.False(IO.File.Exists(Path.Combine(Output, "02-Track_2.mp3")))
        Assert.False(DoCancel)
        Assert.True(window.cmdrip.Enabled)
    End Sub

    <Fact>
    Public Sub FileNamesFollowThePatternWithoutLeadingZeros()
        AddTrack(1, 440)
        AddDiscEntry("misc", "DTITLE=AC/DC? / Live: Here", "TTITLE0=Song")
        Setting("Format", 4)
        Setting("LeadingZeros", False)
        ' The spaces inside the brackets, a slash and a doubled backslash must all still yield
        ' separate artist and album folders.
        Setting("FolderFormat", "< artist >/<album>\\<number>-<title>")
        Dim window As Main = OpenMain()
        ' With the only track's title cleared, the file name must fall back to Track_1.
        window.PanelTracks.Controls.Cast(Of Track).Single.Title.Text = ""
        window.cmdrip.PerformClick()
        ' The slash and question mark in AC/DC? and the colon in Live: Here must each become a
        ' dash, and the number must have no leading zero.
        Assert.True(IO.File.Exists(Path.Combine(Output, "AC-DC-", "Live- Here", "1-Track_1.wav")))
    End Sub

End Class
