' Holds Form1's data structures, the handlers for switch input and for the student settings tabs,
' and the module of shared global variables. Every MouseDown handler on a switch-capable control
' calls picbox_Mousedown, and every MouseUp handler sets up_clicked = True, so one press counts
' only after a release. The settings buttons copy control state into the Settings module variables
' and then call write_student_options, which rewrites the whole per-student options file. The
' custom audio prompt and the statistics files live in appPath and are named by student id.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Diagnostics
Imports Microsoft.DirectX.AudioVideoPlayback
Imports System.Media
Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records a picture's file, an alternate file and a flag for which of the two is shown, plus
    ''' its position and size.
    ''' </summary>
    Structure JLSgraphic
        Dim filename As String
        Dim alt_filename As String
        Dim showing_primary_file As Boolean
        Dim X As Integer
        Dim Y As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure

    ''' <summary>
    ''' Records a frame-based image: its file, position, size, frame count, current frame and
    ''' extension.
    ''' </summary>
    Structure JLSsprite
        Dim filename As String
        Dim X As Integer
        Dim Y As Integer
        Dim Width As Integer
        Dim Height As Integer
        Dim numFrames As Integer
        Dim currentFrame As Integer
        Dim extension As String
    End Structure

    ''' <summary>
    ''' Pairs a PictureBox with its X and Y offsets and a colour string.
    ''' </summary>
    Structure graphic
        Dim pb As PictureBox
        Dim XoffSet As Integer
        Dim YoffSet As Integer
        Dim color As String
    End Structure

    ''' <summary>
    ''' Records a peg's colour and two integer indexes, one into a start box and one into a
    ''' pegboard.
    ''' </summary>
    Structure pegInfo
        Dim pegColor As String
        Dim pegStartboxIndex As Integer
        Dim pegPegboardIndex As Integer
    End Structure

    ''' <summary>
    ''' Records a pegboard slot's required colour and an integer hasPeg value.
    ''' </summary>
    Structure pegboardInfo
        Dim requiredColor As String
        Dim hasPeg As Integer
    End Structure

    ''' <summary>
    ''' Holds one x,y point.
    ''' </summary>
    Structure scanStops
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' This MouseUp handler and the others like it only set up_clicked, which re-arms
    ''' picbox_Mousedown for the next press.
    ''' </summary>
    Private Sub Graphic3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub Graphic4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub Graphic5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub Graphic6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub Graphic7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub Graphic8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub Graphic9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub picBack1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub picBack2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub picHand_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub LabelActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' A press on the label counts as a switch hit, the same as a press on the picture boxes.
    ''' </summary>
    Private Sub LabelActivity_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub

    Private Sub LabelActivity_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub FrameActivity_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub

    Private Sub FrameActivity_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    ''' <summary>
    ''' Checks every item in the activity list, then re-highlights through Highlight_Activity
    ''' starting at index 0 with the "FIRST" mode.
    ''' </summary>
    Private Sub ButtonCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCheckAll.Click
        Dim i As Integer
        For i = 0 To CheckActivity.Items.Count - 1
            CheckActivity.SetItemChecked(i, True)
        Next

        Highlight_Activity(0, "FIRST")
    End Sub

    Private Sub ButtonUncheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUncheckAll.Click
        Dim i As Integer
        For i = 0 To CheckActivity.Items.Count - 1
            CheckActivity.SetItemChecked(i, False)
        Next

        Highlight_Activity(0, "FIRST")
    End Sub

    Private Sub PicUserGuide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicUserGuide.Click
        ' appPath is joined directly to the file name, so it must already end with a path
        ' separator.
        Shell("explorer " & appPath & "aobj_user_guide.htm", AppWinStyle.NormalFocus)

    End Sub

    ''' <summary>
    ''' Only raises a flag; the animation code polls Show_Next_Frame to advance a frame.
    ''' </summary>
    Private Sub Timer_Frame_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Frame.Tick
        Show_Next_Frame = True
    End Sub

    Private Sub TabControl1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.GotFocus

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub RadioBackgroundMusicON_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBackgroundMusicON.CheckedChanged

    End Sub

    Private Sub RadioBackgroundMusicOFF_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioBackgroundMusicOFF.CheckedChanged

    End Sub

    Private Sub TabPage2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Click

    End Sub

    Private Sub ButtonAddImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAddImage.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim newName As String
        OpenFileDialog1.Filter = "JPG files (*.jpg)|*.jpg"
        ' The dialog result is ignored; on Cancel, FileName stays empty, which the check below
        ' relies on.
        OpenFileDialog1.ShowDialog()
        newName = OpenFileDialog1.FileName

        'If they press cancel on the file dialog then do nothing
        If newName <> "" Then
            ' Disposes the previous image before replacing it, so its GDI handle and file lock are
            ' released; Image.FromFile keeps the new file locked while it is shown.
            If PicPromptImage6.Image IsNot Nothing Then PicPromptImage6.Image.Dispose()
            PicPromptImage6.Image = Image.FromFile(newName)
            ' Puts the saved integer interval back into the label, so the +/- buttons start from
            ' the stored value.
            labelSwitchInterval.Text = setSwitchInterval
            customSwitchImageFileName = newName
            ' Nothing is saved yet; the file name and choice are written only when the save button
            ' is pressed.
            RadioButton6.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Saves the switch prompt page: it maps the checked radio button to image numbers 1 to 6,
    ''' reads the interval from the label and encodes the wait option as 1 (checked) or 2
    ''' (unchecked).
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        If RadioButton1.Checked Then
            setSwitchImageNumber = 1
        End If
        If RadioButton2.Checked Then
            setSwitchImageNumber = 2
        End If
        If RadioButton3.Checked Then
            setSwitchImageNumber = 3
        End If
        If RadioButton4.Checked Then
            setSwitchImageNumber = 4
        End If
        If RadioButton5.Checked Then
            setSwitchImageNumber = 5
        End If
        ' In VB an unset string compares equal to "", so a never-added custom picture also
        ' triggers the error below.
        If RadioButton6.Checked Then

            ' ****** WHAT IF THE USER CLICKS ON THE CUSTOM PIC BUTTON BUT THEY HAVE NOT YET  ADDED A
            ' CUSTOM PROMPT SWITCH PIC ?
            If customSwitchImageFileName = "" Then
                MsgBox("Error: You chose to display a custom graphic but you did not add a prompt picture." + vbLf + _
                "Click on the 'Add your own prompt picture' button to add a custom prompt picture", MsgBoxStyle.OkOnly, "Animated Toys")
                ' Exits before anything is assigned or written, so the earlier saved options stay
                ' unchanged.
                Exit Sub
            End If
            setSwitchImageNumber = 6

        End If

        ' The label text is converted implicitly to the Integer setting; for example "4" becomes
        ' 4.
        setSwitchInterval = labelSwitchInterval.Text

        If CheckWaitForPrompt.Checked Then
            setWaitForPrompt = 1
        Else
            setWaitForPrompt = 2
        End If

        ' Rewrites the entire options file from the current global settings, not just the values
        ' changed on this page.
        write_student_options(setStudentId)
        MsgBox("Options saved for " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys")

    End Sub

    Private Sub GroupPromptImages_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupPromptImages.Enter

    End Sub

    Private Sub ButtonIntervalPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIntervalPlus.Click
        ' Converts the label text to a number, adds 1 and converts back; for example "3" becomes
        ' "4".
        labelSwitchInterval.Text = CType(labelSwitchInterval.Text, Double) + 1

    End Sub

    Private Sub ButtonIntervalMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonIntervalMinus.Click
        ' Only an exact 0 is refused. The interval goes from 1 to 0 and then stops.
        If CType(labelSwitchInterval.Text, Double) = 0 Then
            MsgBox("You can't set the switch prompt interval to less than 0")
            Exit Sub
        End If

        labelSwitchInterval.Text = CType(labelSwitchInterval.Text, Double) - 1

    End Sub

    Private Sub RadioButton6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton6.CheckedChanged

    End Sub

    Private Sub Button6_Click_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        show_main_menu()
    End Sub

    ''' <summary>
    ''' Timer_Switch shows the switch prompt, and Timer_Switch_Visible hides it again, so the two
    ''' timers alternate the prompt on and off.
    ''' </summary>
    Private Sub Timer_Switch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Switch.Tick
        showSwitchPrompt()
    End Sub

    Private Sub Timer_Switch_Visible_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_Switch_Visible.Tick
        hideSwitchPrompt()
    End Sub

    Private Sub Button7_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Clears the custom picture and falls back to the first stock prompt. The file name is
        ' saved as empty only when the save button is pressed.
        If PicPromptImage6.Image IsNot Nothing Then PicPromptImage6.Image.Dispose()
        PicPromptImage6.Image = Nothing
        customSwitchImageFileName = ""
        RadioButton1.Checked = True

    End Sub

    Private Sub me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        picbox_Mousedown()
    End Sub

    Private Sub me_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        up_clicked = True
    End Sub

    Private Sub me_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the button becomes checked and when it becomes unchecked, and
    ''' this handler does not test Checked. The integer is converted to the Boolean menuLooping, so
    ''' 1 becomes True.
    ''' </summary>
    Private Sub RadioMenuLoop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioMenuLoop.CheckedChanged
        menuLooping = 1
    End Sub

    Private Sub CheckActivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckActivity.SelectedIndexChanged
        Highlight_Activity(0, "FIRST")
    End Sub

    Private Sub FrameLogon_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles FrameLogon.Enter

    End Sub

    Private Sub RadioMenuNoLoop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioMenuNoLoop.CheckedChanged
        menuLooping = 0
    End Sub

    Private Sub TabPage1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Click

    End Sub

    ''' <summary>
    ''' Only the tab at zero-based index 2 refreshes its display; the other tabs do nothing on
    ''' selection.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        ' ***** SHOW THE CURRENT OBJECT IN THE CALIBRATION TAB
        Dim selected_index As Integer
        selected_index = TabControl1.SelectedIndex

        If selected_index = 2 Then
            show_calibration_object()
        End If

    End Sub


    Private Sub pb4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb4.Click

    End Sub

    Private Sub pb2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb2.Click

    End Sub

    Private Sub pb2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb2.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub pb3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb3.Click

    End Sub

    Private Sub pb3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb3.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub pb4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb4.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub pb5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb5.Click

    End Sub

    ''' <summary>
    ''' Decides whether a press counts. A press is ignored unless a MouseUp has re-armed up_clicked.
    ''' pressed_enter is set when the student is not required to wait for the prompt
    ''' (setWaitForPrompt &lt;&gt; 1), when the interval is 0, or when waiting is required and the
    ''' prompt is showing. For example, with wait = 1, interval = 5 and no prompt shown, none of the
    ''' three conditions hold. pressed_enter is never cleared here, so the count below depends on
    ''' its value from before.
    ''' </summary>
    Private Sub picbox_Mousedown()
        ' ***** ONLY SET pressed_enter = TRUE IF THE USER CLICKED THEN RELEASED IT ****
        If up_clicked = False Then
            Exit Sub
        End If

        ' ***** ONLY SET pressed_enter = TRUE IF THE PROMPT SWITCH IS DISPLAYED *****
        If setWaitForPrompt = 1 Then
            ' *** SKIP TO THE NEXT STEP IF THE STUDENT CLICKED SWITCH WAIT = NO PROMPT
        Else
            ' *** ASSUME STUDENT CLICKED SWITCH AT THE WRONG TIME
            pressed_enter = True
        End If

        ' ***** ACCEPT SWITCH HITS IF IN A SILENT AUTOSCAN WITHOUT A VISIBLE SWITCH ******
        If setSwitchInterval = 0 Then
            pressed_enter = True
        End If

        ' *** ACCEPT SIGNALS THAT THE USER ACTUALLY PUSHED THE SWITCH WHILE THE SWITCH IS DISPLAYED
        If (setWaitForPrompt = 1 And switchDisplayed = True) Then
            pressed_enter = True
        End If

        ' Disarms input until the next MouseUp, so holding the button down or repeated MouseDown
        ' events count once.
        up_clicked = False

        ' ******** ONLY INCREMENT THE PRESS COUNT OF THE STUDENT CLICKED THE SWITCH AT THE CORRECT TIME *******
        ' *** IF STUDENT HIT SWITCH CORRECTLY
        If pressed_enter = True Then
            ' *** COLLECT STATISTICS FOR CURRENT ACTIVITY 
            statsNumPresses = statsNumPresses + 1
        End If
    End Sub

    Private Sub pb5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb5.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub PicSwitch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicSwitch.Click

    End Sub

    Private Sub PicSwitch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSwitch.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub pb2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb2.MouseUp
        up_clicked = True
    End Sub

    Private Sub pb3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb3.MouseUp
        up_clicked = True
    End Sub

    Private Sub pb4_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb4.MouseUp
        up_clicked = True
    End Sub

    Private Sub pb5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pb5.MouseUp
        up_clicked = True
    End Sub

    Private Sub PicSwitch_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSwitch.MouseUp
        up_clicked = True
    End Sub

    Private Sub ButtonCustomAudio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCustomAudio.Click
        Dim OpenFileDialog1 As New OpenFileDialog
        Dim newName As String
        Dim audioFileName As String
        OpenFileDialog1.Filter = "Wave files (*.wav)|*.wav"
        OpenFileDialog1.ShowDialog()
        newName = OpenFileDialog1.FileName

        'If they press cancel on the file dialog then do nothing
        If newName <> "" Then
            ' SWITCH AUDIO PROMPT IS INDEX 6 IN SETAUDIOPROMPT()
            audioFileName = appPath + "student_audioprompt_" + LTrim(RTrim(Str(setStudentId))) + ".wav"
            ' Copies the chosen file over any earlier prompt; overwrite is True. With student id
            ' 12, Str gives " 12", and the trims make the name student_audioprompt_12.wav.
            File.Copy(newName, audioFileName, True)
            MsgBox("The New Audio Prompt is now Active", MsgBoxStyle.OkOnly, Nothing)

        End If
    End Sub

    Private Sub ButtonAudioMainMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAudioMainMenu.Click
        show_main_menu()
    End Sub

    Private Sub ButtonPlayAudio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPlayAudio.Click
        Dim audioFileName As String
        audioFileName = appPath + "student_audioprompt_" + LTrim(RTrim(Str(setStudentId))) + ".wav"

        If File.Exists(audioFileName) Then
            ' PlaySync blocks the form until the clip finishes, so the UI does not respond during
            ' playback.
            Sound.SoundLocation = audioFileName
            Sound.Load()
            Sound.PlaySync()
            Sound.Stop()
        Else
            MsgBox("No custom audio prompt was set", MsgBoxStyle.OkOnly, "Animated Toys II")

        End If
    End Sub

    Private Sub ButtonAudioReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAudioReset.Click
        Dim audioFileName As String
        audioFileName = appPath + "student_audioprompt_" + LTrim(RTrim(Str(setStudentId))) + ".wav"

        If File.Exists(audioFileName) Then
            ' After the delete, the play button reports that no custom prompt is set.
            File.Delete(audioFileName)
            MsgBox("The custom audio prompt has been cleared", MsgBoxStyle.OkOnly, "Animated Toys II")
        Else
            MsgBox("No custom audio prompt was set", MsgBoxStyle.OkOnly, "Animated Toys II")

        End If

    End Sub

    ''' <summary>
    ''' Clears the playing flag when playback ends. If restartMP1 is set, the same songDX is played
    ''' again, which loops the song.
    ''' </summary>
    Private Sub MP1_OnCompleted1(ByVal sender As Object, ByVal e As System.EventArgs)
        MP1_is_playing = False
        If restartMP1 Then
            MP1_is_playing = True
            songDX.Play()
        End If
    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub Form1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        up_clicked = True
    End Sub

    Private Sub RadioOneSwitch_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioOneSwitch.CheckedChanged

    End Sub

    Private Sub RadioTwoSwitches_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioTwoSwitches.CheckedChanged


    End Sub

    Private Sub ButtonSaveSwitchFunc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveSwitchFunc.Click
        ' Any state other than one switch checked is saved as 2.
        If RadioOneSwitch.Checked Then
            setStudentSwitches = 1
        Else
            setStudentSwitches = 2
        End If

        write_student_options(setStudentId)
        MsgBox("Options saved for " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys")

    End Sub

    Private Sub Button8_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        show_main_menu()
    End Sub

    Private Sub TabPage6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage6.Click

    End Sub

    Private Sub LabelStudentMusic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelStudentMusic.Click

    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' At least one of the seven audio prompt boxes must be checked; otherwise nothing is
        ' changed or saved.
        If Check_Audio_Prompt_1.Checked = False And Check_Audio_Prompt_2.Checked = False And _
        Check_Audio_Prompt_3.Checked = False And Check_Audio_Prompt_4.Checked = False And _
        Check_Audio_Prompt_5.Checked = False And Check_Audio_Prompt_6.Checked = False And _
        Check_Audio_Prompt_7.Checked = False Then
            MsgBox("At least one prompt has to be checked off", MsgBoxStyle.OkOnly, "Animated Toys II")
            Exit Sub
        End If

        Dim i As Integer
        ' Clears entries 1 to 7 before setting flags from the checkboxes, so an unchecked box is
        ' stored as 0. Entry 0 is not used.
        For i = 1 To 7
            setAudioPrompt(i) = 0
        Next

        If Check_Audio_Prompt_1.Checked Then
            setAudioPrompt(1) = 1
        End If

        If Check_Audio_Prompt_2.Checked Then
            setAudioPrompt(2) = 1
        End If

        If Check_Audio_Prompt_3.Checked Then
            setAudioPrompt(3) = 1
        End If

        If Check_Audio_Prompt_4.Checked Then
            setAudioPrompt(4) = 1
        End If

        If Check_Audio_Prompt_5.Checked Then
            setAudioPrompt(5) = 1
        End If

        If Check_Audio_Prompt_6.Checked Then
            setAudioPrompt(6) = 1
        End If
        If Check_Audio_Prompt_7.Checked Then
            setAudioPrompt(7) = 1
        End If

        write_student_options(setStudentId)
        MsgBox("Options saved for " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys II")

    End Sub

    Private Sub LabelPressesInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelPressesInfo.Click

    End Sub

    Private Sub LabelPressesInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelPressesInfo.MouseDown
        picbox_Mousedown()
    End Sub

    Private Sub LabelPressesInfo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelPressesInfo.MouseUp
        up_clicked = True
    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub startActivity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles startActivity.SelectedIndexChanged
        Dim selected_activity_text As String

        selected_activity_text = startActivity.SelectedItem.ToString()
        ' Maps the selected item's text to an index with Activity_to_Index and highlights it in
        ' "CURRENT" mode.
        Highlight_Activity(Activity_to_Index(selected_activity_text), "CURRENT")

    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        Dim fileName As String

        ' Uses the same trimmed-id naming as the other per-student files; for example, id 3 gives
        ' stats_3_student.csv.
        fileName = appPath + "stats_" + LTrim(RTrim(Str(setStudentId))) + "_student.csv"

        If File.Exists(fileName) Then
            ' Process.Start on a data file opens it with the program that Windows associates with
            ' its extension.
            System.Diagnostics.Process.Start(fileName)
        Else
            MsgBox("No data collected for student " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys II")
        End If

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        Dim fileName As String

        fileName = appPath + "stats_" + LTrim(RTrim(Str(setStudentId))) + "_student.txt"

        If File.Exists(fileName) Then
            System.Diagnostics.Process.Start(fileName)
        Else
            MsgBox("No data collected for student " + setStudentName, MsgBoxStyle.OkOnly, "Animated Toys II")
        End If

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        show_main_menu()
    End Sub

    ''' <summary>
    ''' Needs a double click; the link sets the same pressed_esc flag that the activity code checks.
    ''' </summary>
    Private Sub LabelExitLink_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelExitLink.DoubleClick
        pressed_esc = True

    End Sub
