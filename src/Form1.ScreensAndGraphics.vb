' Drives the form's screens and animations: it fills the options and logon panels from student
' option files, switches between menu panels, and draws image-based effects straight onto the form
' or a group box through short-lived Graphics objects. Images are always reloaded from disk by
' file name and disposed after drawing. Positions and sizes are carried between calls in
' JLSgraphic records, so init_JLSgraphic must fill a record before the curtain, shake or show
' routines use it. Audio end handlers clear shared "is playing" flags that other code polls.
' Toy_Over ties these together to count a finished toy, play a reward and sweep a curtain across
' the screen.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Drawing.Graphics
Imports System.Runtime.InteropServices
Imports Microsoft.DirectX.AudioVideoPlayback
Imports Microsoft.DirectX
Imports System.Math
Imports System.Windows.Forms.MouseEventArgs



Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads a student's saved settings through read_student_options, then copies the resulting
    ''' set* values onto the option controls so the panel shows what is stored. Any value other than
    ''' 1 for music, switches, prompts and wait-for-prompt selects the "off", two-switch or
    ''' unchecked state.
    ''' </summary>
    Private Sub populate_screen_options(ByVal parm_studentName As String)
        read_student_options(parm_studentName)
        If setBackgroundMusic = 1 Then
            RadioBackgroundMusicON.Checked = True
        Else
            RadioBackgroundMusicOFF.Checked = True
        End If
        'Num Switch
        If setStudentSwitches = 1 Then
            RadioOneSwitch.Checked = True
        Else
            RadioTwoSwitches.Checked = True
        End If
        'audio prompts
        If setAudioPrompt(1) = 1 Then
            Check_Audio_Prompt_1.Checked = True
        Else
            Check_Audio_Prompt_1.Checked = False
        End If
        If setAudioPrompt(2) = 1 Then
            Check_Audio_Prompt_2.Checked = True
        Else
            Check_Audio_Prompt_2.Checked = False
        End If
        If setAudioPrompt(3) = 1 Then
            Check_Audio_Prompt_3.Checked = True
        Else
            Check_Audio_Prompt_3.Checked = False
        End If
        If setAudioPrompt(4) = 1 Then
            Check_Audio_Prompt_4.Checked = True
        Else
            Check_Audio_Prompt_4.Checked = False
        End If
        If setAudioPrompt(5) = 1 Then
            Check_Audio_Prompt_5.Checked = True
        Else
            Check_Audio_Prompt_5.Checked = False
        End If
        If setAudioPrompt(6) = 1 Then
            Check_Audio_Prompt_6.Checked = True
        Else
            Check_Audio_Prompt_6.Checked = False
        End If
        If setAudioPrompt(7) = 1 Then
            Check_Audio_Prompt_7.Checked = True
        Else
            Check_Audio_Prompt_7.Checked = False
        End If
        'Kill Cycles
        changeKillCycle = setKillCycles
        'Switch Image
        If setSwitchImageNumber = 1 Then
            RadioButton1.Checked = True
        End If
        If setSwitchImageNumber = 2 Then
            RadioButton2.Checked = True
        End If
        If setSwitchImageNumber = 3 Then
            RadioButton3.Checked = True
        End If
        If setSwitchImageNumber = 4 Then
            RadioButton4.Checked = True
        End If
        If setSwitchImageNumber = 5 Then
            RadioButton5.Checked = True
        End If
        If setSwitchImageNumber = 6 Then
            RadioButton6.Checked = True
        End If
        ' The custom switch image goes into the sixth picture box only when its file exists.
        ' Without the file, a saved choice of 6 falls back to image 1, so the option can't point
        ' at a picture that won't load.
        If System.IO.File.Exists(customSwitchImageFileName) Then
            ' Disposing the old image first releases its file handle and memory before the
            ' replacement is assigned.
            If PicPromptImage6.Image IsNot Nothing Then PicPromptImage6.Image.Dispose()
            PicPromptImage6.Image = Image.FromFile(customSwitchImageFileName)
        Else
            If setSwitchImageNumber = 6 Then
                RadioButton1.Checked = True
            End If
        End If
        'Wait For Prompt
        If setWaitForPrompt = 1 Then
            CheckWaitForPrompt.Checked = True
        Else
            CheckWaitForPrompt.Checked = False
        End If
        'Time Interval
        labelSwitchInterval.Text = setSwitchInterval
    End Sub

    Private Sub move_hand()


    End Sub

    ''' <summary>
    ''' Runs the speed-test animation: the calibration image is redrawn one pixel further right for
    ''' each x from 50 to 500. An empty inner loop of changeKillCycle passes sets the pace, so a
    ''' larger value gives a slower slide.
    ''' </summary>
    Private Sub move_calibration_object()
        Dim graph As Graphics
        Dim bmp As Bitmap
        Dim x As Integer
        Dim i As Double

        graph = GroupBox1.CreateGraphics
        bmp = Image.FromFile(appPath & "aobj_animation_speed.jpg")
        ' Forcing 96 DPI makes DrawImage at a point draw the bitmap at its pixel size, whatever
        ' resolution the file records.
        bmp.SetResolution(96.0F, 96.0F)

        stopSpeedTest = False
        Label3.Text = Str(changeKillCycle)

        ' The buttons are hidden for the whole animation so they can't be clicked while the loop
        ' runs; DoEvents repaints the group box before drawing starts.
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        ButtonSaveSpeed.Visible = False
        ButtonSpeedMainMenu.Visible = False
        Application.DoEvents()


        graph.DrawImage(bmp, 50, 50)
        For x = 50 To 500
            graph.DrawImage(bmp, x, 50)
            For i = 1 To changeKillCycle

            Next
            ' Letting messages through on each step keeps the window responsive and shows each
            ' frame as it is drawn.
            Application.DoEvents()
        Next
        ' Blacks out the image at its last position (x = 500), then puts it back at its start
        ' point, ready for the next run.
        graph.FillRectangle(Brushes.Black, 500, 50, bmp.Width, bmp.Height)
        graph.DrawImage(bmp, 50, 50)

        Button1.Visible = True
        Button2.Visible = True
        Button3.Visible = True
        ButtonSaveSpeed.Visible = True
        ButtonSpeedMainMenu.Visible = True
        Application.DoEvents()
        bmp.Dispose()
        graph.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the calibration image once at its start point without animating, and shows only
    ''' Button1.
    ''' </summary>
    Private Sub show_calibration_object()
        Dim graph As Graphics
        Dim bmp As Bitmap


        graph = GroupBox1.CreateGraphics
        bmp = Image.FromFile(appPath & "aobj_animation_speed.jpg")
        bmp.SetResolution(96.0F, 96.0F)


        Application.DoEvents()


        graph.DrawImage(bmp, 50, 50)
        Button1.Visible = True


        Application.DoEvents()
        bmp.Dispose()
        graph.Dispose()

    End Sub


    ''' <summary>
    ''' Ending handler for songDX. When restartMP1 is set, the track is rewound and played again, so
    ''' it loops and MP1_is_playing stays True. Otherwise the reference is dropped.
    ''' </summary>
    Private Sub DXMusicEnds(ByVal sender As Object, ByVal e As System.EventArgs)

        MP1_is_playing = False
        If restartMP1 = True Then
            MP1_is_playing = True
            songDX.CurrentPosition = 0
            songDX.Play()
        Else
            songDX = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Only clears the flag; the background player object itself is left alone.
    ''' </summary>
    Private Sub DXBackgroundMusicEnds(ByVal sender As Object, ByVal e As System.EventArgs)
         Background_is_playing = False
    End Sub

    ''' <summary>
    ''' Clears the flag that waiting code polls, and drops soundDX so a new sound can be created.
    ''' </summary>
    Private Sub DXSoundEnds(ByVal sender As Object, ByVal e As System.EventArgs)

        DXSound_is_playing = False
        soundDX = Nothing
    End Sub

    Private Sub DXLocalSoundEnds(ByVal sender As Object, ByVal e As System.EventArgs)

        DXLocalSound_is_playing = False
    End Sub

    ''' <summary>
    ''' Toy_Over spins on DXRewardSound_is_playing until this handler sets it to False.
    ''' </summary>
    Private Sub DXRewardSoundEnds(ByVal sender As Object, ByVal e As System.EventArgs)

        DXRewardSound_is_playing = False
    End Sub

    ''' <summary>
    ''' Returns to the logo panel. Picture boxes are cleared first, then the form surface is painted
    ''' black so no earlier drawing is left behind the panel.
    ''' </summary>
    Private Sub show_main_menu()
        clearPicBoxes()
        Dim g As Graphics
        g = Me.CreateGraphics
        g.Clear(Color.Black)
        g.Dispose()
        PanelOptions.Visible = False
        PanelLogo.Visible = True
    End Sub

    ''' <summary>
    ''' Opens the options panel on its first tab. It lists every student whose options file sits in
    ''' appPath, loads the Teacher settings into the controls, and selects the current student's
    ''' name in the list.
    ''' </summary>
    Private Sub show_options()
        Dim studentfile() As System.IO.FileInfo
        Dim studentinfo As System.IO.DirectoryInfo
        Dim dirFileInfo As System.IO.FileInfo

        Dim line As String
        Dim i As Integer
        Dim streamReader1 As StreamReader

        TabControl1.SelectedIndex = 0
        studentlist.Items.Clear()
        studentinfo = New System.IO.DirectoryInfo(appPath)
        studentfile = studentinfo.GetFiles("student_*_options.lgn")

        ' Only the first line of each file, which holds the name, is added. Reading stops at the
        ' first empty line or end of file, so a file whose first line is blank adds nothing.
        For Each dirFileInfo In studentfile
            streamReader1 = New StreamReader(dirFileInfo.FullName)
            line = streamReader1.ReadLine
            i = 0

            Do While line <> ""
                i = i + 1
                If i = 1 Then
                    studentlist.Items.Add(line)
                End If
                line = streamReader1.ReadLine
            Loop
            streamReader1.Close()

        Next dirFileInfo

        ' The controls always start from the Teacher settings, whichever name ends up selected in
        ' the list.
        populate_screen_options("Teacher")

        If setStudentName = "" Then
            studentlist.Text = "Teacher"
        Else
            studentlist.Text = setStudentName
        End If

        'Preload Images so user does wait as image locations change when new images clicked
        If PicPromptImage1.Image IsNot Nothing Then PicPromptImage1.Image.Dispose()
        PicPromptImage1.Image = Image.FromFile(switchImage(1))
        If PicPromptImage2.Image IsNot Nothing Then PicPromptImage2.Image.Dispose()
        PicPromptImage2.Image = Image.FromFile(switchImage(2))
        If PicPromptImage3.Image IsNot Nothing Then PicPromptImage3.Image.Dispose()
        PicPromptImage3.Image = Image.FromFile(switchImage(3))
        If PicPromptImage4.Image IsNot Nothing Then PicPromptImage4.Image.Dispose()
        PicPromptImage4.Image = Image.FromFile(switchImage(4))
        If PicPromptImage5.Image IsNot Nothing Then PicPromptImage5.Image.Dispose()
        PicPromptImage5.Image = Image.FromFile(switchImage(5))
        ' Keeps the chosen switch image file in step with setSwitchImageNumber, which
        ' populate_screen_options has just set.
        setSwitchImageFilename = switchImage(setSwitchImageNumber)

        PanelOptions.BringToFront()

        PanelOptions.Visible = True
        PanelLogo.Visible = False
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Builds the logon screen. It lists the student names from the option files, hides the other
    ''' panels, fills both activity lists with the 26 activity names, and then loads the current or
    ''' Teacher settings and that student's toy choices.
    ''' </summary>
    Private Sub show_logon()

        Dim studentfile() As System.IO.FileInfo
        Dim studentinfo As System.IO.DirectoryInfo
        Dim dirFileInfo As System.IO.FileInfo


        Dim line As String
        Dim i As Integer
        Dim streamReader1 As StreamReader
        Dim j As Integer

        clearPicBoxes()
        Application.DoEvents()
        ListLogon.Items.Clear()
        studentinfo = New System.IO.DirectoryInfo(appPath)
        studentfile = studentinfo.GetFiles("student_*_options.lgn")

        For Each dirFileInfo In studentfile

            streamReader1 = New StreamReader(dirFileInfo.FullName)

            line = streamReader1.ReadLine
            j = 0
            Do While line <> ""
                j = j + 1
                If j = 1 Then

                    ListLogon.Items.Add(line)

                End If
                line = streamReader1.ReadLine
            Loop
            streamReader1.Close()

        Next dirFileInfo

        PanelOptions.Visible = False
        PanelLogo.Visible = False
        FrameLogon.BringToFront()


        FrameLogon.Visible = True

        ' Activity holds indexes 0 to 25 in this order. Activity_to_Index and Highlight_Activity
        ' rely on the list items matching these indexes one for one.
        Activity(0) = "Spin & Listen - Animals"
        Activity(1) = "Cobbler's Bench"
        Activity(2) = "Busy Box"
        Activity(3) = "Story Book"
        Activity(4) = "Toy Cars"
        Activity(5) = "Pop-up Letters"
        Activity(6) = "Toy CD Player - Children"
        Activity(7) = "Toy CD Player - Teens / Adult"
        Activity(8) = "Bulldozer"
        Activity(9) = "Toy Trains"
        Activity(10) = "Putting Rings on a Peg"
        Activity(11) = "Jack in the Box"
        Activity(12) = "Dominoes Falling"
        Activity(13) = "Mr. Tomato Head"
        Activity(14) = "Spin & Listen - Musical Instruments"
        Activity(15) = "Marbles"
        Activity(16) = "Blocks - Building a House"
        Activity(17) = "Music Box - Instrumental"
        Activity(18) = "Shapes"
        Activity(19) = "Crayons"
        Activity(20) = "Pop-up Numbers"
        Activity(21) = "Toy Airplanes"
        Activity(22) = "Penguin Slide"
        Activity(23) = "Pinball Machine"
        Activity(24) = "Colors"
        Activity(25) = "Bells"

        CheckActivity.Items.Clear()
        startActivity.Items.Clear()
        For i = 0 To 25
            CheckActivity.Items.Add(Activity(i))
            startActivity.Items.Add(Activity(i))
        Next i


        ' A blank setStudentName means no student is chosen yet, so the Teacher profile is loaded
        ' and selected.
        If setStudentName = "" Then
            Call read_student_options("Teacher")
            ListLogon.Text = "Teacher"
        Else
            Call read_student_options(setStudentName)
            Me.ListLogon.Text = setStudentName
        End If

        ' Runs after read_student_options, so setStudentId belongs to the profile just loaded.
        Call Populate_Toy_Choices(setStudentId)
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Does a linear search of Activity for an exact, case-sensitive match of the name. If nothing
    ''' matches, it shows a message and returns the Integer default, 0, which is also the index of
    ''' the first activity.
    ''' </summary>
    Private Function Activity_to_Index(ByVal parm_activity As String) As Integer
        Dim i As Integer
        For i = 0 To 25
            If Activity(i) = parm_activity Then
                Activity_to_Index = i
                Exit Function
            End If
        Next i
        MsgBox("Can't find Activity Index")
    End Function
    ''' <summary>
    ''' Sets startActivity to a checked activity. "FIRST" picks the lowest checked index. "CURRENT"
    ''' searches from parm_index upward and then wraps to 0. "NEXT" starts just after parm_index and
    ''' wraps. Example: with 3 and 10 checked, NEXT from 10 finds nothing in 11 to 25 and then picks
    ''' 3 from the wrapped pass. CURRENT from 10 picks 10.
    ''' </summary>
    Private Sub Highlight_Activity(ByVal parm_index As Integer, ByVal parm_which_one As String)
        Dim i As Integer
        Dim status As System.Windows.Forms.CheckState
        Dim found As Boolean

        'get out if there is no check box checked

        found = False
        For i = 0 To CheckActivity.Items.Count - 1 Step 1
            status = CheckActivity.GetItemCheckState(i)
            If status = CheckState.Checked Then
                found = True
            End If
        Next i
        ' With nothing checked, the first activity is shown, so startActivity is never left blank.
        If found = False Then
            startActivity.Text = Activity(0)
            Exit Sub
        End If

        If parm_which_one = "FIRST" Then
            For i = 0 To CheckActivity.Items.Count - 1 Step 1
                status = CheckActivity.GetItemCheckState(i)
                If status = CheckState.Checked Then
                    startActivity.Text = Activity(i)
                    Exit Sub
                End If
            Next i
        End If

        If parm_which_one = "CURRENT" Then
            For i = parm_index To CheckActivity.Items.Count - 1 Step 1
                status = CheckActivity.GetItemCheckState(i)
                If status = CheckState.Checked Then
                    startActivity.Text = Activity(i)
                    Exit Sub
                End If
            Next i
            For i = 0 To parm_index - 1 Step 1
                status = CheckActivity.GetItemCheckState(i)
                If status = CheckState.Checked Then
                    startActivity.Text = Activity(i)
                    Exit Sub
                End If
            Next i

        End If
        If parm_which_one = "NEXT" Then
            For i = parm_index + 1 To CheckActivity.Items.Count - 1 Step 1
                status = CheckActivity.GetItemCheckState(i)
                If status = CheckState.Checked Then
                    startActivity.Text = Activity(i)
                    Exit Sub
                End If
            Next i
            ' The wrapped pass includes parm_index itself, so if it is the only checked item it is
            ' chosen again.
            For i = 0 To parm_index Step 1
                status = CheckActivity.GetItemCheckState(i)
                If status = CheckState.Checked Then
                    startActivity.Text = Activity(i)
                    Exit Sub
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Reports whether any student file's first line matches the name, ignoring case. "Sam" and
    ''' "sam" count as the same student.
    ''' </summary>
    Private Function duplicate_name(ByVal parm_name As String) As Boolean
        Dim studentfile() As System.IO.FileInfo
        Dim studentinfo As System.IO.DirectoryInfo
        Dim dirFileInfo As System.IO.FileInfo

        Dim line As String
        Dim streamReader1 As StreamReader


        studentinfo = New System.IO.DirectoryInfo(appPath)
        studentfile = studentinfo.GetFiles("student_*_options.lgn")

        For Each dirFileInfo In studentfile

            streamReader1 = New StreamReader(dirFileInfo.FullName)

            line = streamReader1.ReadLine
            If LCase(line) = LCase(parm_name) Then
                streamReader1.Close()
                Return True
            End If
            streamReader1.Close()

        Next dirFileInfo
        Return False

    End Function

    ''' <summary>
    ''' Fills a JLSgraphic record from an image file: name, alternate name, position, and the pixel
    ''' width and height read from the bitmap. It draws the image at (parm_x, parm_y) unless
    ''' parm_visible is "HIDE". The record is passed ByRef, so the caller's copy is filled in.
    ''' </summary>
    Private Sub init_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_filename As String, ByVal parm_x As Integer, ByVal parm_y As Integer, Optional ByVal parm_alt_filename As String = "", Optional ByVal parm_visible As String = "")

        Dim graph As Graphics
        Dim bmp As Bitmap


        graph = Me.CreateGraphics
        bmp = Image.FromFile(parm_filename)
        bmp.SetResolution(96.0F, 96.0F)


        If parm_visible <> "HIDE" Then
            graph.DrawImage(bmp, parm_x, parm_y)
        End If

        parm_JLSgraphic.filename = parm_filename
        parm_JLSgraphic.alt_filename = parm_alt_filename
        parm_JLSgraphic.X = parm_x
        parm_JLSgraphic.Y = parm_y
        ' A new record always starts on its primary file, whatever alt_filename holds.
        parm_JLSgraphic.showing_primary_file = True
        parm_JLSgraphic.Width = bmp.Width
        parm_JLSgraphic.Height = bmp.Height
        bmp.Dispose()
        bmp = Nothing
        graph.Dispose()
        graph = Nothing

    End Sub
    ''' <summary>
    ''' Reveals an image from the top down. For i from 1 to Height, the whole bitmap is drawn
    ''' squeezed into i rows, and each step is paced by kill_time. Example: a 100-pixel-tall image
    ''' takes 100 draws, and the last one is full size.
    ''' </summary>
    Private Sub curtain_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_killtime As Double)

        Dim graph As Graphics
        Dim bmp As Bitmap
        Dim i As Integer


        graph = Me.CreateGraphics
        bmp = Image.FromFile(parm_JLSgraphic.filename)
        bmp.SetResolution(96.0F, 96.0F)
        For i = 1 To parm_JLSgraphic.Height
            graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, i)

            kill_time(parm_killtime, 1)
        Next i


        bmp.Dispose()
        graph.Dispose()

    End Sub

    ''' <summary>
    ''' Shakes an image: for each iteration it moves one pixel at a time parm_wobble steps in the
    ''' given direction, then the same number back. Each pass leaves X or Y where it began. Since
    ''' the record is ByRef, the caller sees the start position again when it finishes. Direction
    ''' strings other than RIGHT, LEFT, UP and DOWN draw nothing.
    ''' </summary>
    Private Sub shake_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic, ByVal parm_direction As String, ByVal parm_shake_iterations As Integer, ByVal parm_wobble As Integer, ByVal parm_killtime As Double)
        Dim graph As Graphics
        Dim bmp As Bitmap
        Dim i As Integer
        Dim j As Integer


        graph = Me.CreateGraphics
        bmp = Image.FromFile(parm_JLSgraphic.filename)
        bmp.SetResolution(96.0F, 96.0F)

        If parm_direction = "RIGHT" Then
            For i = 1 To parm_shake_iterations
                For j = 1 To parm_wobble
                    parm_JLSgraphic.X = parm_JLSgraphic.X + 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
                For j = 1 To parm_wobble
                    parm_JLSgraphic.X = parm_JLSgraphic.X - 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
            Next i
        End If
        If parm_direction = "LEFT" Then
            For i = 1 To parm_shake_iterations
                For j = 1 To parm_wobble
                    parm_JLSgraphic.X = parm_JLSgraphic.X - 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
                For j = 1 To parm_wobble
                    parm_JLSgraphic.X = parm_JLSgraphic.X + 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)
                    kill_time(parm_killtime, 1)
                Next j
            Next i
        End If
        If parm_direction = "UP" Then
            For i = 1 To parm_shake_iterations
                For j = 1 To parm_wobble
                    parm_JLSgraphic.Y = parm_JLSgraphic.Y - 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
                For j = 1 To parm_wobble
                    parm_JLSgraphic.Y = parm_JLSgraphic.Y + 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
            Next i
        End If
        If parm_direction = "DOWN" Then
            For i = 1 To parm_shake_iterations
                For j = 1 To parm_wobble
                    parm_JLSgraphic.Y = parm_JLSgraphic.Y + 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
                For j = 1 To parm_wobble
                    parm_JLSgraphic.Y = parm_JLSgraphic.Y - 1
                    graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)

                    kill_time(parm_killtime, 1)
                Next j
            Next i
        End If
        bmp.Dispose()
        graph.Dispose()

    End Sub
    ''' <summary>
    ''' Redraws a record's image at its stored position and size.
    ''' </summary>
    Private Sub show_JLSgraphic(ByRef parm_JLSgraphic As JLSgraphic)
        Dim graph As Graphics
        Dim bmp As Bitmap

        graph = Me.CreateGraphics
        bmp = Image.FromFile(parm_JLSgraphic.filename)
        bmp.SetResolution(96.0F, 96.0F)


        graph.DrawImage(bmp, parm_JLSgraphic.X, parm_JLSgraphic.Y, parm_JLSgraphic.Width, parm_JLSgraphic.Height)
        bmp.Dispose()
        graph.Dispose()
    End Sub

    ''' <summary>
    ''' Ends a toy session. It counts the toy if the switch was pressed, then, unless Escape was
    ''' pressed, plays the next reward image and sound. After that it shows the next-toy banner
    ''' unless the toy will be replayed, and sweeps a curtain across the screen.
    ''' </summary>
    Private Sub Toy_Over()
        Dim rewardSound As Audio
        Dim graph As Graphics
        Dim aPen As Pen
        Dim rewardImage As JLSgraphic
        Dim i As Integer
        Dim nextToyImage As JLSgraphic


        graph = Me.CreateGraphics

        playWithToyAgain = False
        ' The toy is counted before the Escape check, so a session with a press is counted even
        ' when Escape skips the rest.
        If pressedOnce = True Then
            statsNumToys = statsNumToys + 1
        End If

        If pressed_esc = True Then
            graph.Dispose()
            Exit Sub
        End If

        ' In two-switch mode the toy is replayed unless pressed_a is set. The next-toy banner is
        ' then skipped.
        If setStudentSwitches = 2 And pressed_a = False Then
            playWithToyAgain = True
        End If
        If pressedOnce Then
            ' Rewards cycle through 1 to 7. Example: after reward 7 comes 8, which wraps to 1.
            currentReward = currentReward + 1
            If currentReward > 7 Then currentReward = 1
            clearPicBoxes()
            graph.Clear(Color.Black)
            ' The first call only measures the image (it is drawn hidden) so that the second call
            ' can centre it. Example: on a 1024-wide form, a 400-wide image goes at X = (1024 -
            ' 400) / 2 = 312.
            init_JLSgraphic(rewardImage, rewardImageFilenames(currentReward), 0, 0, "", "HIDE")
            init_JLSgraphic(rewardImage, rewardImageFilenames(currentReward), (Me.Width - rewardImage.Width) / 2, (Me.Height - rewardImage.Height) / 2)
            ' The flag is set before Play so the wait loop below can't miss it; DXRewardSoundEnds
            ' clears it when the sound ends.
            DXRewardSound_is_playing = True
            rewardSound = Audio.FromFile(rewardFilenames(currentReward))
            AddHandler rewardSound.Ending, AddressOf DXRewardSoundEnds
            rewardSound.Play()

            ' DoEvents keeps the form responsive and lets the Ending event arrive while this
            ' waits.
            Do While DXRewardSound_is_playing = True
                Application.DoEvents()
            Loop
            rewardSound.Stop()
            rewardSound.Dispose()
            rewardSound = Nothing
            TORBERO_sleep(0.8)

        End If

        clearPicBoxes()
        graph.Clear(Color.Black)

        If playWithToyAgain = False Then

            ' The banner's size is written as 789 by 109 so it can be centred without measuring
            ' first.
            init_JLSgraphic(nextToyImage, appPath & "aobj_next_toy.png", (Me.Width - 789) / 2, (Me.Height - 109) / 2)
        End If

        Dim curtainSound As Audio
        curtainSound = Audio.FromFile(appPath & "aobj_toy_over_curtain.wav")
        curtainSound.Play()

        ' First pass: pale, half-transparent (alpha 122) slanted lines close in from both edges
        ' toward the centre. Second pass: opaque black vertical lines go from the centre back out
        ' to the edges, wiping the screen. On a 1024-wide form each pass has 512 steps, each paced
        ' by half of curtainKillCycles.
        aPen = New Pen(Color.FromArgb(122, 255, 255, 255), 1)
        For i = 1 To Me.Width / 2
            graph.DrawLine(aPen, i, 0, i + 7, Me.Height)
            graph.DrawLine(aPen, Me.Width - i, 0, Me.Width - i + 7, Me.Height)
            kill_time(curtainKillCycles / 2, 1)
        Next i
        aPen.Dispose()
        aPen = New Pen(Color.FromArgb(255, 0, 0, 0), 1)
        For i = Me.Width / 2 To 1 Step -1
            graph.DrawLine(aPen, i, 0, i, Me.Height)
            graph.DrawLine(aPen, Me.Width - i, 0, Me.Width - i, Me.Height)
            kill_time(curtainKillCycles / 2, 1)
        Next i
        graph.Dispose()
        graph = Nothing

        aPen.Dispose()
        aPen = Nothing
        curtainSound.Stop()
        curtainSound.Dispose()
        curtainSound = Nothing

    End Sub
End Class
