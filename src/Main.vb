Imports Freedb
Imports System.IO

''' <summary>
''' Main window of the ripper. A timer watches the selected drive and loads the disc's tracks and
''' freedb metadata into Track controls; a button rips the checked tracks in the chosen format into
''' a folder pattern. The window is dragged by its own background.
''' </summary>
Public Class Main

    ''' <summary>
    ''' Runs only the designer setup; drive scanning, BASS and settings all wait for the Load event.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Per-track values collected in GetCD before the Track controls are built; the array holding
    ''' them is used from index 1, so index 0 stays empty.
    ''' </summary>
    Private Structure trackdetail
        Dim title As String
        Dim number As String
        Dim playtime As String
        Dim tracksize As String
        ''' <summary>
        ''' Raw track length in bytes as reported by BASS; it is copied into each Track control's
        ''' LngLength, where ripping uses it as the denominator for progress.
        ''' </summary>
        Dim intlength As Long
    End Structure

    ''' <summary>
    ''' First 12 bytes of the WAV file written by RipCD through FilePut, which writes the three
    ''' Integer fields in order; riffBlockSize starts at zero and is patched once the data length is
    ''' known.
    ''' </summary>
    Private Structure WAVEHEADER_RIFF
        Dim RIFF As Integer
        Dim riffBlockSize As Integer
        Dim riffBlockType As Integer
    End Structure

    ''' <summary>
    ''' Eight-byte block written just before the samples; dataBlockSize is zero at first and is
    ''' patched after the last chunk.
    ''' </summary>
    Private Structure WAVEHEADER_data
        Dim dataBlockType As Integer
        Dim dataBlockSize As Integer
    End Structure

    ''' <summary>
    ''' Format block of 24 bytes: two 4-byte block fields, then the format fields in order. Together
    ''' with the two headers around it the WAV header totals 44 bytes, so the samples start at byte
    ''' offset 44.
    ''' </summary>
    Private Structure WAVEFORMAT
        Dim wfBlockType As Integer
        Dim wfBlockSize As Integer
        Dim wFormatTag As Short
        Dim nChannels As Short
        Dim nSamplesPerSec As Integer
        Dim nAvgBytesPerSec As Integer
        Dim nBlockAlign As Short
        Dim wBitsPerSample As Short
    End Structure

    ''' <summary>
    ''' Graphics that draws on the PicProg bitmap; RipCD creates it before any progress update, and
    ''' UpdateProgress disposes it and makes a new one for each new bitmap.
    ''' </summary>
    Private pg As Graphics
    ''' <summary>
    ''' Whole text of genre.txt, searched as a single string when the MP3 genre tag is chosen.
    ''' </summary>
    Private Genres As String
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal hMem As Long)
    Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" ( _
       ByVal lpString1 As String, _
       ByVal lpString2 As String) As Long
    Private Declare Function SHBrowseForFolder Lib "shell32" ( _
       ByRef lpbi As BrowseInfo) As Long
    Private Declare Function SHGetPathFromIDList Lib "shell32" ( _
       ByVal pidList As Long, _
       ByVal lpBuffer As String) As Long
    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" ( _
       ByVal lpBuffer As String, _
       ByVal nSize As Long) As Long
    Private Structure BrowseInfo
        'used by BROWSEINFO structure.
        Public hWndOwner As Long
        Public pIDLRoot As Long
        Public pszDisplayName As Long
        Public lpszTitle As Long
        Public ulFlags As Long
        Public lpfnCallback As Long
        Public lParam As Long
        Public iImage As Long
    End Structure
    Public Const BIF_RETURNONLYFSDIRS As Integer = 1
    'maximum length returned by API function
    Public Const MAX_PATH As Integer = 260
    <VBFixedString(MAX_PATH)> _
       Public strFolder As String

    ''' <summary>
    ''' Screen cursor position at the last drag step; -1 until the first mouse press.
    ''' </summary>
    Private oldmouseposx As Integer = -1
    Private oldmouseposy As Integer = -1
    ''' <summary>
    ''' 0 means the tray is closed and ready, 1 the door is open, 2 the drive is not ready; the
    ''' timer tick sets it. DriveStatusOld starts at -1, so the first tick always differs and loads
    ''' the disc.
    ''' </summary>
    Private DriveStatus As Integer = 0
    Private DriveStatusOld As Integer = -1
    ''' <summary>
    ''' BASS drive numbers kept in the same order as the DropDevice items, so a combo index maps to
    ''' the drive to open.
    ''' </summary>
    Private Drives As New System.Collections.ArrayList

    ''' <summary>
    ''' Set once the drive scan has filled DropDevice; the scan runs only while this is False.
    ''' </summary>
    Private GotDrives As Boolean = False
    ''' <summary>
    ''' settings.ini beside the executable, created as a field so Load can already read it.
    ''' </summary>
    Dim ini As IniReader = New IniReader(Application.StartupPath + "\settings.ini")

