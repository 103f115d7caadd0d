Module Setup

    ''' <summary>
    ''' Starts the install on the window the program shows: the Wizard worker copies and
    ''' registers, the Status timer moves the progress bar.
    ''' </summary>
    Public Sub Start()
        GUI.HasFinished = False
        GUI.ProgressBar1.Visible = True
        GUI.Status.Start()
        GUI.Wizard.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Makes the shortcut Ordner\Name.lnk that starts Ziel in Arbeitsverzeichnis.
    ''' </summary>
    Public Sub crtVerknuepfung(ByVal Ziel As String, ByVal Ordner As String, ByVal Name As String, ByVal Arbeitsverzeichnis As String)
        Dim Shell As Object = CreateObject("WScript.Shell")
        Dim Verknuepfung As Object = Shell.CreateShortcut(Ordner & "\" & Name & ".lnk")
        Verknuepfung.TargetPath = Ziel
        Verknuepfung.WorkingDirectory = Arbeitsverzeichnis
        Verknuepfung.Save()
    End Sub

End Module
