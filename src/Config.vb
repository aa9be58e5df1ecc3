' Player settings; Main shows the frame rate when showFPS is set.
Partial Module ValiableAndConstModule
    Public Structure Config

        Public showFPS As Boolean

        Public ShotButton As Integer
        Public MisoButton As Integer

    End Structure
End Module
