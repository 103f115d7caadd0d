<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The jobs of the setup program, each through the window the program shows. Every test starts
''' the program anew; what is still open at its end is closed.
''' </summary>
Public Class JobTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Finish()
    End Sub

    ''' <summary>
    ''' The colour of an image's first pixel: each placeholder picture has a colour of its own.
    ''' </summary>
    Private Shared Function Colour(ByVal Picture As Func(Of Image)) As Color
        Return OnUi(Function() CType(Picture(), Bitmap).GetPixel(0, 0))
    End Function

#Region "Start, window and art"

    <Fact>
    Public Sub StartShowsSplashThenFadesInTheFilledWindow()
        Start()
        Assert.True(SplashShown)
        Assert.True(OnUi(Function() Gui.Opacity >= 0.95))
        Assert.Equal("Outlaws # NGI 3.0", OnUi(Function() Gui.lblGame.Text))
        Assert.Equal("Hi " & Environment.UserName & "!", OnUi(Function() Gui.lblWelcome.Text))
        Assert.StartsWith("Welcome to the Outlaws setup program.", OnUi(Function() Gui.lblText.Text))
        Assert.Equal("C:\Games\Outlaws", OnUi(Function() Gui.txtZiel.Text))
        ' Zeichnen paints the setup picture at (25, 210), 128 by 128.
        Dim Painted As Color = OnUi(Function()
                                        Dim Picture As New Bitmap(Gui.ClientSize.Width, Gui.ClientSize.Height)
                                        Gui.DrawToBitmap(Picture, New Rectangle(Point.Empty, Picture.Size))
                                        Return Picture.GetPixel(89, 274)
                                    End Function)
        Assert.Equal(Colour(Function() Outlaws_NGI.My.Resources.setup), Painted)
    End Sub

    ''' <summary>
    ''' Drags over the window from (10, 10) to (X, Y) with Button, all in one go on its thread so
    ''' that no late move from the X server comes between, and returns how far the window moved.
    ''' </summary>
    Private Shared Function Drag(ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer) As Size
        Return OnUi(Function()
                        Dim Before As Point = Gui.Location
                        Fire(Gui, "OnMouseDown", New MouseEventArgs(Button, 1, 10, 10, 0))
                        Fire(Gui, "OnMouseMove", New MouseEventArgs(Button, 0, X, Y, 0))
                        Return New Size(Gui.Left - Before.X, Gui.Top - Before.Y)
                    End Function)
    End Function

    <Fact>
    Public Sub DraggingWithTheLeftButtonMovesTheWindow()
        Start()
        Assert.Equal(New Size(5, 2), Drag(MouseButtons.Left, 15, 12))
        ' Without a button the cursor moves alone.
        Assert.Equal(Size.Empty, Drag(MouseButtons.None, 40, 40))
    End Sub

    <Fact>
    Public Sub FolderAndExitPicturesSwapWhileHovered()
        Start()
        Raise(Gui.imgOrdner, "OnMouseEnter", EventArgs.Empty)
        Raise(Gui.pbExit, "OnMouseEnter", EventArgs.Empty)
        Assert.Equal(Colour(Function() Outlaws_NGI.My.Resources.ordner_2), Colour(Function() Gui.imgOrdner.BackgroundImage))
        Assert.Equal(Colour(Function() Outlaws_NGI.My.Resources.exit_2), Colour(Function() Gui.pbExit.BackgroundImage))
        Raise(Gui.imgOrdner, "OnMouseLeave", EventArgs.Empty)
        Raise(Gui.pbExit, "OnMouseLeave", EventArgs.Empty)
        Assert.Equal(Colour(Function() Outlaws_NGI.My.Resources.ordner), Colour(Function() Gui.imgOrdner.BackgroundImage))
        Assert.Equal(Colour(Function() Outlaws_NGI.My.Resources._exit), Colour(Function() Gui.pbExit.BackgroundImage))
    End Sub

#End Region

#Region "Free space, disc and target"

    <Fact>
    Public Sub FreeSpaceIsPinkBelowAndGreenAboveTheSpaceTheGameNeeds()
        ' A drive of 16 Mb at a path as short as a drive letter, then grown to 2 Gb.
        Directory.CreateDirectory("/Q")
        Host("mount", "-t tmpfs -o size=16m /outlawsngi-drive /Q")
        Try
            Start()
            Ui(Sub() Gui.txtZiel.Text = "/Q/Games/Outlaws")
            WaitFor(Function() OnUi(Function() Gui.lblSpeicher.Text) = "Free space: " & 0.02D & " Gb")
            Assert.Equal(Color.LightPink, OnUi(Function() Gui.lblSpeicher.ForeColor))
            Host("mount", "-o remount,size=2g /Q")
            WaitFor(Function() OnUi(Function() Gui.lblSpeicher.Text) = "Free space: 2 Gb")
            Assert.Equal(Color.GreenYellow, OnUi(Function() Gui.lblSpeicher.ForeColor))
        Finally
            Host("umount", "/Q")
            Directory.Delete("/Q")
        End Try
    End Sub

    <Fact>
    Public Sub ADriveThatIsNotThereIsNotAccessible()
        Start()
        ' The default target, on a drive C: that this machine does not have.
        WaitFor(Function() OnUi(Function() Gui.lblSpeicher.Text) = "Drive is not accessible.")
        Assert.Equal(Color.LightPink, OnUi(Function() Gui.lblSpeicher.ForeColor))
    End Sub

    <Fact>
    Public Sub ADriveWithTheGameIsFoundAsTheDisc()
        Dim Disc As String = NewFolder()
        Dim Drive As String = NewFolder()
        File.WriteAllText(Path.Combine(Disc, "OUTLAWS.EXE"), "game")
        Directory.CreateDirectory(Path.Combine(Disc, "OUTLAWS"))
        Host("mount", "--bind " & Disc & " " & Drive)
        Try
            Start()
            WaitFor(Function() OnUi(Function() Gui.Quellverzeichnis) = Drive)
            Assert.Equal(Colour(Function() Outlaws_NGI.My.Resources.design_disc_found), Colour(Function() Gui.imgDisc.Image))
            Raise(Gui.imgDisc, "OnClick", EventArgs.Empty)
            Answer("Disc found in " & Drive & ". You can proceed with the installation.", DialogResult.OK)
        Finally
            Host("umount", Drive)
        End Try
    End Sub

    <Fact>
    Public Sub WithoutADiscTheClickSaysNoneWasFound()
        Start()
        Raise(Gui.imgDisc, "OnClick", EventArgs.Empty)
        Answer("Couldn't find the Outlaws installation disc.", DialogResult.OK)
        Assert.Null(OnUi(Function() Gui.Quellverzeichnis))
    End Sub

    <Fact>
    Public Sub TheTargetIsTypedOrPickedWithBrowseOrTheFolderPicture()
        Start()
        Ui(Sub() Gui.txtZiel.Text = "/tmp/olinstall")
        Assert.Equal("/tmp/olinstall", OnUi(Function() Gui.Zielverzeichnis))

        For Each Picker As Action In {Sub() Gui.btnBrowse.PerformClick(), Sub() Raise(Gui.imgOrdner, "OnClick", EventArgs.Empty)}
            Dim Picked As String = NewFolder()
            Ui(Sub() Gui.Ordner.SelectedPath = Picked)
            Ui(Picker)
            Close(WaitForForm(Function(Open) Open.GetType().Name = "DialogForm" AndAlso Open.Controls(0).IsHandleCreated), DialogResult.OK)
            WaitFor(Function() OnUi(Function() Gui.txtZiel.Text) = Picked)
            Assert.Equal(Picked, OnUi(Function() Gui.Zielverzeichnis))
        Next
    End Sub

    <Fact>
    Public Sub TheCheckBoxChoosesTheDesktopShortcut()
        Start()
        Ui(Sub() Gui.lblDesktop.Checked = True)
        Assert.True(OnUi(Function() Gui.Verknüpfung))
        Ui(Sub() Gui.lblDesktop.Checked = False)
        Assert.False(OnUi(Function() Gui.Verknüpfung))
    End Sub

#End Region

#Region "Install"

    ''' <summary>
    ''' Installs from Disc into the typed Target with the Start button.
    ''' </summary>
    Private Shared Sub Install(ByVal Disc As String, ByVal Target As String)
        Ui(Sub()
               Gui.Quellverzeichnis = Disc
               Gui.txtZiel.Text = Target
               Gui.btnStart.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub StartInstallsTheGameAndMakesTheChosenShortcuts()
        Dim Disc As String = NewFolder()
        Dim Target As String = Path.Combine(NewFolder(), "Outlaws")
        Dim Game As String = Path.Combine(Disc, "OUTLAWS")
        Directory.CreateDirectory(Game)
        File.WriteAllText(Path.Combine(Game, "OLWIN.EXE"), "game")
        File.WriteAllBytes(Path.Combine(Game, "OUTLAWS.LAB"), New Byte(9999) {})
        For Each Copied In Directory.GetFiles(Game)
            File.SetLastWriteTime(Copied, New Date(2001, 2, 3, 4, 5, 6))
        Next
        Dim Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Directory.CreateDirectory(Desktop)
        Dim Shortcuts As String() = {Path.Combine(Desktop, "Outlaws.lnk"), Path.Combine(Desktop, "Outlaws konfigurieren.lnk")}
        Array.ForEach(Shortcuts, AddressOf File.Delete)

        Start()
        ' Twice into the same folder: first without shortcuts, then with them.
        For Each WithShortcuts In {False, True}
            Ui(Sub() Gui.lblDesktop.Checked = WithShortcuts)
            Install(Disc, Target)
            If Not WithShortcuts Then
                ' Setup has not finished while its patch note is open. (The exit question is not shown
                ' now: Mono's text drawing is not safe to use on two threads at once.)
                WaitForForm(Function(Open) Open.GetType().Name = "MessageBoxForm")
                Assert.Equal("Hi " & Environment.UserName & "!", OnUi(Function() Gui.lblWelcome.Text))
            End If
            Answer("Extract the 'Patch.zip'", DialogResult.OK)
            WaitFor(Function() OnUi(Function() Gui.lblStatus.Text = "Finished!" AndAlso Not Gui.Wizard.IsBusy))
            Assert.Equal(WithShortcuts, File.Exists(Shortcuts(0)))
        Next

        For Each Copied In Directory.GetFiles(Game)
            Dim Copy As String = Path.Combine(Target, Path.GetFileName(Copied))
            Assert.Equal(File.ReadAllBytes(Copied), File.ReadAllBytes(Copy))
            Assert.Equal(New Date(2001, 2, 3, 4, 5, 6), File.GetLastWriteTime(Copy))
        Next
        Dim Key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\")
        Assert.Equal(Target, Key.GetValue("OlPath"))
        Assert.Equal(Target & "\OLWIN.EXE", Key.GetValue("Executable"))
        Assert.Equal(Disc, Key.GetValue("Source Path"))
        Assert.Equal(Outlaws_NGI.My.Resources.LecD3d, File.ReadAllBytes(Path.Combine(Target, "LECD3D.dll")))
        Assert.Equal(Outlaws_NGI.My.Resources.Outlaws_Patch_2_0_0, File.ReadAllBytes(Path.Combine(Target, "Patch.zip")))
        Assert.Contains("TargetPath=" & Target & "\OLWIN.exe", File.ReadAllText(Shortcuts(0)))
        Assert.Contains("TargetPath=" & Target & "\OLCFG.exe", File.ReadAllText(Shortcuts(1)))
        Array.ForEach(Shortcuts, AddressOf File.Delete)
    End Sub

    <Fact>
    Public Sub WithoutThe64BitRegistryTheInstallShowsAnErrorAndEnds()
        Dim Disc As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Disc, "OUTLAWS"))
        Start()
        ' Mono keeps a key opened under a name with a trailing backslash, as the install opens them,
        ' apart from the same key without it, and writes its new values out a few seconds later.
        ' So an earlier install's values are written out first, and the key is deleted by that name.
        Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True)?.Flush()
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Wow6432Node\", False)
        Install(Disc, Path.Combine(NewFolder(), "Outlaws"))
        Answer("An error occurred during the installation process", DialogResult.OK)
        Assert.True(Ended())
    End Sub

