''' <summary>
''' Holds one program-wide flag, OnExitDeleteTemp, which defaults to True.
''' </summary>
Module modSettings
    Friend OnExitDeleteTemp As Boolean = True
End Module
