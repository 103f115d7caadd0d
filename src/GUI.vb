' Runs the setup window for a game. Timers look for the disc's executable on every drive, show the
' free space on the target drive and fade the form in. The user picks a target folder, and the
' rest of the install is done by Wizard, a background worker started outside this file. Wizard
' copies the disc folder's files, clears their attributes, writes registry values, drops two
' embedded files and can create desktop shortcuts. The UI handlers and the worker share the fields
' Quellverzeichnis, Zielverzeichnis and Verknüpfung, so these must be set before the worker
' starts. HasFinished decides whether closing the window asks first and cancels the worker.
Imports System.IO
Imports System.Math
Imports System.Threading
Imports System.ComponentModel


Public Class GUI

#Region "Variablendeklaration"

    Public Spielname As String = "Outlaws"
    ''' <summary>
    ''' Appended to each drive root by Disc_Tick_1; a drive counts as the install disc when that
    ''' path exists.
    ''' </summary>
    Public Suchdatei As String = "\OUTLAWS.EXE"
    Public Quellverzeichnis As String
    ''' <summary>
    ''' Default target, "C:\Games\Outlaws". It stays in step with txtZiel through
    ''' txtZiel_TextChanged, and the worker reads it for every path it writes.
    ''' </summary>
    Public Zielverzeichnis As String = "C:\Games\" & Spielname
    Public Finalverzeichnis As Boolean = False
    Public Verknüpfung As Boolean = False
    Public Version As String = "NGI 3.0"
    Public SysWOW64 As String = Environment.GetEnvironmentVariable("WINDIR") & "\SysWOW64"
    ''' <summary>
    ''' Bytes of free space needed for the label to turn green. Divided by 1073741824 (1024^3) this
    ''' is about 1.003 Gb.
    ''' </summary>
    Public reqSpeicher As Int32 = 1077000000
    ''' <summary>
    ''' Starts True, so exiting before any install just quits. Wizard_ProgressChanged sets it back
    ''' to True once every step is done.
    ''' </summary>
    Public HasFinished As Boolean = True
#End Region

