''' <summary>
''' Entry point that runs a new GALBERA_Main through Application.Run's message loop.
''' </summary>
Module GALBERA
    Public Sub Main()
        Application.Run(New GALBERA_Main)
    End Sub
End Module
