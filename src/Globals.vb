''' <summary>
''' State shared by the main window, its track rows and the settings dialog.
''' </summary>
Public Module Globals

    ' The disc stream that a track row plays.
    Public PlayCdStream As Integer
    ' Set when a row starts playing, so the drive timer marks that row's button "Stop".
    Public DoPlay As Boolean
    ' True while a track plays, so the drive timer plays the next one when it ends.
    Public shouldbeplaying As Boolean
    Public DoCancel As Boolean
    Public JustRipped As Boolean
    ' The playing track, counted from zero.
    Public GlobalTrack As Integer
    Public GlobalDriveNum As Integer
    ' Bit rates in kb/s; the settings store indexes into them.
    Public MP3Freqs() As Integer
    Public WMAFreqs() As Integer

End Module
