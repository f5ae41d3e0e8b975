''' <summary>
''' Tests of the main form's startup and key handling. Harness.Run gives each lambda a harness with
''' the form, the message boxes it raised, and simulated clicks and keys. The tests cover designer
''' images, the first-start calibration that writes the speed file and the teacher's options, and
''' the picture buttons for the panels, exit and the user guide. They also cover the key handler,
''' which sets Keystrokes flags and counts presses by the Settings values. Files in Harness.Folder
''' and the shared Settings, globvars and Keystrokes values carry between runs, so several tests set
''' them before acting.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub MainFormShowsItsDesignerResources()
        Harness.Run(Sub(h)
                        Assert.Equal(New Drawing.Size(700, 278), h.Form.PicLogo.Image.Size)
                        Assert.Equal(New Drawing.Size(150, 150), h.Form.PicStart.Image.Size)
                        Assert.NotEmpty(h.Form.Label9.Text)
                        Assert.NotNull(h.Form.Icon)
                    End Sub)
    End Sub

    <Fact>
    Public Sub HiddenToyPictureTakesItsImageSize()
        Harness.Run(Sub(h)
                        ' pb3 stays hidden, yet assigning an image must still resize it; 400 by
                        ' 500 is the size expected after loading this file.
                        h.Form.pb3.Image = Drawing.Image.FromFile(Harness.Folder & "book_base.jpg")
                        Assert.False(h.Form.pb3.Visible)
                        Assert.Equal(New Drawing.Size(400, 500), h.Form.pb3.Size)
                    End Sub)
    End Sub

    <Fact>
    Public Sub SyncSoundReturnsOnceItsClipHasPlayed()
        Harness.Run(Sub(h)
                        ' The call blocks until the clip ends. The 0.19 to 3 second range rejects
                        ' both an immediate return and a hang.
                        Dim started = DateTime.Now
                        h.Form.playSyncSoundDX(Harness.Folder & "aobj_reward_1.wav")
                        Dim seconds = (DateTime.Now - started).TotalSeconds
                        Assert.InRange(seconds, 0.19, 3)
                    End Sub)
    End Sub

    <Fact>
    Public Sub FirstStartCalibratesAndLaterStartsKeepTheFiles()
        ' Removing both files forces the first-start path: the calibration message and a freshly
        ' written teacher file.
        File.Delete(Harness.Folder & "aobj_initial_speed.txt")
        File.Delete(Harness.Folder & "student_1111_options.lgn")
        Dim written As DateTime
        Harness.Run(Sub(h)
                        Assert.Contains("Calibration Complete", h.Messages)
                        Dim teacher = Harness.Lines("student_1111_options.lgn")
                        Assert.Equal(16, teacher.Length)
                        Assert.Equal("Teacher", teacher(0))
                        ' The teacher's third line must carry the calibrated speed, the same as
                        ' the first line of the speed file.
                        Assert.Equal(Harness.Lines("aobj_initial_speed.txt")(0), teacher(2))
                        Assert.True(h.Form.PanelLogo.Visible)
                        ' Kept so the second run can prove the speed file was not written again.
                        written = File.GetLastWriteTime(Harness.Folder & "aobj_initial_speed.txt")
                    End Sub)
        ' The files now exist, so this start must raise no message and leave the timestamp
        ' unchanged.
        Harness.Run(Sub(h)
                        Assert.Empty(h.Messages)
                        Assert.Equal(written, File.GetLastWriteTime(Harness.Folder & "aobj_initial_speed.txt"))
                        Assert.True(h.Form.PanelLogo.Visible)
                    End Sub)
    End Sub

    <Fact>
    Public Sub StartAndOptionsPicturesShowTheirPanels()
        Harness.Run(Sub(h)
                        h.Click(h.Form.PicStart)
                        Assert.True(h.Form.FrameLogon.Visible)
                        Assert.Contains("Teacher", h.Form.ListLogon.Items.Cast(Of String)())
                        Assert.Equal(26, h.Form.CheckActivity.Items.Count)
                        h.Click(h.Form.Button4)
                        h.Click(h.Form.PicOptions)
                        Assert.True(h.Form.PanelOptions.Visible)
                        Assert.False(h.Form.PanelLogo.Visible)
                    End Sub)
    End Sub

    <Fact>
    Public Sub ExitPictureClosesTheProgram()
        Harness.Run(Sub(h)
                        h.Click(h.Form.PictureBox1)
                        Assert.True(h.Form.IsDisposed)
                    End Sub)
    End Sub

    <Fact>
    Public Sub UserGuidePictureOpensTheGuide()
        Dim bin = Path.Combine(Path.GetTempPath(), "toys-explorer")
        Directory.CreateDirectory(bin)
        File.Delete(Path.Combine(bin, "opened"))
        File.WriteAllText(Path.Combine(bin, "explorer"), "#!/bin/sh" & vbLf & "echo ""$@"" > " & Path.Combine(bin, "opened") & vbLf)
        ' The script must be executable for the shell to run it.
        Diagnostics.Process.Start("chmod", "+x " & Path.Combine(bin, "explorer")).WaitForExit()
        ' Prepending the folder makes this script be found before any other program of that name.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Harness.Run(Sub(h) h.Click(h.Form.PicUserGuide))
        Dim waited = 0
        ' The launch may finish after the click returns, so the loop polls for up to 51 tries of
        ' 100 ms, about five seconds.
        Do Until File.Exists(Path.Combine(bin, "opened")) OrElse waited > 50
            Threading.Thread.Sleep(100)
            waited += 1
        Loop
        Dim guide = File.ReadAllText(Path.Combine(bin, "opened")).Trim()
        Assert.Equal(Harness.Folder & "aobj_user_guide.htm", guide)
        Assert.True(File.Exists(guide))
    End Sub

    <Fact>
    Public Sub KeysSetTheSwitchFlags()
        Harness.Run(Sub(h)
                        Settings.setWaitForPrompt = 2
                        Settings.setSwitchInterval = 1
                        globvars.statsNumPresses = 0
                        ' Enter pressed twice without a release counts once, since held-key
                        ' repeats are not counted.
                        h.Key(Keys.Enter, release:=False)
                        h.Key(Keys.Enter, release:=False)
                        Assert.True(Keystrokes.pressed_enter)
                        Assert.Equal(1, globvars.statsNumPresses)
                        ' Raising key-up clears the held state, so the next Enter counts as a
                        ' second press.
                        Harness.Raise(h.Form, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                        h.Key(Keys.Enter)
                        Assert.Equal(2, globvars.statsNumPresses)
                        h.Key(Keys.Space)
                        Assert.True(Keystrokes.pressed_a)
                        h.Key(Keys.Escape)
                        Assert.True(Keystrokes.pressed_esc)
                        ' With the logon frame shown, Escape must no longer set the flag.
                        h.Click(h.Form.PicStart)
                        h.Key(Keys.Escape)
                        Assert.False(Keystrokes.pressed_esc)
                    End Sub)
    End Sub

    <Fact>
    Public Sub EnterWaitsForThePromptWhenTheStudentMust()
        Harness.Run(Sub(h)
                        Settings.setWaitForPrompt = 1
                        Settings.setSwitchInterval = 1
                        globvars.switchDisplayed = False
                        Keystrokes.pressed_enter = False
                        ' With setWaitForPrompt at 1, Enter is ignored while switchDisplayed is
                        ' False and is accepted once it is True.
                        h.Key(Keys.Enter)
                        Assert.False(Keystrokes.pressed_enter)
                        globvars.switchDisplayed = True
                        h.Key(Keys.Enter)
                        Assert.True(Keystrokes.pressed_enter)
                    End Sub)
    End Sub

End Class