#Region "Border"

    ''' <summary>
    ''' True between MouseDown and MouseUp on the form; MouseMove drags the window only while it is
    ''' set.
    ''' </summary>
    Private mdown As Boolean = False
    ''' <summary>
    ''' Deletes leftovers, starts BASS at 44100 Hz on the default device tied to this window, and
    ''' builds the bitrate tables. It reads genres and starts the drive timer, then restores the
    ''' format and output folder from settings.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Temp files from an earlier run are removed before anything can write new ones.
        DeleteTempFiles()

        'Initalize Sound Device
        Bass.BASS_Init(1, 44100, Bass.Bass_Device.Device_Default, Me.Handle.ToInt32, 0)

        'create arrays for mp3 and wma rates
        MP3Freqs = CreateArrayFromString("32, 40, 48, 56, 64, 80, 96, 112, 128, 160, 192, 224, 256, 320", ",")
        ' Both tables are indexed by the mp3rate and WMARATE settings, so the position of each
        ' value is what those settings store; the default mp3rate 9 selects 160, and the default
        ' WMARATE 6 also selects 160.
        WMAFreqs = CreateArrayFromString("32,  48,  64, 80, 96, 128, 160, 192, 256, 320", ",")
        ' genre.txt must exist in the startup folder; OpenText throws otherwise and Load stops
        ' here.
        Dim sr As System.IO.StreamReader = System.IO.File.OpenText(Application.StartupPath + "\genre.txt")
        Genres = sr.ReadToEnd()
        sr.Close()

        'start the timer
        TimerCheckDrive.Enabled = True

        'Update Status 
        LblStatus.Text = "Loading"

        'LOAD SETTINGS
        DropFormat.Items.Add("MP3")
        DropFormat.Items.Add("OGG")
        DropFormat.Items.Add("WMA")
        DropFormat.Items.Add("FLAC")
        DropFormat.Items.Add("WAV")

        ' The stored format index is used only when it is within the five items just added; a
        ' larger value falls back to index 0, MP3.
        If ini.ReadInteger("GENERAL", "Format", 0) <= DropFormat.Items.Count - 1 Then
            DropFormat.SelectedIndex = ini.ReadInteger("GENERAL", "Format", 0)
        Else
            DropFormat.SelectedIndex = 0
        End If

        ' Output folder fallback chain: the stored path; then My Music if that is missing or the
        ' check throws; then My Documents if the folder can't be created.
        Dim dest As String = ini.ReadString("GENERAL", "Path", System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))
        Try
            If Not System.IO.Directory.Exists(dest) Then
                dest = System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
            End If
        Catch ex As Exception
            dest = System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        End Try
        ' Exists is checked again because My Music itself may be missing; creating it is tried
        ' before falling back.
        If Not System.IO.Directory.Exists(dest) Then
            Try
                System.IO.Directory.CreateDirectory(dest)
            Catch ex As Exception
                dest = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Try
        End If
        TxtPath.Text = dest

    End Sub

    ''' <summary>
    ''' The screen cursor is recorded rather than e.Location, because form-relative coordinates
    ''' shift as the form moves.
    ''' </summary>
    Private Sub Main_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        mdown = True

        oldmouseposx = Cursor.Position.X
        oldmouseposy = Cursor.Position.Y

    End Sub

    Private Sub Main_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        mdown = False

    End Sub

    ''' <summary>
    ''' Moves the form by the cursor's screen delta since the last event, then stores the new
    ''' position so each step adds only new movement; a cursor going from x 100 to x 110 moves Left
    ''' by 10.
    ''' </summary>
    Private Sub Main_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        If mdown = True Then
            Me.Left = Me.Left + (Cursor.Position.X - oldmouseposx)
            Me.Top = Me.Top + (Cursor.Position.Y - oldmouseposy)
            oldmouseposx = Cursor.Position.X
            oldmouseposy = Cursor.Position.Y
        End If

    End Sub

#End Region

    Private Sub PicMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicMinimize.Click
        Me.WindowState = FormWindowState.Minimized
        ' Pending window messages are processed right away so the minimize takes effect before the
        ' handler returns.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub PicClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    Private Sub Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Reads the disc in drivenum, a BASS drive number, and rebuilds the track panel. Playback,
    ''' album fields and old tracks are cleared first, so an open door or unreadable disc leaves an
    ''' empty view with ripping disabled. Returns False on an open door, no disc ID or no tracks.
    ''' </summary>
    Private Function GetCD(ByVal drivenum As Integer) As Boolean
        ' Turning both flags off keeps the timer tick from restarting or auto-advancing playback
        ' on the old disc.
        shouldbeplaying = False
        DoPlay = False
        ' Ripping stays disabled unless tracks are found below.
        cmdrip.Enabled = False

        Dim CD_ID_Parsed As String
        Dim Entry As CDEntry
        Dim strStat As String
        Dim MyQueryResults As QueryResultCollection

        Dim CDTracks() As trackdetail

        'Free playing stream
        Try
            ' Stop and free are wrapped separately so a stream that is already gone doesn't block
            ' the other call or the reload.
            Bass.BASS_ChannelStop(PlayCdStream)
        Catch ex As Exception
        End Try
        Try
            Bass.BASS_StreamFree(PlayCdStream)
        Catch ex As Exception
        End Try

        'Clear Labels
        TxtAlbum.Text = ""
        TxtArtist.Text = ""
        TxtGenre.Text = ""
        TxtYear.Text = ""

        'clear tracks panel
        Me.SuspendLayout()
        ' Layout is suspended on the form so removing every control doesn't relayout after each
        ' one.
        PanelTracks.Controls.Clear()
        Me.ResumeLayout(True)

        'Check CD Door Status
        If Bass.BASS_CD_DoorIsOpen(drivenum) > 0 Then
            Return False
        End If

        'Attempt to get the CD's ID
        Dim diskid As String = ""
        ' The CDDB ID is tried up to three times with 200 ms pauses, for a drive that throws
        ' before it is ready; if all three fail, diskid stays empty and the method returns False.
        Try
            diskid = Bass.BASS_CD_GetID(drivenum, Bass.BASSCDID.BASS_CDID_CDDB).ToString
        Catch ex As Exception
            Try
                System.Threading.Thread.Sleep(200)

                diskid = Bass.BASS_CD_GetID(drivenum, Bass.BASSCDID.BASS_CDID_CDDB).ToString

            Catch
                Try
                    System.Threading.Thread.Sleep(200)

                    diskid = Bass.BASS_CD_GetID(drivenum, Bass.BASSCDID.BASS_CDID_CDDB).ToString

                Catch ex4 As Exception

                End Try
            End Try
        End Try
        If diskid = "" Then
            Return False
        End If

        'dim our array based on how many tracks on CD
        ReDim CDTracks(1)

        'get information for each track
        Dim noTracks As Integer = Bass.BASS_CD_GetTracks(drivenum)
        ' A disc with no tracks, or a failed count, leaves ripping disabled.
        If noTracks < 1 Then
            Return False
        End If

        'resize array to include all tracks
        cmdrip.Enabled = True
        ' One extra slot: tracks are stored at indices 1 to noTracks, matching the numbers shown
        ' to the user.
        ReDim CDTracks(noTracks)

        Dim myTrack As Track

        Dim i As Integer
        ' Every track first gets a placeholder title "Track_n", so tracks without freedb data
        ' still have a name.
        For i = 1 To noTracks
            CDTracks(i).title = ("Track_" + i.ToString)
            CDTracks(i).number = (i.ToString)
            ' BASS numbers tracks from 0, so display track i is BASS track i-1.
            Dim tmplen As Long = Bass.BASS_CD_GetTrackLength(drivenum, i - 1)

            ' Length is in bytes at 176400 per second: 35,280,000 bytes is 200 seconds, giving 3
            ' minutes here and 20 seconds on the next line.
            Dim secs As Long = CInt(Int(tmplen / 176400 / 60))
            Dim SECS2 As Long = CInt(Int(tmplen / 176400 - (secs * 60)))
            CDTracks(i).intlength = tmplen
            ' Right("0"+s, 2) pads the seconds to two digits, so 3 minutes 5 seconds shows as
            ' "3:05".
            CDTracks(i).playtime = secs.ToString() + ":" + Microsoft.VisualBasic.Right("0" + SECS2.ToString, 2)
            ' Size in MB with two decimals; 35,280,000 bytes shows as "33.65 MB".
            CDTracks(i).tracksize = Trim(Math.Round(tmplen / 1024 / 1024, 2) & " MB")

        Next

        ' Spaces in the ID string become '+' for the query FreedbHelper sends.
        CD_ID_Parsed = Replace(Bass.BASS_CD_GetID(drivenum, Bass.BASSCDID.BASS_CDID_CDDB), " ", "+")

        MyQueryResults = New QueryResultCollection
        ' Client identification values that FreedbHelper sends with its requests.
        Dim fdbh As FreedbHelper = New FreedbHelper
        Dim res As QueryResult
        fdbh.UserName = "test"
        fdbh.Hostname = "abc.company"
        fdbh.ClientName = "GameEx"
        fdbh.Version = "1.0"
        fdbh.SetDefaultSiteAddress("freedb.freedb.org")

        ' lookupok turns False only when the query throws on the default server and on all four
        ' fallback servers. A query that returns without an exception counts as ok even if it
        ' found nothing.
        Dim lookupok As Boolean
        lookupok = True
        Try
            strStat = fdbh.Query(CD_ID_Parsed, res, MyQueryResults)
        Catch ex As Exception
            Try
                fdbh.SetDefaultSiteAddress("uk.freedb.org")
                strStat = fdbh.Query(CD_ID_Parsed, res, MyQueryResults)

            Catch
                Try
                    fdbh.SetDefaultSiteAddress("us.freedb.org")
                    strStat = fdbh.Query(CD_ID_Parsed, res, MyQueryResults)

                Catch ex3 As Exception

                    'make last try
                    Try
                        fdbh.SetDefaultSiteAddress("ca.freedb.org")
                        strStat = fdbh.Query(CD_ID_Parsed, res, MyQueryResults)

                    Catch
                        Try
                            fdbh.SetDefaultSiteAddress("at.freedb.org")
                            strStat = fdbh.Query(CD_ID_Parsed, res, MyQueryResults)
                        Catch

                            lookupok = False
                        End Try
                    End Try
                End Try
            End Try
        End Try

        If lookupok = True Then

            Try

                ' These statuses deliver a list of matches in MyQueryResults, and the loop leaves
                ' res at the last one; for other statuses res is whatever Query set directly.
                If strStat = "210" Or strStat = "211" Then
                    Dim itr As IQueryResultEnumerator = MyQueryResults.GetEnumerator()
                    While (itr.MoveNext())
                        res = itr.Current
                    End While
                End If

                ' If res is Nothing here the exception is swallowed and album and artist stay
                ' empty.
                TxtAlbum.Text = (res.Title)
                TxtArtist.Text = (res.Artist)
            Catch ex As Exception
                'there was %&#ing problems finding the CD
            End Try
        End If

        If lookupok = True Then
            Try
                ' Read fetches the full entry for the chosen match; genre and year come only from
                ' it, so a failure leaves just those two fields empty.
                strStat = fdbh.Read(res, Entry)

                TxtGenre.Text = (Entry.Genre)
                TxtYear.Text = (Entry.Year)
            Catch ex As Exception
            End Try
        End If

        ' Controls are placed relative to the panel's current scroll offset, plus a 3-pixel top
        ' margin.
        Dim scroll As Point = PanelTracks.AutoScrollPosition
        Dim nexttab As Integer = scroll.Y + 3

        'Set track information - and populate tracks panel
        Dim tracknum As Integer = 0
        ' freedb titles replace the placeholders in order. If the entry lists more tracks than the
        ' disc, the index past noTracks throws and the Catch keeps the titles set so far.
        If lookupok = True Then
            Try
                Dim itr2 As ITrackEnumerator = Entry.Tracks.GetEnumerator()
                Dim curTrack As Freedb.Track
                While (itr2.MoveNext())
                    curTrack = itr2.Current
                    tracknum = tracknum + 1
                    CDTracks(tracknum).title = (curTrack.Title)
                End While
            Catch ex As Exception
            End Try
        End If

        Me.SuspendLayout()
        ' Track controls are stacked top to bottom, each at the previous one's bottom;
        ' PanelTracks.Controls therefore follows track order, which the play and rip loops rely
        ' on.
        For i = 1 To UBound(CDTracks)
            myTrack = New Track

            'length
            myTrack.LngLength.Text = CDTracks(i).intlength.ToString

            'name
            myTrack.Title.Text = CDTracks(i).title

            'checked
            myTrack.ChkRip.Checked = True

            'tracknumber
            myTrack.TrackNbr.Text = CDTracks(i).number

            'Playtime
            myTrack.PlayTime.Text = CDTracks(i).playtime

            'tracksize
            myTrack.lblSize.Text = CDTracks(i).tracksize

            'Layout this track at position
            myTrack.Top = nexttab
            ' Indents each control 3 pixels from the panel edge.
            myTrack.Left += 3

            PanelTracks.Controls.Add(myTrack)

            nexttab += myTrack.Height
        Next
        Me.ResumeLayout(True)

    End Function

    ''' <summary>
    ''' Polling step for the drive. It disables itself on entry because the DoEvents calls and
    ''' sleeps inside it, and in GetCD, would otherwise let ticks nest; every path but the no-drives
    ''' exit turns it back on. It handles playback first, scans drives once, then reloads the disc
    ''' when the drive status changes.
    ''' </summary>
    Private Sub TimerCheckDrive_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCheckDrive.Tick
        Dim realdrivenum As Integer

        TimerCheckDrive.Enabled = False
        ' Clears the guard cmdrip_Click checks, so rip clicks are accepted again from the first
        ' tick after an aborted rip.
        JustRipped = False

        ' DoPlay asks for a button refresh: the control at position GlobalTrack shows Stop and all
        ' others show Play. trackcounter starts at 0, so GlobalTrack is a zero-based position in
        ' the panel.
        If DoPlay = True Then
            DoPlay = False
            'check for now playing...
            Dim trackcounter As Integer
            For Each c As Track In PanelTracks.Controls

                If trackcounter <> GlobalTrack Then
                    c.CmdCont.Text = "Play"
                    c.Refresh()
                Else
                    c.CmdCont.Text = "Stop"
                    c.Refresh()
                End If

                trackcounter += 1
            Next
        ElseIf shouldbeplaying Then
            ' While continuous play is on, a stopped stream means the track ended. GlobalTrack
            ' advances and wraps past the last control back to 0, a button refresh is requested
            ' for the next tick, and the next CD track starts.
            If Bass.BASS_ChannelIsActive(PlayCdStream) = Bass.PlayingMode.Stopped Then
                GlobalTrack += 1

                If GlobalTrack > PanelTracks.Controls.Count - 1 Then
                    GlobalTrack = 0
                End If
                DoPlay = True

                Try
                    Bass.BASS_ChannelStop(PlayCdStream)
                Catch ex As Exception
                End Try
                Try
                    Bass.BASS_StreamFree(PlayCdStream)
                Catch ex As Exception
                End Try
                ' GlobalTrack doubles as the BASS track index, which is zero-based like the panel
                ' order.
                PlayCdStream = Bass.BASS_CD_StreamCreate(GlobalDriveNum, GlobalTrack, 0)

                Bass.BASS_ChannelPlay(PlayCdStream, 1)
            End If
        End If

        ' While the device list is dropped down nothing is changed under the user; the timer just
        ' rearms.
        If DropDevice.DroppedDown = True Then
            TimerCheckDrive.Enabled = True
            Exit Sub
        End If
        If GotDrives = False Then
            PicProg.Visible = False
            PanelStatus.Visible = True

            LblStatus.Text = ("Scanning Drives")
            System.Windows.Forms.Application.DoEvents()
            ' BASS drive numbers 0 to 5 are probed; a number with no drive throws or returns an
            ' empty description and is skipped.
            For i As Integer = 0 To 5

                'Just drive assosciated
                Dim drivedescr As String
                Try
                    drivedescr = Bass.BASS_CD_GetDriveDescription(i)

                    If drivedescr <> "" Then
                        'Just Drive assosciated 
                        drivedescr = Replace(drivedescr, "_", " ")
                        drivedescr = Trim(drivedescr)
                        Dim driveletter As Integer = Bass.BASS_CD_GetDriveLetter(i)
                        ' Drive letter index 0 maps to 'A' through Chr(65 + n), so 3 becomes
                        ' "[D:\]".
                        DropDevice.Items.Add("[" + Chr(65 + driveletter) + ":\]   " + drivedescr)

                        ' Added in step with the Items.Add above, so indexes into Drives match the
                        ' combo.
                        Drives.Add(i)
                    End If
                Catch
                End Try
            Next

            If DropDevice.Items.Count > 0 Then

                ' The stored drive index is used only if it is within the list; otherwise the
                ' first drive is selected.
                If ini.ReadInteger("GENERAL", "DRIVE", 0) >= 0 AndAlso ini.ReadInteger("GENERAL", "DRIVE", 0) <= DropDevice.Items.Count - 1 Then
                    DropDevice.SelectedIndex = ini.ReadInteger("GENERAL", "DRIVE", 0)
                Else
                    DropDevice.SelectedIndex = 0
                End If
            Else
                ' With no drives found the timer stays off, so the scan is not tried again while
                ' the program runs.
                TimerCheckDrive.Enabled = False

                Exit Sub
            End If
            GotDrives = True
            System.Threading.Thread.Sleep(500)
        End If

        ' Maps the selected combo index to the BASS drive number; playback in this tick uses the
        ' copy in GlobalDriveNum.
        realdrivenum = Drives.Item(DropDevice.SelectedIndex)
        GlobalDriveNum = realdrivenum

        If Bass.BASS_CD_DoorIsOpen(realdrivenum) > 0 Then
            DriveStatus = 1

        Else
            DriveStatus = 0
        End If
        ' Not-ready overrides the door state, so an open tray that BASS also reports as not ready
        ' ends up as 2.
        If Bass.BASS_CD_IsReady(realdrivenum) < 1 Then
            DriveStatus = 2

        End If

        ' Only a change of status reloads. A disc is read once when it arrives, and the view is
        ' cleared once when the door opens or the drive goes not ready.
        If DriveStatus <> DriveStatusOld Then
            PicProg.Visible = False
            PanelStatus.Visible = True

            'Update Status 
            LblStatus.Text = ("Getting CD")
            ' DoEvents paints "Getting CD" before GetCD blocks on the drive and the network.
            Application.DoEvents()
            'sleep so we display status and scan progress
            GetCD(realdrivenum)

            System.Threading.Thread.Sleep(400)
        End If

        PanelStatus.Visible = False

        DriveStatusOld = DriveStatus
        TimerCheckDrive.Enabled = True

    End Sub

    Private Sub DropDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDevice.SelectedIndexChanged
        ' -1 never equals a real status, so the next tick reloads the disc from the newly selected
        ' drive.
        DriveStatusOld = -1
    End Sub

    Private Sub DropDevice_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDevice.SelectedValueChanged

    End Sub

    Private Sub DropDevice_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDevice.SelectionChangeCommitted

    End Sub

    Private Sub DropDevice_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDevice.TextChanged

    End Sub

    Private Sub DropDevice_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDevice.Validated

    End Sub

    Private Sub DropDevice_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDevice.DropDown

    End Sub

    Private Sub DropDevice_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDevice.Leave

    End Sub

    Private Sub CmdWWW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdWWW.Click
        GoToCalviRo()
    End Sub

    Private Sub GoToCalviRo()
        ' Opens the page through the shell's default handler.
        System.Diagnostics.Process.Start("http://www.cdripper-site.example/products.asp")
    End Sub

    ''' <summary>
    ''' Whenever the form closes, temp files are removed and the current drive, format and path are
    ''' written to settings.ini.
    ''' </summary>
    Private Sub Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        DeleteTempFiles()
        'SAVE SETTINGS

        SaveSettings()

    End Sub

    Private Sub SaveSettings()
        'SAVE SETTINGS

        ini.Write("GENERAL", "Drive", DropDevice.SelectedIndex)
        ini.Write("GENERAL", "Format", DropFormat.SelectedIndex)
        ini.Write("GENERAL", "Path", TxtPath.Text)

    End Sub

    ''' <summary>
    ''' 50% "Live" becomes 50%% 'Live'.
    ''' </summary>
    Private Function BatchArg(ByVal value As String) As String
        'keeps a value inside its quotes in a batch file
        Return Replace(Replace(value, "%", "%%"), """", "'")
    End Function

    ''' <summary>
    ''' Rips every checked Track, in panel order and in the selected format, while the tray is
    ''' locked. Controls are disabled and playback stopped first; each chunk runs DoEvents and
    ''' checks DoCancel and Me.Created. Success and the aborted label both unlock the drive, delete
    ''' temp files and re-enable the controls.
    ''' </summary>
    Private Sub RipCD()
        'Make sure PicProg is visible
        If DropFormat.SelectedItem.ToString = "FLACXX" Then
            PicProg.Visible = False
        Else
            PicProg.Visible = True
            ' A fresh white bitmap for each rip; pg must exist before UpdateProgress runs, since
            ' UpdateProgress disposes pg first.
            PicProg.Image = New Bitmap(PicProg.Width, PicProg.Height)

            pg = Graphics.FromImage(PicProg.Image)
            pg.Clear(Color.White)
        End If

        Dim newfilename As String
        Dim txtarg As String
        Dim timestart As DateTime
        Dim timeend As DateTime
        Dim batfile As String
        Dim drivenum As Integer

        Dim leadingzeros As Boolean = True
        ' Defaults to True when the setting is absent.
        leadingzeros = ini.ReadBoolean("GENERAL", "LeadingZeros", True)

        ' Everything that could change the disc, format, path or track list is disabled while
        ' ripping, because those controls are read again for every track.
        cmdrip.Enabled = False
        CmdWWW.Enabled = False
        CmdAbout.Enabled = False
        CmdSettings.Enabled = False
        PanelOutput.Enabled = False
        PanelCDInfo.Enabled = False
        PanelTracks.Enabled = False

        shouldbeplaying = False
        DoPlay = False
        Try
            Bass.BASS_ChannelStop(PlayCdStream)
        Catch ex As Exception
        End Try
        Try
            Bass.BASS_StreamFree(PlayCdStream)
        Catch ex As Exception
        End Try

        DoPlay = False

        ' The stopped stream gets half a second, and the disabled state is painted, before ripping
        ' starts.
        System.Threading.Thread.Sleep(500)
        Application.DoEvents()

        'here we go
        If PanelTracks.Controls.Count >= 1 Then
            ' Every play button is reset to Play, since playback was just stopped.
            For Each w As Track In PanelTracks.Controls
                w.CmdCont.Text = "Play"
                w.Refresh()
            Next

            timestart = Now()

            DeleteTempFiles()

            PanelStatus.Visible = True
            CmdCancel.Visible = True
            ' The timer is off during the rip so it can't call GetCD and rebuild the panel while
            ' the loop walks its controls.
            drivenum = Drives.Item(DropDevice.SelectedIndex)
            TimerCheckDrive.Enabled = False
            ' The tray stays locked until one of the two unlock calls below.
            Bass.BASS_CD_Door(drivenum, Bass.BASSCDDOOR.BASS_CD_DOOR_LOCK)
            Dim totaltracknumber As Integer = 0
            Dim trackcount As Integer = PanelTracks.Controls.Count
            Dim myformat As String

            ' Folder and file pattern with placeholders; a blank setting falls back to the default
            ' artist\album\number-title layout.
            myformat = ini.ReadString("GENERAL", "FolderFormat", "<artist>\<album>\<number>-<title>")
            myformat = Trim(myformat)
            If myformat = "" Then
                myformat = "<artist>\<album>\<number>-<title>"
            End If

            'Remove double spaces, etc
            Dim revs As Integer = 0
            revs = 0

            ' 61 passes of the same replacements collapse repeats that one pass would leave; four
            ' backslashes shrink to two and then one, and forward slashes become backslashes.
            Do
                myformat = Replace(myformat, "< ", "<")
                myformat = Replace(myformat, " >", ">")
                myformat = Replace(myformat, "/", "\")
                myformat = Replace(myformat, "\\", "\")
                myformat = Replace(myformat, "<>", "")
                revs += 1
            Loop Until revs > 60
            revs = 0

            ' Removing "<>" can empty the pattern, so the default is restored.
            If myformat = "" Then
                myformat = "<artist>\<album>\<number>-<title>"

            End If
            ' Lowercasing lets <Artist> or <TITLE> match the lowercase placeholders in
            ' getoutputfilename; literal text in the pattern is lowercased too.
            myformat = LCase(myformat)

            For Each t As Track In PanelTracks.Controls
                ' totaltracknumber counts every control, checked or not, so it is the disc track
                ' number; BASS gets it minus 1.
                totaltracknumber += 1

                Dim tracknum As String

                If leadingzeros = True Then
                    ' With leading zeros, track 7 is tagged "07"; file names get their own padding
                    ' in getoutputfilename.
                    tracknum = Microsoft.VisualBasic.Right("0" + Trim(totaltracknumber), 2)

                Else
                    tracknum = Trim(totaltracknumber)
                End If

                ' The byte length GetCD stored as control text is converted back here; progress is
                ' thisbytes measured against it.
                Dim fulllen As Long = (t.LngLength.Text)
                Dim thisbytes As Long = 0
                If t.ChkRip.Checked = True Then
                    If t.Title.Text = "" Then
                        ' A blank title is refilled so tags, file name and status text have a
                        ' name.
                        t.Title.Text = "Track_" + totaltracknumber.ToString
                    End If
                    LblStatus.Text = ("Ripping:" + Chr(13) + Chr(10) + "Track ") + totaltracknumber.ToString + "/" + trackcount.ToString + Chr(13) + Chr(10) + t.Title.Text
                    Application.DoEvents()

                    Dim Decstream As Integer
                    ' Decoding stream for this track; ripping reads from it in chunks until it
                    ' stops being active.
                    Decstream = Bass.BASS_CD_StreamCreate(drivenum, totaltracknumber - 1, &H240000)

                    Dim buff() As Byte
                    ReDim buff(2)

                    Dim chan As Integer

                    If DropFormat.SelectedItem.ToString = "WMA" Then
                        newfilename = getoutputfilename(myformat, t.Title.Text, totaltracknumber.ToString, ".wma", leadingzeros)
                        ' A failed folder creation has already shown a message; the decode stream
                        ' is freed and the rip stops.
                        If CreateOutputdir(newfilename) = False Then
                            Bass.BASS_StreamFree(Decstream)
                            GoTo aborted
                        End If

                        ' Encoder at CD rate with two channels; the bitrate is the WMAFreqs entry
                        ' in kbps times 1000, so index 6 gives 160000.
                        Dim Encstream As Integer = Bass.BASS_WMA_EncodeOpenFile(44100, 2, 65536, WMAFreqs(ini.ReadInteger("GENERAL", "WMARATE", 6)) * 1000, newfilename)

                        'Set tags
                        Bass.BASS_WMA_EncodeSetTag(Encstream, "Title", t.Title.Text)
                        Bass.BASS_WMA_EncodeSetTag(Encstream, "WM/AlbumTitle", TxtAlbum.Text)
                        Bass.BASS_WMA_EncodeSetTag(Encstream, "Author", TxtArtist.Text)
                        Bass.BASS_WMA_EncodeSetTag(Encstream, "WM/Genre", TxtGenre.Text)
                        Bass.BASS_WMA_EncodeSetTag(Encstream, "WM/Year", TxtYear.Text)
                        Bass.BASS_WMA_EncodeSetTag(Encstream, "WM/TrackNumber", tracknum)

                        Bass.BASS_WMA_EncodeSetTag(Encstream, "", "")

                        'Start encoding
                        Do While Bass.BASS_ChannelIsActive(Decstream) = Bass.PlayingMode.Playing
                            ' The buffer is sized to 700,000 bytes for each read, then shrunk with
                            ' ReDim Preserve to the count GetData returns, so only the bytes
                            ' actually read are passed on.
                            ReDim buff(699999)
                            ReDim Preserve buff(Bass.BASS_ChannelGetData(Decstream, buff(0), 600000) - 1)
                            Bass.BASS_WMA_EncodeWrite(Encstream, buff(0), UBound(buff) + 1)
                            ' Progress adds the requested 600,000 bytes per chunk, not the
                            ' returned amount, so the bar is an estimate. The percent is 100 *
                            ' thisbytes / fulllen; 600,000 of 6,000,000 gives 10.
                            thisbytes += 600000
                            UpdateProgress(100 / (fulllen / 100 / (thisbytes / 100)))
                            ' Cancel or a closed form closes the encoder and the decoder before
                            ' jumping to the shared cleanup.
                            If Me.Created = False OrElse DoCancel = True Then
                                Try
                                    Bass.BASS_WMA_EncodeClose(Encstream)
                                    Bass.BASS_StreamFree(Decstream)
                                Catch
                                End Try
                                GoTo aborted
                            End If
                            Application.DoEvents()
                        Loop

                        Bass.BASS_WMA_EncodeClose(Encstream)
                        Bass.BASS_StreamFree(Decstream)

                    Else
                        ' WAV and FLAC both start as a PCM WAV file: written at the output path
                        ' for WAV, or as ~tmp.wav in the startup folder for FLAC to encode
                        ' afterwards.
                        If DropFormat.SelectedItem.ToString = "WAV" OrElse DropFormat.SelectedItem.ToString = "FLAC" Then
                            Dim flags As Integer
                            Dim rip As Integer
                            Dim waveinfo As WAVEFORMAT

                            Dim info As Bass.BASS_CHANNELINFO
                            Bass.BASS_ChannelGetInfo(Decstream, info)
                            flags = info.flags

                            chan = info.chan
                            ' More than two channels are written as two in the header.
                            If chan > 2 Then
                                chan = 2
                            End If

                            waveinfo.wFormatTag = 1
                            waveinfo.nChannels = chan
                            ' The stream's sample rate is read straight into nSamplesPerSec.
                            Bass.BASS_ChannelGetAttributes(Decstream, waveinfo.nSamplesPerSec, -1, -1)
                            ' The 8-bit sample flag selects 8 bits, otherwise 16. Block align and
                            ' byte rate follow: 2 channels at 16 bits is 4 bytes, which at 44100
                            ' Hz is 176400 bytes per second.
                            waveinfo.wBitsPerSample = IIf(flags And Bass.BASS_SAMPLE_8BITS, 8, 16)
                            waveinfo.nBlockAlign = waveinfo.nChannels * waveinfo.wBitsPerSample / 8
                            waveinfo.nAvgBytesPerSec = waveinfo.nSamplesPerSec * waveinfo.nBlockAlign

                            waveinfo.wfBlockType = &H20746D66
                            waveinfo.wfBlockSize = 16

                            Dim riffheader As WAVEHEADER_RIFF
                            Dim dataheader As WAVEHEADER_data

                            ' Block IDs are fixed constants; both sizes stay zero until they are
                            ' patched after the data is written.
                            riffheader.RIFF = &H46464952
                            riffheader.riffBlockSize = 0
                            riffheader.riffBlockType = &H45564157

                            dataheader.dataBlockType = &H61746164
                            dataheader.dataBlockSize = 0

                            ' FreeFile picks an unused file number for the FileOpen, FilePut and
                            ' FileClose calls.
                            rip = FreeFile()
                            If DropFormat.SelectedItem.ToString <> "WAV" Then
                                FileOpen(rip, Application.StartupPath & "\" + "~tmp.wav", OpenMode.Binary, OpenAccess.Write)

                            Else
                                newfilename = getoutputfilename(myformat, t.Title.Text, totaltracknumber.ToString, ".wav", leadingzeros)
                                If CreateOutputdir(newfilename) = False Then
                                    Bass.BASS_StreamFree(Decstream)
                                    GoTo aborted
                                End If

                                FileOpen(rip, newfilename, OpenMode.Binary, OpenAccess.Write)
                            End If
                            ' The three structures are written back to back, giving the 44-byte
                            ' header before the samples.
                            FilePut(rip, riffheader)
                            FilePut(rip, waveinfo)
                            FilePut(rip, dataheader)

                            Dim count As Integer = 0

                            Do While Bass.BASS_ChannelIsActive(Decstream) = Bass.PlayingMode.Playing
                                ReDim buff(699999)
                                ReDim Preserve buff(Bass.BASS_ChannelGetData(Decstream, buff(0), 600000) - 1)
                                FilePut(rip, buff)
                                ' count ends as the decoded position in bytes, which is the data
                                ' size patched below.
                                count = Bass.BASS_ChannelGetPosition(Decstream)
                                ' FLAC is credited only 450,000 per chunk, leaving part of the bar
                                ' for the encoding step.
                                If DropFormat.SelectedItem.ToString <> "FLAC" Then
                                    thisbytes += 600000
                                Else
                                    thisbytes += 450000
                                End If

                                UpdateProgress(100 / (fulllen / 100 / (thisbytes / 100)))

                                'Allow some processing
                                Application.DoEvents()

                                'Check for cancelation
                                If Me.Created = False OrElse DoCancel = True Then
                                    Bass.BASS_StreamFree(Decstream)
                                    Try

                                        FileClose(rip)
                                    Catch
                                    End Try
                                    GoTo aborted
                                End If

                            Loop

                            Bass.BASS_StreamFree(Decstream)
                            ' RIFF size is data size plus 36; 1,000,000 data bytes gives
                            ' 1,000,036.
                            riffheader.riffBlockSize = count + 44 - 8
                            dataheader.dataBlockSize = count
                            ' FilePut positions are 1-based, so 5 and 41 are byte offsets 4 and
                            ' 40, the RIFF size and data size fields.
                            FilePut(rip, riffheader.riffBlockSize, 5)
                            FilePut(rip, dataheader.dataBlockSize, 41)
                            FileClose(rip)

                        End If
                        If DropFormat.SelectedItem.ToString <> "WAV" Then
                            Dim Comsp As String
                            ' cmd.exe is used when it exists in the system folder; otherwise
                            ' command.com.
                            If File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.System) + "\cmd.exe") Then
                                Comsp = "cmd.exe"
                            Else
                                Comsp = "command.com"
                            End If

                            If DropFormat.SelectedItem.ToString = "FLAC" Then
                                'encode as flac
                                If File.Exists(Application.StartupPath & "\" + "~tmp.flac") Then
                                    File.Delete(Application.StartupPath & "\" + "~tmp.flac")
                                End If

                                newfilename = getoutputfilename(myformat, t.Title.Text, totaltracknumber.ToString, ".flac", leadingzeros)
                                If CreateOutputdir(newfilename) = False Then
                                    GoTo aborted
                                End If
                                Dim runfile As System.IO.StreamWriter
                                ' runit.bat first switches to the executable's drive and folder,
                                ' so flac and ~tmp.wav are found by relative name.
                                runfile = File.CreateText(Application.StartupPath + "\runit.bat")
                                runfile.WriteLine("@ECHO OFF")
                                ' Mid(..., 1, 2) is the drive letter with its colon, such as "C:".
                                runfile.WriteLine(Mid(Application.StartupPath, 1, 2))
                                runfile.WriteLine("CD " & """" & Application.StartupPath & """")

                                txtarg = """" + Application.StartupPath + "\runit.bat" + """"
                                Dim extratxt As String = ""

                                ' Tag values go through BatchArg because they are written inside
                                ' double quotes on a batch line; the track number is digits only.
                                extratxt = "--tag=Title=" + """" + BatchArg(t.Title.Text) + """" + " --tag=Artist=" + """" + BatchArg(TxtArtist.Text) + """" + " --tag=Album=" + """" + BatchArg(TxtAlbum.Text) + """" + " --tag=Track=" + """" + tracknum + """" + " "

                                extratxt = extratxt + "--tag=Genre=" + """" + BatchArg(TxtGenre.Text) + """" + " "

                                ' Year is tagged only when it is numeric and between 2 and 9998.
                                If IsNumeric(TxtYear.Text) = True Then
                                    If CInt(TxtYear.Text) > 1 And CInt(TxtYear.Text) < 9999 Then
                                        extratxt = extratxt + "--tag=Year=" + """" + TxtYear.Text + """" + " "

                                    End If
                                End If
                                ' Compression level defaults to 6; the output path is quoted and
                                ' escaped like the tags.
                                runfile.WriteLine("flac -V --replay-gain -" & ini.ReadInteger("GENERAL", "FlacLevel", 6) & " " & extratxt & "-o " & """" & BatchArg(newfilename) & """" & " ~tmp.wav")

                                runfile.Flush()
                                runfile.Close()

                                txtarg = """" + Application.StartupPath + "\runit.bat" + """"

                                Dim ProcessId As Integer
                                ' Shell starts the interpreter hidden and returns without waiting;
                                ' its process ID is polled below.
                                ProcessId = Shell(Comsp + " /c " & txtarg, AppWinStyle.Hide, False)

                                System.Threading.Thread.Sleep(1000)
                                ' Every 500 ms adds 250,000 bytes of estimated progress until the
                                ' shell process has exited. GetProcessById throws once the ID is
                                ' gone, and the Catch ends the wait the same way.
                                Try
                                    While True
                                        System.Threading.Thread.Sleep(500)
                                        thisbytes += 250000
                                        UpdateProgress(100 / (fulllen / 100 / (thisbytes / 100)))
                                        If Me.Created = False Or DoCancel = True Then
                                            GoTo aborted
                                        Else
                                            System.Windows.Forms.Application.DoEvents()

                                            Dim flacprocess As Process = Process.GetProcessById(ProcessId)
                                            If flacprocess.HasExited Then Exit While
                                        End If
                                    End While
                                Catch ex As Exception
                                End Try

                                Try
                                    ' The temp WAV is removed after encoding whether or not flac
                                    ' succeeded.
                                    File.Delete(Application.StartupPath + "\~tmp.wav")
                                Catch
                                End Try

                            End If

                            ' OGG and MP3 pipe the decoded stream into the encoder's standard
                            ' input ("-") through EncodeStream instead of going through a temp
                            ' WAV.
                            If DropFormat.SelectedItem.ToString = "OGG" Then
                                'encode to OGG
                                newfilename = getoutputfilename(myformat, t.Title.Text, totaltracknumber.ToString, ".ogg", leadingzeros)
                                If CreateOutputdir(newfilename) = False Then
                                    Bass.BASS_StreamFree(Decstream)
                                    GoTo aborted
                                End If
                                Dim runfile As System.IO.StreamWriter
                                runfile = File.CreateText(Application.StartupPath + "\runit.bat")
                                runfile.WriteLine("@ECHO OFF")
                                runfile.WriteLine(Mid(Application.StartupPath, 1, 2))
                                runfile.WriteLine("CD " & """" & Application.StartupPath & """")

                                txtarg = """" + Application.StartupPath + "\runit.bat" + """"
                                Dim extratxt As String = ""

                                ' Each double quote in title, artist or album becomes three double
                                ' quotes; in the genre it becomes a single quote.
                                extratxt = ("--title " + """" + Replace(t.Title.Text, """", """""""") + """") & " "

                                extratxt = extratxt + "--artist " + """" + Replace(TxtArtist.Text, """", """""""") + """" + " "
                                extratxt = extratxt + "--album " + """" + Replace(TxtAlbum.Text, """", """""""") + """" + " "

                                extratxt = extratxt + "--tracknum " + """" + tracknum + """" + " "

                                extratxt = extratxt + "--genre " + """" + Replace(TxtGenre.Text, """", "'") + """" + " "

                                If IsNumeric(TxtYear.Text) = True Then
                                    If CInt(TxtYear.Text) > 1 And CInt(TxtYear.Text) < 9999 Then
                                        extratxt = extratxt + "--date " + """" + TxtYear.Text + """" + " "

                                    End If
                                End If
                                Dim oggcmd As String
                                ' Quality defaults to "5"; the trimmed text goes straight onto the
                                ' command.
                                runfile.WriteLine("oggenc -q " & Trim(ini.ReadString("General", "OggQuality", "5")) & " " & extratxt & "~tmp.wav" & " ~tmp.ogg")
                                ' For a network output folder (starting with "\\"), oggenc writes
                                ' ~tmp.ogg in the startup folder, and the file is copied to the
                                ' real path afterwards.
                                If Mid(TxtPath.Text, 1, 2) = "\\" Then
                                    oggcmd = ("oggenc -q " & Trim(ini.ReadString("General", "OggQuality", "5")) & " " & extratxt & "-o ~tmp.ogg" & " -")

                                Else
                                    oggcmd = ("oggenc -q " & Trim(ini.ReadString("General", "OggQuality", "5")) & " " & extratxt & "-o " & """" & newfilename & """" & " -")

                                End If

                                runfile.Flush()
                                runfile.Close()

                                txtarg = """" + Application.StartupPath + "\runit.bat" + """"
                                ' Blocks until the track is encoded or cancelled; the cancel check
                                ' after it decides whether to go on.
                                EncodeStream(Decstream, oggcmd, t.LngLength.Text)
                                Bass.BASS_StreamFree(Decstream)

                                If Me.Created = False Or DoCancel = True Then
                                    GoTo aborted
                                Else

                                    If Mid(TxtPath.Text, 1, 2) = "\\" Then
                                        'sleep for a bit
                                        System.Threading.Thread.Sleep(2000)
                                        ' After a 2-second wait the temp file is copied over any
                                        ' existing output, then deleted.
                                        If File.Exists(Application.StartupPath + "\~tmp.ogg") Then
                                            File.Copy(Application.StartupPath + "\~tmp.ogg", newfilename, True)
                                            File.Delete(Application.StartupPath + "\~tmp.ogg")
                                        End If
                                    End If
                                End If
                            End If

                            If DropFormat.SelectedItem.ToString = "MP3" Then
                                'encode to MP3
                                newfilename = getoutputfilename(myformat, t.Title.Text, totaltracknumber.ToString, ".mp3", leadingzeros)

                                ' batfile collects every MP3 output path, quoted and escaped, for
                                ' the mp3gain call after the loop.
                                batfile = batfile & " " & """" & BatchArg(newfilename) & """"
                                If CreateOutputdir(newfilename) = False Then
                                    Bass.BASS_StreamFree(Decstream)
                                    GoTo aborted
                                End If

                                Dim runfile As System.IO.StreamWriter
                                runfile = File.CreateText(Application.StartupPath + "\runit.bat")
                                runfile.WriteLine("@ECHO OFF")
                                runfile.WriteLine(Mid(Application.StartupPath, 1, 2))
                                runfile.WriteLine("CD " & """" & Application.StartupPath & """")

                                txtarg = """" + Application.StartupPath + "\runit.bat" + """"
                                Dim extratxt As String = ""

                                Dim lamecmd As String

                                extratxt = "--tt " + """" + Replace(t.Title.Text, """", """""""") + """" + " "
                                extratxt = extratxt + "--ta " + """" + Replace(TxtArtist.Text, """", """""""") + """" + " "
                                extratxt = extratxt + "--tl " + """" + Replace(TxtAlbum.Text, """", """""""") + """" + " "
                                extratxt = extratxt + "--tn " + """" + tracknum + """" + " "

                                ' The genre is used only when it appears as a substring of
                                ' genre.txt, ignoring case; empty or unmatched genres are tagged
                                ' "Other".
                                If InStr(LCase(Genres), LCase(TxtGenre.Text)) > 0 And TxtGenre.Text <> "" Then
                                    extratxt = extratxt + "--tg " + """" + TxtGenre.Text + """" + " "

                                Else
                                    extratxt = extratxt + "--tg " + """" + "Other" + """" + " "

                                End If

                                If IsNumeric(TxtYear.Text) = True Then
                                    If CInt(TxtYear.Text) > 1 And CInt(TxtYear.Text) < 9999 Then
                                        extratxt = extratxt + "--ty " + """" + TxtYear.Text + """" + " "

                                    End If
                                End If

                                ' The VBR setting, stored as text with default "True", chooses
                                ' average bitrate (--abr) or constant bitrate (-b). Both take the
                                ' MP3Freqs entry, so default index 9 gives 160.
                                If CBool(ini.ReadString("GENERAL", "VBR", "True")) = False Then
                                    runfile.WriteLine("lame -h -b " & MP3Freqs(ini.ReadInteger("GENERAL", "mp3rate", 9)).ToString & " " & extratxt & "~tmp.wav " + """" + newfilename + """")
                                    lamecmd = ("lame -h -b " & MP3Freqs(ini.ReadInteger("GENERAL", "mp3rate", 9)).ToString & " " & extratxt & "- " + """" + newfilename + """")
                                Else
                                    runfile.WriteLine("lame -h --abr " & MP3Freqs(ini.ReadInteger("GENERAL", "mp3rate", 9)).ToString & " " & extratxt & "~tmp.wav ~tmp.mp3")
                                    lamecmd = ("lame -h --abr " & MP3Freqs(ini.ReadInteger("GENERAL", "mp3rate", 9)).ToString & " " & extratxt & "- " + """" + newfilename + """")
                                End If
                                runfile.Flush()
                                runfile.Close()

                                txtarg = """" + Application.StartupPath + "\runit.bat" + """"

                                EncodeStream(Decstream, lamecmd, t.LngLength.Text)
                                Bass.BASS_StreamFree(Decstream)

                                If Me.Created = False Or DoCancel = True Then
                                    GoTo aborted
                                End If
                            End If

                        End If
                    End If

                End If
            Next

            ' Normalization runs once over all ripped MP3s, and only when Norm is set.
            If DropFormat.SelectedItem.ToString = "MP3" AndAlso CBool(ini.ReadString("GENERAL", "Norm", "False")) Then
                LblStatus.Text = ("Applying volume normalization." + Chr(13) + Chr(10) + "This may take several minutes.")

                Application.DoEvents()

                Dim runfile As System.IO.StreamWriter
                runfile = File.CreateText(Application.StartupPath + "\runit.bat")
                runfile.WriteLine("@ECHO OFF")
                runfile.WriteLine(Mid(Application.StartupPath, 1, 2))
                runfile.WriteLine("CD " & """" & Application.StartupPath & """")
                runfile.WriteLine("mp3gain /a /c /s s" & batfile)
                runfile.Flush()
                runfile.Close()

                txtarg = """" + Application.StartupPath + "\runit.bat" + """"
                ' Shell waits here until the batch has finished, so the window does not respond
                ' meanwhile.
                Shell(txtarg, AppWinStyle.Hide, True)
            End If
            ' Success path: the tray is unlocked and every control disabled at the start is
            ' restored.
            Bass.BASS_CD_Door(drivenum, Bass.BASSCDDOOR.BASS_CD_DOOR_UNLOCK)
            CmdCancel.Visible = False
            CmdAbout.Enabled = True
            cmdrip.Enabled = True
            CmdWWW.Enabled = True
            CmdSettings.Enabled = True
            PanelOutput.Enabled = True
            PanelCDInfo.Enabled = True
            PanelTracks.Enabled = True
            PanelStatus.Visible = False

            Application.DoEvents()
            Me.Refresh()
            Application.DoEvents()

            ' Rearming the timer resumes the drive checks stopped for the rip.
            TimerCheckDrive.Enabled = True
            timeend = Now()
            ' Elapsed seconds are split into minutes and remainder: 125 seconds gives 2 minutes
            ' and 5 seconds. Zero parts are left out, and " and " appears only when both are
            ' present.
            Dim minutes As Integer = Int(DateDiff(DateInterval.Second, timestart, timeend) / 60)
            Dim secs As Long = DateDiff(DateInterval.Second, timestart, timeend) - CInt(Int(DateDiff(DateInterval.Second, timestart, timeend) / 60)) * 60
            Dim txtminutes As String
            Dim txtsecs As String
            Dim andthe As String
            If minutes = 1 Then
                txtminutes = "1 minute"
            ElseIf minutes > 1 Then
                txtminutes = minutes.ToString + " minutes"
            End If

            If secs = 1 Then
                txtsecs = "1 second"
            ElseIf secs > 1 Then
                txtsecs = secs.ToString + " seconds"
            End If

            If txtminutes <> "" And txtsecs <> "" Then
                andthe = " and "
            End If
            MsgBox(("Ripping Complete." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Took: ") + txtminutes + andthe + txtsecs + ".", vbInformation)
            DeleteTempFiles()
            Me.Refresh()

            ' Exit Sub keeps the success path from running the abort cleanup.
            Exit Sub
        End If
' Reached by GoTo on cancel, a closed form or an output folder that couldn't be created, and by
' falling through when the panel has no tracks.
aborted:

        Try
            ' Wrapped so a failing unlock doesn't stop the cleanup below.
            Bass.BASS_CD_Door(drivenum, Bass.BASSCDDOOR.BASS_CD_DOOR_UNLOCK)
        Catch
        End Try

        DeleteTempFiles()
        ' Controls are touched only while the form still exists; when closing, only the unlock and
        ' temp cleanup run.
        If Me.Created = True Then
            ' DoCancel is reset so the next rip doesn't stop at its first chunk.
            DoCancel = False
            CmdCancel.Visible = False
            CmdAbout.Enabled = True
            cmdrip.Enabled = True
            CmdWWW.Enabled = True
            CmdSettings.Enabled = True
            PanelOutput.Enabled = True
            PanelCDInfo.Enabled = True
            PanelTracks.Enabled = True
            PanelStatus.Visible = False
            TimerCheckDrive.Enabled = True
            Application.DoEvents()

            ' cmdrip_Click ignores clicks while this is set, until the next timer tick clears it.
            JustRipped = True

        End If

    End Sub

    Private Sub cmdrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdrip.Click
        ' Clicks that arrive after an aborted rip, before the timer has ticked, are dropped.
        If JustRipped = True Then
            Exit Sub
        End If

        RipCD()

    End Sub

    Private Sub CmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBrowse.Click
        Dim xForm As New DirectoryDialog

        xForm.Title = "Select an output directory"
        xForm.BrowseFor = BrowseForTypes.Directories

        xForm.ShowDialog(Me)

        ' TxtPath changes only when the dialog reports a non-empty selection.
        If xForm.Selected <> "" Then
            TxtPath.Text = xForm.Selected
        End If

    End Sub

    ''' <summary>
    ''' Replaces every character listed in InvalidPathChars, plus / : * ? &lt; &gt; | " backspace
    ''' and NUL, with '-', but keeps '\' so folder separators survive; "AC/DC: Live" becomes "AC-DC-
    ''' Live".
    ''' </summary>
    Public Function ReplaceInvalidFileChars(ByVal InputString As String) As String
        Dim InvalidChars As String
        Dim i As Integer

        InvalidChars = New String(System.IO.Path.InvalidPathChars)
        ' Backslash is removed from the set only after the extra characters are appended.
        InvalidChars = Replace(InvalidChars & "/:*?<>|" & Chr(34) & Chr(8) & Chr(0), "\", "")

        For i = 1 To Len(InvalidChars)
            InputString = Replace(InputString, Mid(InvalidChars, i, 1), "-")
        Next
        Return InputString

    End Function

    ''' <summary>
    ''' Settings are saved first so settings.ini holds the current selections while the dialog is
    ''' open; afterwards format and folder are reloaded with the same fallbacks as Load.
    ''' </summary>
    Private Sub CmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSettings.Click
        SaveSettings()
        Dim settingsDialog As New Settings

        settingsDialog.ShowDialog(Me)

        If ini.ReadInteger("GENERAL", "Format", 0) <= DropFormat.Items.Count - 1 Then
            DropFormat.SelectedIndex = ini.ReadInteger("GENERAL", "Format", 0)
        Else
            DropFormat.SelectedIndex = 0
        End If

        Dim dest As String = ini.ReadString("GENERAL", "Path", System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic))

        Try
            If Not System.IO.Directory.Exists(dest) Then
                dest = System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
            End If
        Catch ex As Exception
            dest = System.Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
        End Try
        If Not System.IO.Directory.Exists(dest) Then
            Try
                System.IO.Directory.CreateDirectory(dest)
            Catch
                dest = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Try
        End If
        TxtPath.Text = dest
    End Sub

    ''' <summary>
    ''' Splits Str on splitchar and converts each part with CInt, which accepts surrounding spaces:
    ''' "32, 40" gives {32, 40}. A non-numeric part throws.
    ''' </summary>
    Public Function CreateArrayFromString(ByVal Str As String, ByVal splitchar As String) As Integer()
        Dim tempstring() As String

        tempstring = Split(Str, splitchar)
        ReDim CreateArrayFromString(UBound(tempstring))
        ' result refers to the same array as the function's return variable, so filling result
        ' fills what is returned.
        Dim result() As Integer = CreateArrayFromString
        Dim i As Integer

        For i = 0 To UBound(tempstring)

            result(i) = CInt(tempstring(i))
        Next i

    End Function

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        ' Only sets the flag; the rip loops and EncodeStream see it during their DoEvents calls.
        DoCancel = True
    End Sub

    ''' <summary>
    ''' Each temp file in the startup folder is removed in its own Try, so one locked file doesn't
    ''' keep the others.
    ''' </summary>
    Private Sub DeleteTempFiles()
        Try
            If File.Exists(Application.StartupPath + "\~tmp.flac") = True Then
                File.Delete(Application.StartupPath + "\~tmp.flac")
            End If

        Catch ex As Exception
        End Try
        Try
            If File.Exists(Application.StartupPath + "\~tmp.wav") = True Then
                File.Delete(Application.StartupPath + "\~tmp.wav")
            End If
        Catch ex As Exception
        End Try
        Try
            If File.Exists(Application.StartupPath + "\~tmp.mp3") = True Then
                File.Delete(Application.StartupPath + "\~tmp.mp3")
            End If
        Catch ex As Exception
        End Try
        Try
            If File.Exists(Application.StartupPath + "\~tmp.ogg") = True Then
                File.Delete(Application.StartupPath + "\~tmp.ogg")
            End If
        Catch ex As Exception
        End Try
        Try
            If File.Exists(Application.StartupPath + "\~tmp.wma") = True Then
                File.Delete(Application.StartupPath + "\~tmp.wma")
            End If
        Catch ex As Exception
        End Try
        Try
            If File.Exists(Application.StartupPath + "\runit.bat") = True Then
                File.Delete(Application.StartupPath + "\runit.bat")
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts the command-line encoder EncCmd fed from channel EncStream, then pushes decoded data
    ''' in 300,000-byte chunks until the channel stops, with progress measured against ln bytes. On
    ''' cancel or a closed form it stops the encoder and returns at once; otherwise it waits 200 ms,
    ''' stops the encoder, then waits 100 ms.
    ''' </summary>
    Private Sub EncodeStream(ByVal EncStream As Integer, ByVal EncCmd As String, ByVal ln As Long)
        Bass.BASS_Encode_Start(EncStream, EncCmd, 0, 0, 0)
        Dim cThisBytes As Long
        Dim buff() As Byte
        Do While Bass.BASS_ChannelIsActive(EncStream) = Bass.PlayingMode.Playing
            ReDim buff(299999)

            ' The buffer is shrunk to the count GetData actually returned, so the encoder gets
            ' only real data.
            ReDim Preserve buff(Bass.BASS_ChannelGetData(EncStream, buff(0), 300000) - 1)
            Bass.BASS_Encode_Write(EncStream, buff(0), UBound(buff) + 1)
            cThisBytes += 300000
            ' Estimated from requested bytes: 900,000 of 30,000,000 gives 3.
            UpdateProgress(100 / (ln / 100 / (cThisBytes / 100)))
            'we need to sleep for a little bit here
            System.Threading.Thread.Sleep(2)
            Application.DoEvents()

            If DoCancel = True OrElse Me.Created = False Then
                Try
                    Bass.BASS_Encode_Stop(EncStream)
                Catch

                End Try

                GoTo endit
            End If
        Loop
        System.Threading.Thread.Sleep(200)
        Try
            Bass.BASS_Encode_Stop(EncStream)
        Catch

        End Try
        System.Threading.Thread.Sleep(100)

