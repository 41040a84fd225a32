' Stand-in for the simulator's flight-track converter CoFliCo.exe (FTR to IGC), which can't be had here:
' the FTRtoIGC menus start it from CondorPath; it only says what it is and exits 0.
Module CoFliCo
    Sub Main()
        Console.WriteLine("CoFliCo stand-in: the flight-track converter is not available here; nothing converted.")
    End Sub
End Module
