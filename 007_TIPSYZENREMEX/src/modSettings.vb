''' <summary>
''' Holds four Boolean flags with fixed defaults that any code in the assembly can read or change.
''' </summary>
Module modSettings

    Friend BringToFront As Boolean = True
    Friend OnLoadDeleteTemp As Boolean = False
    Friend OnLoadOpenFiles As Boolean = True
    Friend OnExitDeleteTemp As Boolean = True

End Module
