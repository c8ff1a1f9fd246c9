' Stand-in for SC.exe, the Commander program that the launcher starts, which is not here.
' It shows that it was started: it adds the time and its arguments as a line to SC.log beside it, then exits.
Module SC

    Sub Main(ByVal args As String())
        Dim logFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SC.log")
        File.AppendAllText(logFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " | started | " & String.Join(" ", args) & Environment.NewLine)
    End Sub

End Module
