''' <summary>
''' Declares Init, the form whose window the tests wait on as the splash screen.
''' </summary>
Public Class Init

End Class