#Region "Fensterzieher"

    Private Sub GUI_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Location speichern
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Remembers where the button went down, in client coordinates. GUI_MouseMove measures
            ' the drag offset from this point.
            MausLocation = e.Location
        End If
    End Sub

    Private MausLocation As Point
    Private Sub GUI_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Moves the form by the cursor's distance from the press point. Pressed at (100,20)
            ' and now at (110,25), the form shifts by (10,5), so the grabbed spot stays under the
            ' cursor.
            Me.Location = (e.Location - New Size(MausLocation)) + New Size(Me.Location)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Redraws three resource images at fixed positions and sizes on every paint.
    ''' </summary>
    Public Sub Zeichnen(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.DrawImage(My.Resources.setup, 25, 210, 128, 128)

        e.Graphics.DrawImage(My.Resources.gnome_dev_cdrom_audio, 4, 6, 32, 32)
        e.Graphics.DrawImage(My.Resources.install, 10, 50, 170, 170)
    End Sub
#Region "Imageswap"

    Private Sub imgOrdner_Hover(sender As Object, e As EventArgs) Handles imgOrdner.MouseEnter
        imgOrdner.BackgroundImage = My.Resources.ordner_2
    End Sub

    Private Sub imgOrdner_Leave(sender As Object, e As EventArgs) Handles imgOrdner.MouseLeave
        imgOrdner.BackgroundImage = My.Resources.ordner
    End Sub

    Private Sub pbExit_Hover(sender As Object, e As EventArgs) Handles pbExit.MouseEnter
        pbExit.BackgroundImage = My.Resources.exit_2
    End Sub

    Private Sub pbExit_Leave(sender As Object, e As EventArgs) Handles pbExit.MouseLeave
        pbExit.BackgroundImage = My.Resources._exit
    End Sub

#End Region

#Region "Formload"

    Private Sub GUI_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Refresh()
        ' The window starts fully transparent; styOpacitySrt then raises the opacity tick by tick.
        Me.Opacity = 0
        Me.DoubleBuffered = True

        styOpacitySrt.Enabled = True
        lblGame.Text = Spielname & " # " & Version
        lblWelcome.Text = "Hi " & Environment.UserName & "!"
        txtZiel.Text = Zielverzeichnis
        lblText.Text = "Welcome to the " & Spielname & " setup program. This new installation wizard is fully compatible with Windows 64-bit computers and also contains every available Update for the game."

        Ordner.Description = "Select a directory where you want to install " & Spielname
        ' Starts the free-space polling, which reads the drive letter from txtZiel.
        FreierSpei.Enabled = True
        FreierSpei.Start()

        Me.Refresh()
    End Sub

#End Region

#Region "styOpacity-Timer"
    ' fade in?!

    Private Sub styOpacitySrt_Tick(sender As Object, e As EventArgs) Handles styOpacitySrt.Tick

        ' Each step adds 0.015, so it takes 64 ticks to pass 0.95 (63 steps give 0.945). From then
        ' on, every tick calls Init.Close().
        If Me.Opacity < 0.95 Then
            Me.Opacity += 0.015
        Else
            Init.Close()
        End If
    End Sub

#End Region

#Region "Aufräumen"

    Private Sub pbExit_Click(sender As Object, e As EventArgs) Handles pbExit.Click
        Try
            ' With no install running, the app quits at once without asking.
            If HasFinished = True Then
                Application.Exit()
            Else
                Dim result As DialogResult = MessageBox.Show("Setup hasn't finished yet. Do you really want to abort the installation?", "Are you sure?", MessageBoxButtons.YesNo)
                If result = DialogResult.No Then
                    MessageBox.Show("Cool!")
                ElseIf result = DialogResult.Yes Then
                    If HasFinished = False Then

                        Wizard.CancelAsync()
                        Wizard.Dispose()
                        ' The worker stops at its next block of the copy; the folder is deleted once it has.
                        Do While Wizard.IsBusy
                            Application.DoEvents()
                        Loop
                        ' Deletes the whole target tree, including any partly copied file left by
                        ' the cancelled worker.
                        System.IO.Directory.Delete(Zielverzeichnis, True)
                        Application.Exit()
                    Else
                        MessageBox.Show("In the meantime the installation has been completed. Too late!")

                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Freier Speicher"

    Private Sub FreierSpei_Tick(sender As Object, e As EventArgs) Handles FreierSpei.Tick
        ' Any error, such as a bad path in txtZiel, skips to the next statement rather than
        ' stopping the timer.
        On Error Resume Next
        ' Takes the first two characters as the drive, e.g. "C:" from "C:\Games\Outlaws".
        Dim Laufwerk As String = txtZiel.Text.Substring(0, 2)
        Dim d As DriveInfo = My.Computer.FileSystem.GetDriveInfo(Laufwerk)

        If d.IsReady = False Then
            lblSpeicher.ForeColor = Color.LightPink
            lblSpeicher.Text = "Drive is not accessible."
        Else
            ' The label is green only when free space strictly exceeds reqSpeicher.
            If d.TotalFreeSpace > reqSpeicher Then
                lblSpeicher.ForeColor = Color.GreenYellow
            Else
                lblSpeicher.ForeColor = Color.LightPink
            End If

            ' Converts bytes to Gb with two decimals: 5368709120 free bytes gives "Free space: 5
            ' Gb".
            Dim Speicher As Decimal = Round(d.TotalFreeSpace / 1073741824, 2)
            lblSpeicher.Text = "Free space: " & Speicher & " Gb"

        End If

    End Sub

#End Region

#Region "Klick auf Disc"

    Private Sub imgDisc_Click(sender As Object, e As EventArgs) Handles imgDisc.Click
        ' Quellverzeichnis stays Nothing until a disc is seen, and VB compares Nothing as equal to
        ' "", so this branch also covers the unset case.
        If Quellverzeichnis = "" Then
            MsgBox("Couldn't find the " & Spielname & " installation disc.")
        Else
            MsgBox("Disc found in " & Quellverzeichnis & ". You can proceed with the installation.")
        End If
    End Sub

#End Region

#Region "Verzeichnisse festlegen"

    Private Sub txtZiel_TextChanged(sender As Object, e As EventArgs) Handles txtZiel.TextChanged
        Zielverzeichnis = txtZiel.Text
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves the target unchanged. Setting txtZiel also fires
    ''' txtZiel_TextChanged, which updates Zielverzeichnis.
    ''' </summary>
    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        If Ordner.ShowDialog() = DialogResult.OK Then
            Me.txtZiel.Text = Ordner.SelectedPath
            Zielverzeichnis = Ordner.SelectedPath
        End If

    End Sub

    Private Sub imgOrdner_Click(sender As Object, e As EventArgs) Handles imgOrdner.Click
        If Ordner.ShowDialog() = DialogResult.OK Then
            Me.txtZiel.Text = Ordner.SelectedPath
            Zielverzeichnis = Ordner.SelectedPath
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Dim btn As MsgBoxResult = MsgBox("Are you sure you want to cancel?", MsgBoxStyle.YesNo)
        If btn = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

#End Region

#Region "Copy your life away"

    Delegate Sub SetLabelTextInvoker(label As Label, Text As String)

    ''' <summary>
    ''' Can be called from the worker thread. Off the UI thread it re-invokes itself through the
    ''' label, and on the UI thread it always writes lblStatus, whatever label is passed.
    ''' </summary>
    Sub SetLabelText(ByVal Label As Label, ByVal Text As String)
        If Label.InvokeRequired Then
            'If we are not on the UI thread (which would require InvokeRequired to be true) then we can call Invoke on the parent control/form to callback ourselves, but running on the UI thread this time.
            Label.Invoke(New SetLabelTextInvoker(AddressOf SetLabelText), Label, Text)
        Else
            'We are on the parent's thread, so we can access its controls - it controls its own access.
            lblStatus.Text = Text
        End If
    End Sub

    Private Sub Wizard_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Wizard.DoWork

        Try
            ' Creates the target, including any missing parent folders. A failure here is ignored,
            ' and the first file copy then raises the error inside the main Try.
            System.IO.Directory.CreateDirectory(Zielverzeichnis)

        Catch ex As Exception

        End Try

        Try
            Dim Dateiname As String
            Dim buffer As Byte()

            SetLabelText(lblStatus, "Preparing ...")
            ' Copies only the top-level files of the disc's OUTLAWS folder; subfolders are not
            ' copied.
            For Each Dateipfad In My.Computer.FileSystem.GetFiles(Quellverzeichnis & "\OUTLAWS")
                Dateiname = System.IO.Path.GetFileName(Dateipfad)
                Using Stream_Source As New FileStream(Dateipfad, FileMode.Open, FileAccess.Read, FileShare.Read)
                    Using Stream_Destination As New FileStream(Zielverzeichnis & "\" & Dateiname, FileMode.Create)
                        Dim llength As Long = Stream_Source.Length
                        Dim totalRead As Long = 0
                        ' A VB array bound of 2048 makes a 2049-byte buffer, so each pass moves up
                        ' to 2049 bytes.
                        buffer = New Byte(2048) {}
                        Dim bytesRead As Integer
                        Do
                            ' Cancellation is checked once per block. Exit Sub still disposes both
                            ' streams through the Using blocks, leaving a partial file behind.
                            If Wizard.CancellationPending Then Exit Sub
                            bytesRead = Stream_Source.Read(buffer, 0, buffer.Length)
                            Stream_Destination.Write(buffer, 0, bytesRead)
                            totalRead += bytesRead
                            SetLabelText(lblStatus, "Copying ... " & Dateiname)
                            Application.DoEvents()
                        Loop While llength <> totalRead
                        Dim InfoOrigin As System.IO.FileInfo
                        Dim InfoCopy As System.IO.FileInfo
                        InfoOrigin = New System.IO.FileInfo(Dateipfad)
                        InfoCopy = New System.IO.FileInfo(Zielverzeichnis & "\" & Dateiname)
                        ' Both streams are closed before the timestamp is set, so a final flush on
                        ' close cannot overwrite the copied time.
                        Stream_Source.Close()
                        Stream_Destination.Close()
                        InfoCopy.LastWriteTime = InfoOrigin.LastWriteTime
                    End Using
                End Using
                Application.DoEvents()
            Next

            SetLabelText(lblStatus, "Setting file attributes ...")
            ' Searches recursively and resets every file's attributes to Normal, clearing flags
            ' such as read-only.
            For Each Dateipfad In My.Computer.FileSystem.GetFiles(Zielverzeichnis, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
                System.IO.File.SetAttributes(Dateipfad, FileAttributes.Normal)
            Next

            SetLabelText(lblStatus, "Registering components ...")

            ' Each level of the key path is opened writable before its child is created.
            ' CreateSubKey returns an existing key, so running setup again works. A key that can't
            ' be opened gives Nothing, and the next call throws into the Catch below.
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\", True).CreateSubKey("LucasArts Entertainment Company")
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\", True).CreateSubKey("Outlaws")
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws", True).CreateSubKey("v1.0")
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("OlPath", Zielverzeichnis, Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Executable", Zielverzeichnis & "\OLWIN.EXE", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Install Path", Zielverzeichnis, Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Source Path", Quellverzeichnis, Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Display Dirver", Zielverzeichnis & "\LECDRAW.DLL", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Music Dirver", Zielverzeichnis & "\LECMUSIC.DLL", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Network Dirver", Zielverzeichnis & "\Lecwsock.DLL", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Sound Dirver", Zielverzeichnis & "\LECWAVE.DLL", Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\LucasArts Entertainment Company\Outlaws\v1.0\", True).SetValue("Video Dirver", Zielverzeichnis & "\LECSMUSH.DLL", Microsoft.Win32.RegistryValueKind.String)

            SetLabelText(lblStatus, "Patching ...")


            ' The append argument is False, so an existing LECD3D.dll or Patch.zip is replaced
            ' rather than extended.
            My.Computer.FileSystem.WriteAllBytes(Zielverzeichnis & "\LECD3D.dll", My.Resources.LecD3d, False)
            ' Both files come from embedded resources, so this step needs no disc access.
            My.Computer.FileSystem.WriteAllBytes(Zielverzeichnis & "\Patch.zip", My.Resources.Outlaws_Patch_2_0_0, False)

            MsgBox("Extract the 'Patch.zip' which can be found in the Outlaws game directory in case you want to upgrade Outlaws to version 2.0.0. The patched LecD3d.dll was found on http://community.example (C) by PatchAuthor.")
            SetLabelText(lblStatus, "Creating shortcut ...")


            If (Verknüpfung) Then
                ' Only runs when the desktop checkbox was ticked. Both shortcuts use the target
                ' folder as their working directory.
                Setup.crtVerknuepfung(Zielverzeichnis & "\OLWIN.exe", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Outlaws", Zielverzeichnis)
                Setup.crtVerknuepfung(Zielverzeichnis & "\OLCFG.exe", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Outlaws konfigurieren", Zielverzeichnis)
            End If
            ' Raises Wizard_ProgressChanged, which marks setup finished and stops the Status
            ' timer, once every step is done.
            Wizard.ReportProgress(1)
        Catch ex As Exception
            ' Any failing step, such as registry access without admin rights, shows the message
            ' and exits the app.
            MsgBox("An error occurred during the installation process: " & ex.Message)
            Application.Exit()
        End Try
        SetLabelText(lblStatus, "Finished!")
        Application.DoEvents()
        Wizard.Dispose()
        Wizard.CancelAsync()
    End Sub

    ''' <summary>
    ''' Called once, by ReportProgress after the last install step.
    ''' </summary>
    Private Sub Wizard_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles Wizard.ProgressChanged
        ' Stops the folder-size polling so the progress bar keeps its last value.
        Status.Stop()
        Status.Enabled = False
        ' Lets pbExit_Click quit without asking.
        HasFinished = True
        lblWelcome.Text = "Finished!"
        lblText.Text = "Yep, everything is done! Have fun with " & Spielname & "!"
    End Sub
