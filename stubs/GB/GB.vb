' Stand-in for GB.exe, the GB application that the setup starts at its end. It cannot be had
' here: it writes a line in GB.log in the folder it runs in, its own, the trace a try can see.
Module GB

    Function Main() As Integer
        File.AppendAllText(Path.Combine(Environment.CurrentDirectory, "GB.log"), DateTime.Now.ToString("s") & " GB avviato" & Environment.NewLine)
        Return 0
    End Function

End Module
