''' <summary>
''' Holds the shared Plays flag, one Boolean visible across the whole program.
''' </summary>
Module Audio

    Public Plays As Boolean

End Module
