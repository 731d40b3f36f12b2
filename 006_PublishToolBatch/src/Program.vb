''' <summary>
''' Runs Form2 as the main form; Main returns once it closes.
''' </summary>
Module Program
    Sub Main()
        Application.Run(New Form2())
    End Sub
End Module
