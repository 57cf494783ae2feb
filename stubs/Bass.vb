' Stand-in for the BASS audio library with its CD, WMA and encoder add-ons (native Windows DLLs),
' and for the CD drive and sound card that they drive. There is one drive; its disc is the folder
' named by the environment variable STUB_CD_DISC, one WAV file (44.1 kHz, 16-bit, stereo PCM) a
' track, in name order. No such folder, or no tracks in it: the door is open. Playing makes no
' sound: a played stream runs for the track's length by the clock. The encoders hand on to
' Debian's programs: the command line given (lame, oggenc) and ffmpeg's wmav2 for WMA.
Imports System.Runtime.CompilerServices

Public Class Bass

    Public Const BASS_SAMPLE_8BITS As Integer = 1
    Private Const BASS_STREAM_DECODE As Integer = &H200000
    Private Const FrameBytes As Integer = 2352
    Private Const FramesPerSecond As Integer = 75
    Private Const LeadInFrames As Integer = 150

    Public Enum Bass_Device
        Device_Default = 0
    End Enum

    Public Enum PlayingMode
        Stopped = 0
        Playing = 1
    End Enum

    Public Enum BASSCDID
        BASS_CDID_CDDB = 2
    End Enum

    Public Enum BASSCDDOOR
        BASS_CD_DOOR_LOCK = 2
        BASS_CD_DOOR_UNLOCK = 3
    End Enum

    Public Structure BASS_CHANNELINFO
        Public freq As Integer
        Public chan As Integer
        Public flags As Integer
    End Structure

    ' A disc stream, or a WMA file being written.
    Private Class Channel
        Public Info As BASS_CHANNELINFO
        Public Data As Stream
        Public Length As Long
        Public Position As Long
        Public Decode As Boolean
        Public PlayStart As Date?
        Public Encoder As Process
        Public EncoderArguments As String
        Public Target As String

        Public Function BlockAlign() As Short
            Return CShort(Info.chan * If(Info.flags And BASS_SAMPLE_8BITS, 1, 2))
        End Function
    End Class

    Private Shared ReadOnly Channels As New Dictionary(Of Integer, Channel)
    Private Shared LastHandle As Integer

    ''' <summary>
    ''' Always returns True and ignores every argument. The real BASS_Init sets up the output device
    ''' and returns False when it can't.
    ''' </summary>
    Public Shared Function BASS_Init(ByVal device As Integer, ByVal freq As Integer, ByVal flags As Bass_Device, ByVal win As Integer, ByVal clsid As Integer) As Boolean
        Return True
    End Function

    Private Shared Function TrackFiles() As String()
        Dim disc As String = Environment.GetEnvironmentVariable("STUB_CD_DISC")
        If String.IsNullOrEmpty(disc) OrElse Not Directory.Exists(disc) Then Return New String() {}
        Dim files As String() = Directory.GetFiles(disc, "*.wav")
        Array.Sort(files, StringComparer.Ordinal)
        Return files
    End Function

    ' Opens a track's WAV file at the start of its PCM data.
    Private Shared Function OpenTrack(ByVal track As Integer, ByRef info As BASS_CHANNELINFO, ByRef length As Long) As FileStream
        Dim file As New FileStream(TrackFiles()(track), FileMode.Open, FileAccess.Read)
        Dim reader As New BinaryReader(file)
        file.Position = 12
        Do
            Dim id As String = Text.Encoding.ASCII.GetString(reader.ReadBytes(4))
            Dim size As Integer = reader.ReadInt32()
            Dim chunkEnd As Long = file.Position + size + (size And 1)
            If id = "data" Then
                length = size
                Return file
            ElseIf id = "fmt " Then
                reader.ReadInt16()
                info.chan = reader.ReadInt16()
                info.freq = reader.ReadInt32()
                file.Position += 6
                info.flags = If(reader.ReadInt16() = 8, BASS_SAMPLE_8BITS, 0)
            End If
            file.Position = chunkEnd
        Loop
    End Function

    Public Shared Function BASS_CD_GetDriveDescription(ByVal drive As Integer) As String
        ' Gives a fixed name for drive 0 and "" for any other, not a name read from the drive.
        Return If(drive = 0, "STUB_CD-ROM", "")
    End Function

    Public Shared Function BASS_CD_GetDriveLetter(ByVal drive As Integer) As Integer
        Return If(drive = 0, 3, -1)
    End Function

    Public Shared Function BASS_CD_DoorIsOpen(ByVal drive As Integer) As Integer
        Return If(BASS_CD_GetTracks(drive) < 1, 1, 0)
    End Function

    Public Shared Function BASS_CD_IsReady(ByVal drive As Integer) As Integer
        Return If(BASS_CD_GetTracks(drive) < 1, 0, 1)
    End Function

    ''' <summary>
    ''' Ignores action and moves nothing; it only reports True for drive 0. The real call opens,
    ''' closes, locks or unlocks the door.
    ''' </summary>
    Public Shared Function BASS_CD_Door(ByVal drive As Integer, ByVal action As BASSCDDOOR) As Boolean
        Return drive = 0
    End Function

    Public Shared Function BASS_CD_GetTracks(ByVal drive As Integer) As Integer
        Return If(drive = 0, TrackFiles().Length, -1)
    End Function

    Public Shared Function BASS_CD_GetTrackLength(ByVal drive As Integer, ByVal track As Integer) As Long
        If track < 0 OrElse track >= BASS_CD_GetTracks(drive) Then Return -1
        Dim info As BASS_CHANNELINFO
        Dim length As Long
        OpenTrack(track, info, length).Close()
        Return length
    End Function

    ' The CDDB query: disc id, track count, each track's start frame and the disc's length in
    ' seconds.
    Public Shared Function BASS_CD_GetID(ByVal drive As Integer, ByVal id As BASSCDID) As String
        Dim tracks As Integer = BASS_CD_GetTracks(drive)
        If tracks < 1 Then Return Nothing
        Dim offsets(tracks) As Integer
        offsets(0) = LeadInFrames
        Dim digitSum As Integer
        Dim query As String = ""
        For track As Integer = 0 To tracks - 1
            offsets(track + 1) = offsets(track) + CInt(BASS_CD_GetTrackLength(drive, track) \ FrameBytes)
            For Each digit As Char In (offsets(track) \ FramesPerSecond).ToString
                digitSum += AscW(digit) - AscW("0"c)
            Next
            query &= " " & offsets(track)
        Next
        Dim seconds As Integer = offsets(tracks) \ FramesPerSecond - offsets(0) \ FramesPerSecond
        Dim discId As Integer = ((digitSum Mod 255) << 24) Or (seconds << 8) Or tracks
        Return discId.ToString("x8") & " " & tracks & query & " " & (offsets(tracks) \ FramesPerSecond)
    End Function

    ' Tracks count from 0; with BASS_STREAM_DECODE the stream is read, else it is played.
    Public Shared Function BASS_CD_StreamCreate(ByVal drive As Integer, ByVal track As Integer, ByVal flags As Integer) As Integer
        If track < 0 OrElse track >= BASS_CD_GetTracks(drive) Then Return 0
        Dim stream As New Channel With {.Decode = (flags And BASS_STREAM_DECODE) <> 0}
        stream.Data = OpenTrack(track, stream.Info, stream.Length)
        Return Add(stream)
    End Function

    Private Shared Function Add(ByVal channel As Channel) As Integer
        LastHandle += 1
        Channels(LastHandle) = channel
        Return LastHandle
    End Function

    ''' <summary>
    ''' restart is ignored: each call starts the clock again for the whole track, so playing after a
    ''' stop starts over. The real BASS with restart off resumes at the stopped position.
    ''' </summary>
    Public Shared Function BASS_ChannelPlay(ByVal handle As Integer, ByVal restart As Integer) As Boolean
        If Not Channels.ContainsKey(handle) Then Return False
        Channels(handle).PlayStart = Date.Now
        Return True
    End Function

    Public Shared Function BASS_ChannelStop(ByVal handle As Integer) As Boolean
        If Not Channels.ContainsKey(handle) Then Return False
        Channels(handle).PlayStart = Nothing
        Return True
    End Function

    Public Shared Function BASS_StreamFree(ByVal handle As Integer) As Boolean
        If Not Channels.ContainsKey(handle) Then Return False
        Channels(handle).Data.Close()
        Channels.Remove(handle)
        Return True
    End Function

    Public Shared Function BASS_ChannelIsActive(ByVal handle As Integer) As PlayingMode
        If Not Channels.ContainsKey(handle) Then Return PlayingMode.Stopped
        Dim stream As Channel = Channels(handle)
        If stream.Decode Then
            Return If(stream.Position < stream.Length, PlayingMode.Playing, PlayingMode.Stopped)
        End If
        If stream.PlayStart.HasValue AndAlso (Date.Now - stream.PlayStart.Value).TotalSeconds < stream.Length / (stream.Info.freq * stream.BlockAlign) Then
            Return PlayingMode.Playing
        End If
        Return PlayingMode.Stopped
    End Function

    ' Copies up to length bytes of PCM into the array whose first element is buffer.
    Public Shared Function BASS_ChannelGetData(ByVal handle As Integer, ByRef buffer As Byte, ByVal length As Integer) As Integer
        ' An unknown handle throws KeyNotFoundException here and in the calls below that index
        ' Channels. The real BASS returns an error value instead.
        Dim stream As Channel = Channels(handle)
        Dim data(CInt(Math.Min(length, stream.Length - stream.Position)) - 1) As Byte
        Dim count As Integer = stream.Data.Read(data, 0, data.Length)
        If count > 0 Then Unsafe.CopyBlock(buffer, data(0), CUInt(count))
        stream.Position += count
        Return count
    End Function

    Public Shared Function BASS_ChannelGetPosition(ByVal handle As Integer) As Long
        Return Channels(handle).Position
    End Function

    Public Shared Function BASS_ChannelGetInfo(ByVal handle As Integer, ByRef info As BASS_CHANNELINFO) As Boolean
        info = Channels(handle).Info
        Return True
    End Function

    Public Shared Function BASS_ChannelGetAttributes(ByVal handle As Integer, ByRef freq As Integer, ByRef volume As Integer, ByRef pan As Integer) As Boolean
        ' Only freq is set; volume and pan keep whatever the caller passed. The real call fills
        ' all three.
        freq = Channels(handle).Info.freq
        Return True
    End Function

    ' Starts a Windows command-line encoder that reads a WAV stream on its standard input, and
    ' sends it the header.
    Public Shared Function BASS_Encode_Start(ByVal handle As Integer, ByVal commandLine As String, ByVal flags As Integer, ByVal proc As Integer, ByVal user As Integer) As Integer
        ' flags, proc and user are ignored, and a WAV header is always sent. The encoder gets only
        ' what BASS_Encode_Write hands it, because BASS_ChannelGetData here does not feed it as
        ' the real library does.
        Dim stream As Channel = Channels(handle)
        Dim words As List(Of String) = SplitCommandLine(commandLine.Replace("\"c, "/"c))
        Dim arguments As String = ""
        For i As Integer = 1 To words.Count - 1
            arguments &= " " & Quote(words(i))
        Next
        stream.Encoder = StartEncoder(words(0), arguments)
        Dim header As New MemoryStream
        Dim writer As New BinaryWriter(header)
        writer.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
        writer.Write(CInt(stream.Length + 36))
        writer.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
        writer.Write(16)
        writer.Write(1S)
        writer.Write(CShort(stream.Info.chan))
        writer.Write(stream.Info.freq)
        writer.Write(stream.Info.freq * stream.BlockAlign)
        writer.Write(stream.BlockAlign)
        writer.Write(CShort(If(stream.Info.flags And BASS_SAMPLE_8BITS, 8, 16)))
        writer.Write(Text.Encoding.ASCII.GetBytes("data"))
        writer.Write(CInt(stream.Length))
        stream.Encoder.StandardInput.BaseStream.Write(header.ToArray, 0, CInt(header.Length))
        Return handle
    End Function

    Public Shared Function BASS_Encode_Write(ByVal handle As Integer, ByRef buffer As Byte, ByVal length As Integer) As Boolean
        Return WriteEncoder(Channels(handle), buffer, length)
    End Function

    Public Shared Function BASS_Encode_Stop(ByVal handle As Integer) As Boolean
        Return StopEncoder(Channels(handle))
    End Function

    ' Opens a WMA file: ffmpeg's wmav2 encoder at that bit rate, started once the tags are set.
    Public Shared Function BASS_WMA_EncodeOpenFile(ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal bitrate As Integer, ByVal file As String) As Integer
        Dim encoder As New Channel With {.Data = Stream.Null, .Target = file.Replace("\"c, "/"c)}
        encoder.EncoderArguments = "-y -loglevel error -f s16le -ar " & freq & " -ac " & chans & " -i - -c:a wmav2 -b:a " & bitrate
        Return Add(encoder)
    End Function

    ' Sets a tag of the file; an empty name ends the tags and starts the encoder.
    Public Shared Function BASS_WMA_EncodeSetTag(ByVal handle As Integer, ByVal name As String, ByVal value As String) As Boolean
        Dim encoder As Channel = Channels(handle)
        If name = "" Then
            encoder.Encoder = StartEncoder("ffmpeg", encoder.EncoderArguments & " -f asf " & Quote(encoder.Target))
        Else
            encoder.EncoderArguments &= " -metadata " & Quote(name & "=" & value)
        End If
        Return True
    End Function

    Public Shared Function BASS_WMA_EncodeWrite(ByVal handle As Integer, ByRef buffer As Byte, ByVal length As Integer) As Boolean
        Return WriteEncoder(Channels(handle), buffer, length)
    End Function

    Public Shared Sub BASS_WMA_EncodeClose(ByVal handle As Integer)
        StopEncoder(Channels(handle))
        BASS_StreamFree(handle)
    End Sub

    Private Shared Function StartEncoder(ByVal program As String, ByVal arguments As String) As Process
        Return Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardInput = True})
    End Function

    Private Shared Function WriteEncoder(ByVal channel As Channel, ByRef buffer As Byte, ByVal length As Integer) As Boolean
        If length < 1 Then Return True
        Dim data(length - 1) As Byte
        Unsafe.CopyBlock(data(0), buffer, CUInt(length))
        channel.Encoder.StandardInput.BaseStream.Write(data, 0, length)
        Return True
    End Function

    ' Closes the encoder's input and waits for it to finish.
    Private Shared Function StopEncoder(ByVal channel As Channel) As Boolean
        If channel.Encoder Is Nothing Then Return False
        channel.Encoder.StandardInput.Close()
        channel.Encoder.WaitForExit()
        channel.Encoder = Nothing
        Return True
    End Function

    ' One argument for Mono's process start, which reads its arguments as a POSIX shell does.
    Private Shared Function Quote(ByVal word As String) As String
        Return "'" & word.Replace("'", "'\''") & "'"
    End Function

    ' Splits a Windows command line: spaces part the words outside quotes, and "" inside quotes
    ' stands for one quote.
    Private Shared Function SplitCommandLine(ByVal line As String) As List(Of String)
        Dim words As New List(Of String)
        Dim word As New Text.StringBuilder
        Dim quoted, started As Boolean
        For i As Integer = 0 To line.Length - 1
            Dim c As Char = line(i)
            If c = """"c AndAlso quoted AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                word.Append(c)
                i += 1
            ElseIf c = """"c Then
                quoted = Not quoted
                started = True
            ElseIf c = " "c AndAlso Not quoted Then
                If started Then words.Add(word.ToString)
                word.Clear()
                started = False
            Else
                word.Append(c)
                started = True
            End If
        Next
        If started Then words.Add(word.ToString)
        Return words
    End Function

End Class
