''' <summary>
''' Opens the main window through the shared test base and checks start-up settings, the window's
''' buttons, dragging, saving on close and the folder browser. Settings are written before OpenMain.
''' Dialogs are answered by handlers queued with Answer before the click that opens them.
''' </summary>
Public Class MainWindowTests
    Inherits ProgramTest

    <Fact>
    Public Sub StartShowsFormatsAndTheSavedFormatAndFolder()
        Setting("Format", 3)
        Dim window As Main = OpenMain()
        Assert.Equal({"MP3", "OGG", "WMA", "FLAC", "WAV"}, window.DropFormat.Items.Cast(Of String))
        ' Format 3 indexes the list above, so FLAC is chosen.
        Assert.Equal("FLAC", window.DropFormat.SelectedItem)
        Assert.Equal(Output, window.TxtPath.Text)
    End Sub

    <Fact>
    Public Sub StartFallsBackToMp3AndMyMusicForSettingsItCannotUse()
        ' 9 is past the five formats, and the path names a folder that does not exist.
        Setting("Format", 9)
        Setting("Path", Path.Combine(Work, "gone"))
        Dim window As Main = OpenMain()
        Assert.Equal("MP3", window.DropFormat.SelectedItem)
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyMusic), window.TxtPath.Text)
    End Sub

    <Fact>
    Public Sub WindowMinimizesExitsAndShowsAbout()
        Dim window As Main = OpenMain()
        window.CmdAbout.PerformClick()
        Assert.Contains("Version 2.70", Messages.Single)
        Raise(window.PicMinimize, "Click", EventArgs.Empty)
        WaitFor(Function() window.WindowState = FormWindowState.Minimized, 5)
        window.CmdExit.PerformClick()
        Assert.True(window.IsDisposed)
    End Sub

    <Fact>
    Public Sub DraggingTheWindowMovesItByTheMouse()
        Dim window As Main = OpenMain()
        Dim start As Point = window.Location
        Cursor.Position = New Point(300, 300)
        Raise(window, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Cursor.Position = New Point(340, 290)
        Raise(window, "MouseMove", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Raise(window, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Cursor.Position = New Point(400, 400)
        Raise(window, "MouseMove", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' The window follows the cursor's move of (+40, -10) while the button is down. The move
        ' after MouseUp leaves it where it is.
        Assert.Equal(New Point(start.X + 40, start.Y - 10), window.Location)
    End Sub

    <Fact>
    Public Sub ClosingSavesDriveFormatAndFolderForTheNextStart()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Work, "other")).FullName
        Dim window As Main = OpenMain()
        window.DropFormat.SelectedIndex = 2
        window.TxtPath.Text = folder
        window.Close()
        ' Read with lowercase names, which IniReader matches without case; 0 is the stub's only
        ' drive.
        Assert.Equal(0, New IniReader(Ini).ReadInteger("general", "drive", -1))
        Dim again As Main = OpenMain()
        Assert.Equal("WMA", again.DropFormat.SelectedItem)
        Assert.Equal(folder, again.TxtPath.Text)
    End Sub

    <Fact>
    Public Sub BrowseTakesTheChosenFolderAndCancelKeepsTheOld()
        Dim window As Main = OpenMain()
        ' The handler clicks Cancel, which leaves DirectoryDialog.Selected at "", so TxtPath must
        ' keep Output.
        Answer("DialogForm", Sub(dialog) Click(dialog, "Cancel"))
        window.CmdBrowse.PerformClick()
        Assert.Equal(Output, window.TxtPath.Text)
        Answer("DialogForm", Sub(dialog)
                                 Dim tree As TreeView = dialog.Controls.OfType(Of TreeView).Single
                                 ' Picks the Personal node under the tree's first root, so the
                                 ' path must become that special folder.
                                 tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Personal")
                                 Click(dialog, "OK")
                             End Sub)
        window.CmdBrowse.PerformClick()
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Personal), window.TxtPath.Text)
    End Sub

End Class
