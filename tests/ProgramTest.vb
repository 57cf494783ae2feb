<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's windows in the test: a disc folder for the CD drive stand-in, a freedb
''' database, an output folder and a fresh settings.ini in the program's folder.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected ReadOnly Work As String = Path.Combine(Path.GetTempPath, "pelmefen-test-" & Guid.NewGuid.ToString("N"))
    Protected ReadOnly Disc As String = Path.Combine(Work, "disc")
    Protected ReadOnly Database As String = Path.Combine(Work, "freedb")
    Protected ReadOnly Output As String = Path.Combine(Work, "out")
    Protected ReadOnly Ini As String = Path.Combine(Application.StartupPath, "settings.ini")
    Protected ReadOnly Messages As New List(Of String)
    Private ReadOnly Timers As New List(Of Timer)
    Private ReadOnly Forms As New List(Of Form)

    Protected Sub New()
        Directory.CreateDirectory(Disc)
        Directory.CreateDirectory(Database)
        Directory.CreateDirectory(Output)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "genre.txt"), Path.Combine(Application.StartupPath, "genre.txt"), True)
        File.WriteAllText(Ini, "[GENERAL]" & vbLf & "Path=" & Output & vbLf)
        Environment.SetEnvironmentVariable("STUB_CD_DISC", Disc)
        Environment.SetEnvironmentVariable("STUB_FREEDB_DB", Database)
        ' Message boxes are read and answered with OK.
        Answer("MessageBoxForm", Sub(box)
                                     Messages.Add(CStr(box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                                     Click(box, "OK")
                                 End Sub, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t As Timer In Timers
            t.Dispose()
        Next
        For Each f As Form In Forms
            If Not f.IsDisposed Then f.Close()
        Next
        File.Delete(Ini)
        Directory.Delete(Work, True)
    End Sub

    ' A track a tone: seconds long at frequency Hz, written by sox.
    Protected Sub AddTrack(ByVal seconds As Double, ByVal frequency As Integer)
        Dim name As String = Path.Combine(Disc, "track" & (Directory.GetFiles(Disc).Length + 1).ToString("00") & ".wav")
        Run("sox", "-n -r 44100 -c 2 -b 16 """ & name & """ synth " & seconds & " sine " & frequency & " vol 0.5")
    End Sub

    ' A disc file in the freedb database, in xmcd form, under the disc id of the disc in the drive.
    Protected Sub AddDiscEntry(ByVal category As String, ByVal ParamArray lines As String())
        Dim discId As String = Split(Bass.BASS_CD_GetID(0, Bass.BASSCDID.BASS_CDID_CDDB))(0)
        Directory.CreateDirectory(Path.Combine(Database, category))
        File.WriteAllLines(Path.Combine(Database, category, discId), lines)
    End Sub

    Protected Sub Setting(ByVal key As String, ByVal value As Object)
        Call New IniReader(Ini).Write("GENERAL", key, value)
    End Sub

    ' Opens the main window and waits until the drive timer has read the disc.
    Protected Function OpenMain() As Main
        Dim window As New Main
        Forms.Add(window)
        window.Show()
        WaitFor(Function() window.DropDevice.SelectedIndex >= 0 AndAlso Not window.PanelStatus.Visible)
        Return window
    End Function

    Protected Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            Assert.True(Now < until, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' Runs action on the next modal window of that type once it opens, or on each with always.
    Protected Sub Answer(ByVal typeName As String, ByVal action As Action(Of Form), Optional ByVal always As Boolean = False)
        Dim answered As New List(Of Form)
        Dim check As New Timer With {.Interval = 100}
        AddHandler check.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
                                       If f.GetType.Name = typeName AndAlso f.Modal AndAlso Not answered.Contains(f) Then
                                           answered.Add(f)
                                           check.Enabled = always
                                           action(f)
                                       End If
                                   Next
                               End Sub
        Timers.Add(check)
        check.Start()
    End Sub

    ' Raises a control's event as the user's action does, through its On... method.
    Protected Shared Sub Raise(ByVal control As Control, ByVal name As String, ByVal args As EventArgs)
        control.GetType.GetMethod("On" & name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {args.GetType}, Nothing).Invoke(control, {args})
    End Sub

    Protected Shared Sub Click(ByVal window As Control, ByVal text As String)
        For Each button As Button In window.Controls.OfType(Of Button)()
            If button.Text = text Then button.PerformClick()
        Next
    End Sub

    Protected Shared Function Run(ByVal program As String, ByVal arguments As String) As String
        Dim start As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(start)
            Dim text As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
            Return text
        End Using
    End Function

    ' The file's audio as 16-bit stereo PCM at 44.1 kHz, decoded by ffmpeg.
    Protected Shared Function DecodePcm(ByVal file As String) As Byte()
        Dim raw As String = file & ".raw"
        Run("ffmpeg", "-v error -y -i """ & file & """ -f s16le -ar 44100 -ac 2 """ & raw & """")
        DecodePcm = IO.File.ReadAllBytes(raw)
        IO.File.Delete(raw)
    End Function

    ' The tone's frequency, from the left channel's rises from below -2000 to above 2000.
    Protected Shared Function ToneFrequency(ByVal file As String) As Double
        Dim pcm As Byte() = DecodePcm(file)
        Dim crossings As Integer
        Dim low As Boolean
        For i As Integer = 0 To pcm.Length - 4 Step 4
            Dim sample As Short = BitConverter.ToInt16(pcm, i)
            If low AndAlso sample > 2000 Then crossings += 1
            low = (low AndAlso sample <= 2000) OrElse sample < -2000
        Next
        Return crossings / (pcm.Length / 4 / 44100)
    End Function

    ' The file's tags, names in lower case, as ffprobe reads them.
    Protected Shared Function Tags(ByVal file As String) As Dictionary(Of String, String)
        Dim found As New Dictionary(Of String, String)
        For Each line As String In Split(Run("ffprobe", "-v error -show_entries format_tags:stream_tags -of default=nw=1 """ & file & """"), vbLf)
            If line.StartsWith("TAG:") Then found(LCase(line.Substring(4, line.IndexOf("="c) - 4))) = line.Substring(line.IndexOf("="c) + 1)
        Next
        Return found
    End Function

    ' The PCM data of a WAV file.
    Protected Shared Function WavData(ByVal file As String) As Byte()
        Dim bytes As Byte() = IO.File.ReadAllBytes(file)
        Dim at As Integer = 12
        Do Until Text.Encoding.ASCII.GetString(bytes, at, 4) = "data"
            at += 8 + BitConverter.ToInt32(bytes, at + 4)
        Loop
        Return bytes.Skip(at + 8).Take(BitConverter.ToInt32(bytes, at + 4)).ToArray
    End Function

End Class
