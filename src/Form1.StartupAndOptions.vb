Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Start-up, keys and main menu "

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer

        appPath = Path.GetDirectoryName(GetType(Form1).Assembly.Location) & Path.DirectorySeparatorChar

        ' Built-in prompt pictures in the order of RadioButton1..5: green, red, yellow, blue,
        ' purple.
        For i = 1 To 5
            switchImage(i) = appPath & "aobj_switch_prompt_" & LTrim(RTrim(Str(i))) & ".png"
        Next i
        ' Spoken prompts in the order of Check_Audio_Prompt_1..7, and the rewards Toy_Over shows.
        For i = 1 To 7
            audioPromptFilenames(i) = appPath & "aobj_audio_prompt_" & LTrim(RTrim(Str(i))) & ".wav"
            rewardFilenames(i) = appPath & "aobj_reward_" & LTrim(RTrim(Str(i))) & ".wav"
            rewardImageFilenames(i) = appPath & "aobj_reward_" & LTrim(RTrim(Str(i))) & ".png"
        Next i

        ' A shuffled order of the background songs, which the toys step through with musicNum.
        For i = 1 To NumBackgroundSongs
            songArray(i) = i
        Next i
        Randomize()
        For i = 1 To NumBackgroundSongs
            switchIntegers(songArray(i), songArray(Int(NumBackgroundSongs * Rnd()) + 1))
        Next i

        ' Gives the toys' picture boxes their handles now: see Form1_Layout.
        For Each box In {pb2, pb3, pb4, pb5, PicSwitch}
            Dim handle As IntPtr = box.Handle
        Next

        Calculate_Initial_Speed()
        show_main_menu()
    End Sub

    ''' <summary>
    ''' .NET sizes an AutoSize picture box as soon as its image is set, and the toys read that size
    ''' while the box is still hidden. Mono sizes visible boxes only: a box with a handle asks the
    ''' form for an "AutoSize" layout when its image changes, and here the hidden ones are sized.
    ''' </summary>
    Private Sub Form1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        If e.AffectedProperty <> "AutoSize" Then Exit Sub
        For Each box In {pb2, pb3, pb4, pb5, PicSwitch}
            If box.SizeMode = PictureBoxSizeMode.AutoSize AndAlso box.Image IsNot Nothing Then box.Size = box.Image.Size
        Next
    End Sub

    ''' <summary>
    ''' Enter is switch 1 and counts as a mouse press, once until it is released. Space is switch
    ''' 2, on to the next toy, and Esc goes back to the toy menu. In the toy menu itself the keys
    ''' are the menu's own, so that an Esc there does not end the next session before it starts.
    ''' Under Mono a hidden control keeps the focus, as Start Playing does during a session: keys
    ''' are then the form's alone, so that none clicks a control that can't be seen.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.SuppressKeyPress = ActiveControl IsNot Nothing AndAlso Not ActiveControl.Visible
        If FrameLogon.Visible Then Exit Sub
        If e.KeyCode = Keys.Enter Then picbox_Mousedown()
        If e.KeyCode = Keys.Space Then pressed_a = True
        If e.KeyCode = Keys.Escape Then pressed_esc = True
    End Sub

    Private Sub Form1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        e.Handled = ActiveControl IsNot Nothing AndAlso Not ActiveControl.Visible
        If e.KeyCode = Keys.Enter Then up_clicked = True
    End Sub

    ' The exit link sits in the top right corner, in the 71 pixels the toys keep free of the prompt.
    Private Sub ShowExitLink()
        LabelExitLink.Text = "Exit"
        LabelExitLink.Left = Me.Width - 71
        LabelExitLink.Top = 1
        LabelExitLink.BringToFront()
        LabelExitLink.Visible = True
    End Sub

    Private Sub HideExitLink()
        LabelExitLink.Visible = False
    End Sub

    Private Sub PicStart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicStart.Click
        show_logon()
    End Sub

    Private Sub PicOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicOptions.Click
        show_options()
    End Sub

    ' The fourth picture: the only way out of this borderless, maximized window.
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

#End Region

#Region " Options: students, background music, animation speed "

    ''' <summary>
    ''' The picked student becomes the one every tab edits and saves.
    ''' </summary>
    Private Sub studentlist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles studentlist.SelectedIndexChanged
        ' Clearing the list also lands here, with no name selected.
        If studentlist.Text = "" Then Exit Sub

        setStudentName = studentlist.Text
        populate_screen_options(setStudentName)
        LabelStudentMusic.Text = "Student: " & setStudentName
        LabelStudentSpeed.Text = "Student: " & setStudentName
        LabelStudentAudio.Text = "Student: " & setStudentName
        LabelStats.Text = "Student: " & setStudentName
        Label3.Text = Str(changeKillCycle)
    End Sub

    Private Sub DeleteStudent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteStudent.Click
        ' The Teacher entry holds the defaults that show_options and show_logon read.
        If studentlist.Text = "Teacher" Then
            MsgBox("The Teacher can't be deleted", MsgBoxStyle.OkOnly, "Animated Toys")
            Exit Sub
        End If
        If studentlist.Text = "" Then Exit Sub

        File.Delete(appPath & "student_" & LTrim(RTrim(Str(setStudentId))) & "_options.lgn")
        studentlist.Items.Remove(studentlist.Text)
        studentlist.Text = "Teacher"
    End Sub

    Private Sub ButtonSaveScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSaveScan.Click
        If RadioBackgroundMusicON.Checked Then
            setBackgroundMusic = BACKGROUND_MUSIC_ON
        Else
            setBackgroundMusic = BACKGROUND_MUSIC_OFF
        End If

        write_student_options(setStudentId)
        MsgBox("Options saved for " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys")
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        move_calibration_object()
    End Sub

    ' Go Faster and Go Slower take a tenth off the delay or add a tenth to it.
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        changeKillCycle = Int(changeKillCycle * 0.9)
        Label3.Text = Str(changeKillCycle)
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        changeKillCycle = Int(changeKillCycle * 1.1) + 1
        Label3.Text = Str(changeKillCycle)
    End Sub

    Private Sub ButtonSaveSpeed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSaveSpeed.Click
        setKillCycles = changeKillCycle
        write_student_options(setStudentId)
        MsgBox("Options saved for " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys")
    End Sub

    Private Sub OptionsMainMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSelectMainMenu.Click, ButtonScanMainMenu.Click, ButtonSpeedMainMenu.Click
        show_main_menu()
    End Sub

#End Region

#Region " Music boxes "

    Public Sub Music_Box_Vocal(ByVal parm_kind As String)
        Music_Box("music_box_" & parm_kind)
    End Sub

    Public Sub Music_Box_Instrumental()
        Music_Box("music_box_instrumental")
    End Sub

    ''' <summary>
    ''' A CD player or music box: each of the first five presses plays the next song of the set
    ''' (parm_set_1.mp3 to parm_set_5.mp3) to its end, and the sixth press ends the toy. Esc or
    ''' Space leave at once, also while a song plays.
    ''' </summary>
    Private Sub Music_Box(ByVal parm_set As String)
        Const numSongs As Integer = 5
        Dim i As Integer

        clearPicBoxes()
        up_pressed = True
        pressed_esc = False
        Sound.Stop()

        Dim px As Graphics = Me.CreateGraphics
        px.Clear(Color.Black)

        pb3.Image = Image.FromFile(appPath & parm_set & ".jpg")
        pb3.Left = (Me.Width - pb3.Width) / 2
        pb3.Top = (Me.Height - pb3.Height) / 2
        pb3.BringToFront()
        pb3.Visible = True

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)
        initPressesInfo(numSongs + 1)

        For i = 1 To numSongs + 1

            ActivateSwitchPrompt()

            While 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                If pressed_esc Or pressed_a Then GoTo killIT
                If pressed_enter Then Exit While
            End While

            DeactivateSwitchPrompt()

            If i = numSongs + 1 Then Exit For

            RefreshPressesInfo()

            playDXSound(appPath & parm_set & "_" & LTrim(RTrim(Str(i))) & ".mp3")
            Do While MP1_is_playing
                Application.DoEvents()
                If pressed_esc Or pressed_a Then GoTo killIT
            Loop

        Next i

killIT:

        If songDX IsNot Nothing Then
            songDX.Stop()
            songDX.Dispose()
            songDX = Nothing
        End If
        MP1_is_playing = False
        pb3.Image.Dispose()
        pb3.Image = Nothing
        Sound.Stop()

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        px.Clear(Color.Black)
        px.Dispose()
        activityStatus = "Finished the activity"
    End Sub

#End Region

End Class
