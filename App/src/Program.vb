''' <summary>
''' The start: records this run's installer options through ProcessCommandLine.
''' </summary>
Module Program
    Sub Main()
        CommandLineProcessor.ProcessCommandLine()
    End Sub
End Module
