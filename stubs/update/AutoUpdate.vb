' STAND-IN for the external updater AutoUpdate.exe, which cannot be had here. The program
' downloads it from the update server into its own folder and starts it with one argument
' "exe|url|file|&**#@!|arguments". This stand-in replaces nothing and starts nothing: it only
' records the arguments it was started with, one line per start, in $HOME/AutoUpdate.txt.

Module AutoUpdate

    Sub Main(ByVal Argumente As String())
        Dim Protokoll As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "AutoUpdate.txt")
        IO.File.AppendAllText(Protokoll, String.Join(" ", Argumente) & vbLf)
    End Sub

End Module