End Class

' **************************************************************************
' ALL THE GLOBAL VARIABLES ARE STORED HERE
' **************************************************************************
Module globvars
    ''' <summary>
    ''' Declared with upper bound 6, so indices 0 to 6 are valid.
    ''' </summary>
    Public switchImage(6) As String
    Public appPath As String
    Public Reward_JPG_Number As Integer
    Public Reward_WAVE_Number As Integer
    ''' <summary>
    ''' Ends with "= " so that the remaining press count can be appended directly.
    ''' </summary>
    Public PressesString As String = "Press the <space> key to advance to the next toy,  Press the <Esc> key to return to the main menu.  Number of presses remaining for this toy = "
    Public settingInfo As String
    Public MP1_is_playing As Boolean
    Public Background_is_playing As Boolean
    Public DXSound_is_playing As Boolean
    Public DXLocalSound_is_playing As Boolean
    Public DXRewardSound_is_playing As Boolean
    Public musicNum As Integer = 1
    Public NumBackgroundSongs As Integer = 26
    Public restartMP1 As Boolean
    ''' <summary>
    ''' Declared Boolean, but the radio handlers assign 1 and 0, which VB converts to True and
    ''' False.
    ''' </summary>
    Public menuLooping As Boolean = True
    ''' <summary>
    ''' Upper bound 50 gives 51 slots, more than NumBackgroundSongs (26).
    ''' </summary>
    Public songArray(50) As Integer
    Public rewardArray(7) As Integer
    ''' <summary>
    ''' Read by picbox_Mousedown: when setWaitForPrompt is 1, a press counts only while this is
    ''' True.
    ''' </summary>
    Public switchDisplayed As Boolean = False
    Public pressesRemaining As Integer
    Public currentReward As Integer
    Public curtainKillCycles As Double

    ' STATISTICS GATHERING VARS THAT ARE USED BY ALL TOYS
    Public statsNumPresses As Integer = 0
    ''' <summary>
    ''' Starts at 0 alongside statsNumPresses; this file does not show where it is incremented.
    ''' </summary>
    Public statsNumGoodPresses As Integer = 0
    Public statsNumToys As Integer = 0
    Public statsStartTime As DateTime
    Public statsStopTime As DateTime
    Public statsElapsedTime As TimeSpan
    ''' <summary>
    ''' A Double companion to statsElapsedTime.
    ''' </summary>
    Public statsTimeDiff As Double


End Module