#End Region

    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnStart.Click
        Setup.Start()
    End Sub

    Private Sub lblDesktop_CheckedChanged(sender As Object, e As EventArgs) Handles lblDesktop.CheckedChanged
        ' Copies the checkbox state into Verknüpfung, which the worker reads at the shortcut step.
        If lblDesktop.Checked Then
            Verknüpfung = True
        Else
            Verknüpfung = False
        End If
    End Sub

    Private Sub Disc_Tick(sender As Object, e As EventArgs)

    End Sub

#Region "Ist die DiscPresent?"

    Private Sub Disc_Tick_1(sender As Object, e As EventArgs) Handles Disc.Tick
        ' Every drive is checked on each tick with no early exit, so when several drives match,
        ' the last one found sets Quellverzeichnis.
        For Each Laufwerke As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If My.Computer.FileSystem.FileExists(Laufwerke.ToString & Suchdatei) Then
                imgDisc.Visible = True
                imgDisc.Image = My.Resources.design_disc_found
                imgDisc.ForeColor = Color.GreenYellow

                ' Holds the drive root, e.g. "D:\", and the worker copies from this root plus
                ' "\OUTLAWS".
                Quellverzeichnis = Laufwerke.ToString
                If Audio.Plays = True Then
                End If
            End If

        Next
    End Sub

#End Region

    Private Sub Status_Tick(sender As Object, e As EventArgs) Handles Status.Tick
        Try
            Dim ProgInt As Long = 0
            Dim di As New System.IO.DirectoryInfo(Zielverzeichnis)
            ' Progress is the total bytes of every file under the target. Files of 1000 and 500
            ' bytes set the bar to 1500.
            Dim aryFi As System.IO.FileInfo() = di.GetFiles("*", IO.SearchOption.AllDirectories)
            Dim fi As System.IO.FileInfo
            For Each fi In aryFi
                ProgInt += fi.Length
            Next
            ' Errors here, such as a target that doesn't exist yet or a total outside the bar's
            ' range, are swallowed, and the bar keeps its previous value.
            ProgressBar1.Value = ProgInt
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Stoppuhr_Tick(sender As Object, e As EventArgs) Handles Stoppuhr.Tick

    End Sub
End Class
