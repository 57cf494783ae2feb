''' <summary>
''' Checks IniReader against a fresh temporary file for each test, which Dispose deletes. The tests
''' cover case-blind names shared by two readers, defaults for missing or unparsable values, and
''' writes that leave other sections and keys alone.
''' </summary>
Public Class IniReaderTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID name per test instance keeps tests from sharing a file.
    ''' </summary>
    Private ReadOnly FileName As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".ini")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub NamesCompareWithoutCaseAndTwoReadersShareOneFile()
        Dim first As New IniReader(FileName)
        Dim second As New IniReader(FileName)
        first.Write("GENERAL", "wmarate", 4)
        Assert.Equal(4, second.ReadInteger("General", "WMARATE", 0))
        second.Write("general", "WmaRate", 7)
        Assert.Equal(7, first.ReadInteger("GENERAL", "wmarate", 0))
        ' Writing the same key in other case overwrites its line rather than adding one.
        Assert.Single(File.ReadAllLines(FileName), Function(line) line.ToLower.StartsWith("wmarate"))
    End Sub

    <Fact>
    Public Sub MissingOrUnreadableValuesGiveTheDefault()
        Dim ini As New IniReader(FileName)
        Assert.Equal("none", ini.ReadString("GENERAL", "Path", "none"))
        ini.Write("GENERAL", "Format", "MP3")
        ini.Write("GENERAL", "Norm", True.ToString)
        Assert.Equal(5, ini.ReadInteger("GENERAL", "Format", 5))
        Assert.Equal(5, ini.ReadInteger("GENERAL", "Rate", 5))
        Assert.Equal(5, ini.ReadInteger("OTHER", "Format", 5))
        Assert.True(ini.ReadBoolean("GENERAL", "Norm", False))
        ' "MP3" is no Boolean, so the default True comes back.
        Assert.True(ini.ReadBoolean("GENERAL", "Format", True))
    End Sub

    <Fact>
    Public Sub WriteKeepsTheOtherSectionsAndKeys()
        File.WriteAllLines(FileName, {"[GENERAL]", "Path=/music", "Drive=1", "", "[OTHER]", "Drive=2"})
        Dim ini As New IniReader(FileName)
        ini.Write("GENERAL", "Drive", 0)
        ini.Write("GENERAL", "Format", 3)
        ' NEW does not exist yet, so it is appended after OTHER.
        ini.Write("NEW", "Drive", 5)
        Assert.Equal("/music", ini.ReadString("GENERAL", "Path", ""))
        Assert.Equal(0, ini.ReadInteger("GENERAL", "Drive", -1))
        Assert.Equal(3, ini.ReadInteger("GENERAL", "Format", -1))
        Assert.Equal(2, ini.ReadInteger("OTHER", "Drive", -1))
        Assert.Equal(5, ini.ReadInteger("NEW", "Drive", -1))
    End Sub

End Class
