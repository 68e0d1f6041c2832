' Stand-in for the BraleNexSE updater that the program starts as StartupPath\"BraleNexSE Updater"
' with /silent (10 seconds after the start) or /checknow (Help > Check for Update). No update
' server can be reached from this machine, so it says so and ends with exit code 1.
Module Updater
    Function Main(args As String()) As Integer
        Console.WriteLine("BraleNexSE Updater (" & String.Join(" ", args) & "): no update server can be reached from this machine; no update was looked for.")
        Return 1
    End Function
End Module
