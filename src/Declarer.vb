Module Declarer
    ' The folder the program started from.
    Public startPath As String = Application.StartupPath
End Module