endit:
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub CmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAbout.Click

        MsgBox("Calviro Free CD Ripper" + Chr(13) + Chr(10) + "Version 2.70" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Developed by Alex Morgan." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "This product is freeware, and is available for free at www.cdripper-site.example." + Chr(13) + Chr(10) + "It is also for home entertainment and non commercial use only." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Visit www.cdripper-site.example for updates and more information." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "This software uses the LAME, OGG and FLAC Encoding engines and MP3Gain.", vbInformation, "About Calviro Free CD Ripper")

    End Sub

    ''' <summary>
    ''' Builds the full output path. Placeholders are filled with cleaned fields, spaces and doubled
    ''' separators are tidied, then TxtPath and the extension are added. With pattern
    ''' "&lt;artist&gt;\&lt;album&gt;\&lt;number&gt;-&lt;title&gt;", artist "X", empty album, track
    ''' "3" titled "Song", path "C:\Music\" and ".mp3", the result is "C:\Music\X\03-Song.mp3".
    ''' </summary>
    Private Function getoutputfilename(ByVal txtformat As String, ByVal trackname As String, ByVal tracknum As String, ByVal extension As String, ByVal leadingzeros As Boolean) As String

        ' A title that is blank after cleaning becomes "Track n".
        If Trim(ReplaceInvalidFileChars(trackname)) = "" Then
            trackname = "Track " + tracknum
        End If
        If leadingzeros = True Then
            ' The number is padded here, because callers pass it unpadded; "3" becomes "03".
            tracknum = Microsoft.VisualBasic.Right("0" + tracknum, 2)
        End If
        txtformat = Replace(txtformat, "<number>", tracknum)
        txtformat = Replace(txtformat, "<title>", ReplaceInvalidFileChars(trackname))
        txtformat = Replace(txtformat, "<album>", ReplaceInvalidFileChars(TxtAlbum.Text))
        txtformat = Replace(txtformat, "<artist>", ReplaceInvalidFileChars(TxtArtist.Text))
        txtformat = Replace(txtformat, "<genre>", ReplaceInvalidFileChars(TxtGenre.Text))
        txtformat = Replace(txtformat, "<year>", ReplaceInvalidFileChars(TxtYear.Text))
        txtformat = Trim(txtformat)

        'Remove double spaces, etc
        Dim i As Integer = 0
        ' 61 passes remove spaces beside separators and collapse doubled separators left by empty
        ' fields.
        For i = 0 To 60
            txtformat = Replace(txtformat, " \", "\")
            txtformat = Replace(txtformat, "\ ", "\")
            txtformat = Replace(txtformat, "\\", "\")
        Next
        txtformat = Trim(txtformat)
        'Remove Leading/Trailing Slashes
        For i = 0 To 60
            If Len(txtformat) < 2 Then
                txtformat = ReplaceInvalidFileChars(trackname)
            Else
                If Microsoft.VisualBasic.Left(txtformat, 1) = "\" Then
                    txtformat = Mid(txtformat, 2)
                End If
                If Microsoft.VisualBasic.Right(txtformat, 1) = "\" Then
                    txtformat = Mid(txtformat, 1, Len(txtformat) - 1)
                End If
                txtformat = Trim(txtformat)
            End If
        Next

        Dim outputpath As String
        outputpath = TxtPath.Text
        'Remove Leading/Trailing Slashes
        If Microsoft.VisualBasic.Right(outputpath, 1) = "\" Then
            outputpath = Mid(outputpath, 1, Len(outputpath) - 1)
        End If
        ' Up to two ".." and then up to three "." are stripped, so ".mp3", "..mp3" and "mp3" all
        ' become "mp3" before a single dot is added back.
        If Microsoft.VisualBasic.Left(extension, 2) = ".." Then
            extension = Mid(extension, 2)
        End If
        If Microsoft.VisualBasic.Left(extension, 2) = ".." Then
            extension = Mid(extension, 2)
        End If
        If Microsoft.VisualBasic.Left(extension, 1) = "." Then
            extension = Mid(extension, 2)
        End If
        If Microsoft.VisualBasic.Left(extension, 1) = "." Then
            extension = Mid(extension, 2)
        End If
        If Microsoft.VisualBasic.Left(extension, 1) = "." Then
            extension = Mid(extension, 2)
        End If

        ' The whole relative path is cleaned once more; backslashes pass through, so the
        ' subfolders remain.
        txtformat = ReplaceInvalidFileChars(txtformat)

        txtformat = outputpath + "\" + txtformat + "." + Trim(extension)

        Return txtformat

    End Function

    ''' <summary>
    ''' Creates each folder level of a full file path, stopping before the last part, the file name.
    ''' "\\" becomes a placeholder before splitting so a network path keeps its leading pair.
    ''' "C:\Music\X\03-Song.mp3" creates Music and then Music\X under C:. A throw shows a message
    ''' and returns False, which aborts the rip.
    ''' </summary>
    Public Function CreateOutputdir(ByVal txtformat As String) As Boolean

        txtformat = Replace(txtformat, "\\", "[Net]")
        Dim path() As String = Split(txtformat, "\")
        Dim i As Integer
        Dim thispath As String = path(0)
        thispath = Replace(thispath, "[Net]", "\\")
        Dim subpath As String
        ' Each level is rebuilt from the root, so all parent folders are checked before a deeper
        ' one is created.
        For i = 1 To UBound(path) - 1
            Try
                subpath = ""
                Dim c As Integer
                For c = 1 To i
                    subpath = subpath + "\" + path(c)
                Next

                If Not System.IO.Directory.Exists(thispath + subpath) Then
                    System.IO.Directory.CreateDirectory(thispath + "\" + subpath)
                End If
            Catch
                MsgBox("Error: Unable to create Output Filepath" & Chr(13) & Chr(10) & thispath + subpath + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Check security permissions and output folder setting." + Chr(13) + Chr(10) + Chr(13) + Chr(10) + "Aborting Rip.")
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Draws the progress as a fresh bitmap with a green bar percent/100 of its width: 25 on a
    ''' 200-pixel box fills 50 pixels. Values over 100, which the byte estimates can produce, are
    ''' ignored.
    ''' </summary>
    Private Sub UpdateProgress(ByVal percent As Integer)
        If percent > 100 Then ' defend againt return value of > 100.
            Exit Sub
        End If
        Dim ScreenBrush As New System.Drawing.SolidBrush(Color.Green)
        ' The previous Graphics and image are disposed as they are replaced, so repeated calls
        ' don't pile up GDI objects.
        pg.Dispose()
        Dim OldImage As Image = PicProg.Image
        PicProg.Image = New Bitmap(PicProg.Width, PicProg.Height)
        If Not OldImage Is Nothing Then OldImage.Dispose()

        pg = Graphics.FromImage(PicProg.Image)
        pg.Clear(Color.White)
        pg.FillRectangle(ScreenBrush, New Rectangle(0, 0, PicProg.Width * (percent / 100), PicProg.Height))
        ' Refresh paints right away, since the rip loop only runs DoEvents between chunks.
        PicProg.Refresh()
        ScreenBrush.Dispose()

    End Sub

    Private Sub PanelTracks_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTracks.Paint

    End Sub

    Private Sub PanelCDInfo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelCDInfo.Paint

    End Sub
End Class
