' Stand-in for the Windows shell's start of a batch file, which Mono's Visual Basic runtime can't do
' (its Shell fails on a .bat file with error 53). The program's unqualified Shell calls bind to this
' module: a .bat file goes to the command.com stand-in beside this file, every other call goes on to
' Microsoft.VisualBasic.Interaction.Shell unchanged.
Public Module BatchShell

    Public Function Shell(ByVal PathName As String, Optional ByVal Style As AppWinStyle = AppWinStyle.MinimizedFocus, Optional ByVal Wait As Boolean = False, Optional ByVal Timeout As Integer = -1) As Integer
        Dim program As String = If(PathName.StartsWith(""""), PathName.Split(""""c)(1), PathName.Split(" "c)(0))
        If program.EndsWith(".bat", StringComparison.OrdinalIgnoreCase) Then PathName = "command.com /c " & PathName
        Return Interaction.Shell(PathName, Style, Wait, Timeout)
    End Function

End Module