#End Region

#Region "Exit and cancel"

    <Fact>
    Public Sub TheExitPictureEndsTheProgramWhenSetupIsNotRunning()
        Start()
        Raise(Gui.pbExit, "OnClick", EventArgs.Empty)
        Assert.True(Ended())
    End Sub

    <Fact>
    Public Sub DuringSetupTheExitPictureAsksAndOnYesStopsTheCopyDeletesTheTargetAndEnds()
        ' A game file of 4 Gb, more than the copy gets through during the test, onto a drive of 1 Gb.
        Dim Disc As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(Disc, "OUTLAWS"))
        Using Large As New FileStream(Path.Combine(Disc, "OUTLAWS", "OUTLAWS.LAB"), FileMode.Create)
            Large.SetLength(4L << 30)
        End Using
        Dim Drive As String = NewFolder()
        Host("mount", "-t tmpfs -o size=1g outlawsngi-target " & Drive)
        Dim Target As String = Path.Combine(Drive, "Outlaws")
        ' A folder mounted in the target, which can't be deleted while it is.
        Dim Mounted As String = Path.Combine(Target, "Mounted")
        Directory.CreateDirectory(Mounted)
        Host("mount", "--bind " & NewFolder() & " " & Mounted)
        Try
            Start()
            Install(Disc, Target)
            WaitFor(Function() OnUi(Function() Gui.lblStatus.Text) = "Copying ... OUTLAWS.LAB")
            Const Question As String = "Setup hasn't finished yet. Do you really want to abort the installation?"

            Raise(Gui.pbExit, "OnClick", EventArgs.Empty)
            Answer(Question, DialogResult.No)
            Answer("Cool!", DialogResult.OK)

            ' Yes stops the copy; a target folder that can't be deleted keeps the window open.
            Raise(Gui.pbExit, "OnClick", EventArgs.Empty)
            Answer(Question, DialogResult.Yes)
            WaitFor(Function() Not Gui.Wizard.IsBusy)
            Assert.True(OnUi(Function() Gui.Visible))
            Assert.True(Directory.Exists(Target))

            Host("umount", Mounted)
            Raise(Gui.pbExit, "OnClick", EventArgs.Empty)
            Answer(Question, DialogResult.Yes)
            Assert.True(Ended())
            Assert.False(Directory.Exists(Target))
        Finally
            Host("umount", "-R -l " & Drive)
        End Try
    End Sub

    <Fact>
    Public Sub CancelAsksAndClosesTheWindowOnYes()
        Start()
        Ui(Sub() Gui.btnCancel.PerformClick())
        Answer("Are you sure you want to cancel?", DialogResult.No)
        Assert.True(OnUi(Function() Gui.Visible))
        Ui(Sub() Gui.btnCancel.PerformClick())
        Answer("Are you sure you want to cancel?", DialogResult.Yes)
        Dim e1 = Ended()
        Assert.True(e1)
    End Sub

#End Region

End Class
