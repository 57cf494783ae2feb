''' <summary>
''' Plays one CD track through BASS when the button caption reads "play", and stops playback
''' otherwise; it shares the current stream, drive number, track index and play flags with other
''' code.
''' </summary>
Public Class Track

    Private Sub CmdCont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCont.Click

        ' LCase makes the caption check case-insensitive, so "Play" or "PLAY" both start playback.
        If LCase(CmdCont.Text) = "play" Then
            Try
                ' The previous stream is stopped and freed before a new one is created, so only
                ' one stream stays open.
                Bass.BASS_ChannelStop(PlayCdStream)
            Catch ex As Exception
            End Try

            Try

                Bass.BASS_StreamFree(PlayCdStream)
            Catch ex As Exception
            End Try

            ' TrackNbr holds a 1-based number while the BASS CD call takes a 0-based index, so "3"
            ' opens index 2.
            PlayCdStream = Bass.BASS_CD_StreamCreate(GlobalDriveNum, CInt(TrackNbr.Text) - 1, 0)
            Bass.BASS_ChannelPlay(PlayCdStream, 1)
            ' Without a stream (a data track, or no disc) no track plays, and the drive timer then
            ' shows Play on every row.
            GlobalTrack = IIf(PlayCdStream = 0, -1, CInt(TrackNbr.Text) - 1)
            DoPlay = True
            shouldbeplaying = (PlayCdStream <> 0)
            System.Windows.Forms.Application.DoEvents()

        Else
            DoPlay = False

            shouldbeplaying = False
            CmdCont.Text = "Play"
            CmdCont.Refresh()
            Try
                Bass.BASS_ChannelStop(PlayCdStream)
            Catch ex As Exception
            End Try

            Try

                Bass.BASS_StreamFree(PlayCdStream)
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub Track_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
