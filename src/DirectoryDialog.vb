Public Enum BrowseForTypes
    Directories
End Enum

''' <summary>
''' Asks the user for a folder with Windows Forms' folder browser. Selected stays "" when the user
''' cancels.
''' </summary>
Public Class DirectoryDialog

    Public Title As String = ""
    Public BrowseFor As BrowseForTypes = BrowseForTypes.Directories
    Public Selected As String = ""

    Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        Using browser As New FolderBrowserDialog
            browser.Description = Title
            ShowDialog = browser.ShowDialog(owner)
            If ShowDialog = DialogResult.OK Then Selected = browser.SelectedPath
        End Using
    End Function

End Class
