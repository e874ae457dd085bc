' Stand-in for GB's Update.exe, the live update that the setup runs as GB's first update. It
' cannot be had here: it writes a line in Update.log in the folder it runs in, its own, the trace a try can see.
Module Update

    Function Main() As Integer
        File.AppendAllText(Path.Combine(Environment.CurrentDirectory, "Update.log"), DateTime.Now.ToString("s") & " primo update eseguito" & Environment.NewLine)
        Return 0
    End Function

End Module
