' Stand-in for the Windows shell's shortcut maker (WScript.Shell), which is reached through COM on
' Windows. There is no COM here: CreateObject("WScript.Shell") makes this class by its ProgId. The
' .vbproj compiles it in only where the OS is not Windows.

<Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WScriptShell

    Public Function CreateShortcut(ByVal Pfad As String) As Shortcut
        Return New Shortcut(Pfad)
    End Function

End Class

Public Class Shortcut

    Private ReadOnly Pfad As String
    Public TargetPath As String
    Public WorkingDirectory As String

    Public Sub New(ByVal Pfad As String)
        Me.Pfad = Pfad
    End Sub

    ''' <summary>
    ''' Writes the shortcut file at its path, naming the target and the working folder.
    ''' </summary>
    Public Sub Save()
        IO.File.WriteAllText(Pfad, "TargetPath=" & TargetPath & vbLf & "WorkingDirectory=" & WorkingDirectory & vbLf)
    End Sub

End Class
