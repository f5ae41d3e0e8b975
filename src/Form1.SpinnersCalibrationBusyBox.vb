Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Drawing.Bitmap
Imports Microsoft.DirectX.AudioVideoPlayback
Imports Microsoft.DirectX
Imports System.Environment


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private start_time As DateTime
    Private sleep_start_time As DateTime
    Private end_time As DateTime
    Private sleep_end_time As DateTime


    ''' <summary>
    ''' Music spinner: each press spins to one of four instruments in shuffled order, lights its
    ''' picture, then plays its name and its sound.
    ''' </summary>
    Public Sub Spin_and_Listen_Music()

        Dim k, cw, i As Integer

        Dim glv As Graphics

        Dim some_switches() As Integer

        Dim delay As Integer = 16

        Dim note() As String

        Dim say_note() As String

        Dim what_plays_if_correct() As String

        Dim p As Integer

        Dim background_music As Audio

        Dim spinner As JLSsprite
        Dim background_pic As JLSgraphic
        Dim right_answer As JLSgraphic

        Dim spin_and_listen_music_length As Integer
        Dim spin_and_listen_music_height As Integer
        Dim current_sun_x_pos As Integer
        Dim current_sun_y_pos As Integer
        Dim sng As System.Media.SoundPlayer
        Dim starting_x_pixel, starting_y_pixel As Integer


        spin_and_listen_music_length = 710
        spin_and_listen_music_height = 710
        p = 0

        ReDim some_switches(4)
        ReDim note(4)
        ReDim say_note(4)
        ReDim what_plays_if_correct(4)

        some_switches(1) = 2
        note(1) = "spin_and_listen_guitar.wav"
        say_note(1) = "spin_and_listen_say_guitar.wav"
        what_plays_if_correct(1) = "spin_and_listen_music_lit_1.png"

        some_switches(2) = 6
        note(2) = "spin_and_listen_piano.wav"
        say_note(2) = "spin_and_listen_say_piano.wav"
        what_plays_if_correct(2) = "spin_and_listen_music_lit_2.png"

        some_switches(3) = 10
        note(3) = "spin_and_listen_xylophone.wav"
        say_note(3) = "spin_and_listen_say_xylophone.wav"
        what_plays_if_correct(3) = "spin_and_listen_music_lit_3.png"

        some_switches(4) = 14
        note(4) = "spin_and_listen_trumpet.wav"
        say_note(4) = "spin_and_listen_say_trumpet.wav"
        what_plays_if_correct(4) = "spin_and_listen_music_lit_4.png"

        ' The frame count starts at 16, the last of the spinner's 16 frames.
        k = 16
        Randomize()
        ' Swap each slot with a random slot from 1 to 4. All four parallel arrays move together,
        ' so each stop frame keeps its own sound, spoken name and lit picture. Rnd() is below 1,
        ' so cw is always 1 to 4 and index 0 stays unused.
        For i = 1 To 4
            cw = CInt(Int((4 * Rnd()) + 1))
            switchStrings(note(i), note(cw))
            switchStrings(say_note(i), say_note(cw))
            switchStrings(what_plays_if_correct(i), what_plays_if_correct(cw))
            switchIntegers(some_switches(i), some_switches(cw))

        Next

        clearPicBoxes()

        initPressesInfo(5)
        Keystrokes.up_pressed = True
        ' Clear a leftover Esc so a press from before this activity does not end it at once.
        Keystrokes.pressed_esc = False

        sng = New System.Media.SoundPlayer()
        ' background_music is only created when setBackgroundMusic is 1, and every later use
        ' checks the same flag. The flag must not change while the activity runs.
        If (setBackgroundMusic = 1) Then
            ' musicNum walks from 1 to NumBackgroundSongs and wraps, so each activity starts the
            ' next song in songArray.
            musicNum = musicNum + 1
            If (musicNum > NumBackgroundSongs) Then
                musicNum = 1
            End If
            ' Str adds a leading space to positive numbers, hence the trimming. For example,
            ' songArray(musicNum) = 7 gives "background_music_7.mp3".
            background_music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background_music.Ending, AddressOf DXBackgroundMusicEnds
            background_music.Play()
        End If
        Sound.Stop()

        glv = CreateGraphics()
        glv.Clear(Color.Black)

        starting_x_pixel = CInt((Me.Width - spin_and_listen_music_length) / 2)
        ' The extra 30 lifts the picture 15 px above centre. For example, Height 768 gives (768 −
        ' 710 − 30) / 2 = 14.
        starting_y_pixel = CInt((Me.Height - spin_and_listen_music_height - 30) / 2)

        init_JLSgraphic(background_pic, appPath & "spin_and_listen_music.png", starting_x_pixel, starting_y_pixel, "", "")

        ' The spinner sits at this fixed offset inside the 710 × 710 background picture.
        current_sun_x_pos = background_pic.X + 227
        current_sun_y_pos = background_pic.Y + 225

        init_JLSsprite(spinner, appPath & "spinner", CInt("16"), current_sun_x_pos, current_sun_y_pos, delay, "png")

        initSwitchPrompt(1, 1, False)

        ' Five presses: the first four each spin once, and the fifth only ends the activity,
        ' matching initPressesInfo(5).
        For i = 1 To 5

            ActivateSwitchPrompt()

            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                ' Esc or A leaves at once. The jump skips the remaining spins but still runs the
                ' cleanup under finished.
                If (pressed_esc) Or (pressed_a) = True Then

                    GoTo finished

                End If

            Loop Until Keystrokes.pressed_enter = True

            DeactivateSwitchPrompt()

            If i = 5 Then
                Exit For
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                ' Pause the music while the spinner sound and the spoken name play; it resumes
                ' below.
                background_music.Pause()
            End If

            sng.SoundLocation = appPath & "spinner_move.wav"
            sng.Load()
            sng.PlayLooping()

            ' k is not advanced for these 80 steps. 80 is 5 × 16, whole turns of the 16-frame
            ' spinner, so k still matches the frame shown only while this count stays a multiple
            ' of the frame count.
            animate_JLSsprite(spinner, "FORWARD", delay * 5, 1, True, 10)

            ' p runs 1 to 4 over the four spins, so each slot is revealed exactly once.
            p = p + 1

            If p > 4 Then
                p = 1
            End If

            ' k tracks which of the 16 spinner frames is showing. Step one frame at a time until
            ' it reaches the target frame for slot p. Example: k = 16 and a target of 6 takes six
            ' steps, 16 → 1 → 2 … → 6.
            Do Until (k = some_switches(p))

                k = k + 1

                ' delay doubles as the frame count here, so changing delay also moves the point
                ' where the frame number wraps.
                If k > delay Then
                    k = 1
                End If

                animate_JLSsprite(spinner, "FORWARD", 1, 1, True, 10)

            Loop

            sng.Stop()

            init_JLSgraphic(right_answer, appPath & what_plays_if_correct(i), starting_x_pixel, starting_y_pixel, "", "")

            playSyncSoundDX(appPath & say_note(p))
            playSyncSoundDX(appPath & note(p))

            ' Redrawing the plain background covers the lit picture before the next spin.
            init_JLSgraphic(background_pic, appPath & "spin_and_listen_music.png", starting_x_pixel, starting_y_pixel, "", "")

            If setBackgroundMusic = 1 Then
                background_music.Play()
            End If

            ' When the track has ended and Background_is_playing is false, rewind it and play it
            ' from the start.
            If (Not Background_is_playing) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                background_music.CurrentPosition = 0
                background_music.Play()
            End If

        Next i

finished:

        Sound.Stop()

        If (setBackgroundMusic = 1) Then
            background_music.Stop()
            background_music.Dispose()
            background_music = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        glv.Clear(Color.Black)
        glv.Dispose()
        sng.Dispose()
        sng = Nothing
        activityStatus = "Finished the activity"

    End Sub


    ''' <summary>
    ''' Animal spinner: same steps and rules as Spin_and_Listen_Music, with animal sounds and
    ''' pictures.
    ''' </summary>
    Public Sub Spin_and_Listen_Animals()

        Dim k, cw, i As Integer

        Dim glv As Graphics
        Dim some_switches() As Integer

        Dim delay As Integer = 16

        Dim note() As String

        Dim say_note() As String

        Dim what_plays_if_correct() As String

        Dim p As Integer

        Dim sng As System.Media.SoundPlayer

        Dim background_music As Audio

        Dim spinner As JLSsprite

        Dim background_pic As JLSgraphic
        Dim right_answer As JLSgraphic

        Dim spin_and_listen_music_length As Integer
        Dim spin_and_listen_music_height As Integer
        Dim current_sun_x_pos As Integer
        Dim current_sun_y_pos As Integer


        spin_and_listen_music_length = 710
        spin_and_listen_music_height = 710

        Dim starting_x_pixel, starting_y_pixel As Integer

        p = 0
        ReDim some_switches(4)
        ReDim note(4)
        ReDim say_note(4)
        ReDim what_plays_if_correct(4)


        some_switches(1) = 2
        note(1) = "spin_animals_dog.wav"
        say_note(1) = "spin_and_listen_say_dog.wav"
        what_plays_if_correct(1) = "spin_and_listen_animals_lit_1.png"

        some_switches(2) = 6
        note(2) = "spin_animals_horse.wav"
        say_note(2) = "spin_and_listen_say_horse.wav"
        what_plays_if_correct(2) = "spin_and_listen_animals_lit_2.png"

        some_switches(3) = 10
        note(3) = "spin_animals_rooster.wav"
        say_note(3) = "spin_and_listen_say_rooster.wav"
        what_plays_if_correct(3) = "spin_and_listen_animals_lit_3.png"

        some_switches(4) = 14
        note(4) = "spin_animals_cat.wav"
        say_note(4) = "spin_and_listen_say_cat.wav"
        what_plays_if_correct(4) = "spin_and_listen_animals_lit_4.png"


        k = 16
        Randomize()
        For i = 1 To 4
            cw = CInt(Int((4 * Rnd()) + 1))
            switchStrings(note(i), note(cw))
            switchStrings(say_note(i), say_note(cw))
            switchStrings(what_plays_if_correct(i), what_plays_if_correct(cw))
            switchIntegers(some_switches(i), some_switches(cw))
        Next

        clearPicBoxes()

        initPressesInfo(5)
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        sng = New System.Media.SoundPlayer()
        If (setBackgroundMusic = 1) Then
            musicNum = musicNum + 1
            If (musicNum > NumBackgroundSongs) Then
                musicNum = 1
            End If
            background_music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background_music.Ending, AddressOf DXBackgroundMusicEnds
            background_music.Play()
        End If

        glv = CreateGraphics()

        glv.Clear(Color.Black)

        starting_x_pixel = CInt((Me.Width - spin_and_listen_music_length) / 2)

        starting_y_pixel = CInt((Me.Height - spin_and_listen_music_height - 30) / 2)

        init_JLSgraphic(background_pic, appPath & "spin_and_listen_animals.png", starting_x_pixel, starting_y_pixel, "", "")

        current_sun_x_pos = background_pic.X + 227
        current_sun_y_pos = background_pic.Y + 225

        init_JLSsprite(spinner, appPath & "spinner", CInt("16"), current_sun_x_pos, current_sun_y_pos, delay, "png")

        initSwitchPrompt(1, 1, False)
        ' The spinner sound is loaded once here, since the same file loops on every spin.
        sng.SoundLocation = appPath & "spinner_move.wav"
        sng.Load()

        For i = 1 To 5

            ActivateSwitchPrompt()

            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                If (pressed_esc) Or (pressed_a) = True Then

                    GoTo finished

                End If

            Loop Until Keystrokes.pressed_enter = True

            DeactivateSwitchPrompt()

            If i = 5 Then
                Exit For
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                background_music.Pause()
            End If

            sng.PlayLooping()

            ' As in the music spinner, k is not advanced for these 80 steps, five whole turns of
            ' 16 frames.
            animate_JLSsprite(spinner, "FORWARD", delay * 5, 1, True, 10)

            p = p + 1

            If p > 4 Then
                p = 1
            End If

            ' Step frame by frame until the spinner shows slot p's frame, wrapping after frame 16.
            Do Until (k = some_switches(p))

                k = k + 1

                If k > delay Then
                    k = 1
                End If

                animate_JLSsprite(spinner, "FORWARD", 1, 1, True, 10)

            Loop

            sng.Stop()

            init_JLSgraphic(right_answer, appPath & what_plays_if_correct(i), starting_x_pixel, starting_y_pixel, "", "")

            playSyncSoundDX(appPath & say_note(p))
            playSyncSoundDX(appPath & note(p))

            init_JLSgraphic(background_pic, appPath & "spin_and_listen_animals.png", starting_x_pixel, starting_y_pixel, "", "")

            If setBackgroundMusic = 1 Then
                background_music.Play()
            End If

            If (Not Background_is_playing) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                background_music.CurrentPosition = 0
                background_music.Play()
            End If

        Next i

finished:

        Sound.Stop()

        If (setBackgroundMusic = 1) Then
            background_music.Stop()
            background_music.Dispose()
            background_music = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()
        glv.Clear(Color.Black)
        glv.Dispose()
        sng.Dispose()
        sng = Nothing
        activityStatus = "Finished the activity"

    End Sub


    ''' <summary>
    ''' One-time calibration: finds a busy-wait cycle count slow enough for the animation, then
    ''' writes the default options file and the marker file.
    ''' </summary>
    Public Sub Calculate_Initial_Speed()

        Dim start_seconds, seconds_since As Double

        Dim circle_count As Integer = 30
        Dim current_time_span As TimeSpan
        Dim filename As String
        Dim g As Graphics
        Dim canx, filenum As Integer
        Dim red, green, blue As Integer
        Dim animation_speed As New Random()
        Dim write_it_out_file As FileStream
        Dim writer As StreamWriter
        Dim myPen As Pen
        Dim myRect As Rectangle

        Dim vmid, hmid As Integer
        Dim hwidth As Integer

        filenum = 0

        Dim hsum As Single = 0
        start_seconds = 1
        Dim time_to_wait As Double = 0.8
        vmid = CInt(Me.Width / 2)
        hmid = CInt(Me.Height / 2)
        ' Once aobj_initial_speed.txt exists, calibration never runs again. Deleting that file
        ' makes it run on the next call.
        If File.Exists(appPath & "aobj_initial_speed.txt") = True Then
            Exit Sub
        End If

        MsgBox("Animated Toys II needs to calibrate the animation speed." & vbLf & vbLf &
        "This has to be done only once and may take up to a minute." & vbLf & vbLf &
        "You will see a series of circles during the calibration.")

        PanelLogo.Visible = False
        myRect = New Rectangle(1, 1, 1, 1)
        myPen = New Pen(Color.FromArgb(255, 1, 1, 1), 10)
        clearPicBoxes()

        g = CreateGraphics()
        g.Clear(Color.Black)

CalibrationTry1:

        start_time = Now

        Randomize()

        canx = 0
        ' Next's upper bound is exclusive, so each channel starts between 150 and 254.
        red = animation_speed.Next(150, 255)
        green = animation_speed.Next(150, 255)
        blue = animation_speed.Next(150, 255)
        myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)
        myRect = New Rectangle(CInt(vmid - hwidth / 2), CInt(hmid - hwidth / 2), hwidth, hwidth)
        For hwidth = 1 To 100

            canx = canx + 1
            If canx > circle_count Then
                canx = 1
                red = animation_speed.Next(150, 255)
                green = animation_speed.Next(150, 255)
                blue = animation_speed.Next(150, 255)
            End If
            myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)

            ' start_seconds is the busy-wait cycle count handed to kill_time, not a number of
            ' seconds.
            kill_time(start_seconds, 6)
            myRect = New Rectangle(CInt(vmid - hwidth / 2), CInt(hmid - hwidth / 2), hwidth, hwidth)
            g.DrawEllipse(myPen, myRect)

            ' Darken by 3 per circle, floored at 0. A new colour comes every 30 circles, so a
            ' colour falls by at most 90, e.g. 150 → 60.
            red = red - 3
            green = green - 3
            blue = blue - 3
            If red < 0 Then red = 0
            If green < 0 Then green = 0
            If blue < 0 Then blue = 0

        Next

        end_time = Now

        current_time_span = end_time.Subtract(start_time)
        seconds_since = current_time_span.TotalSeconds

        ' Keep the first cycle count that makes 100 circles take longer than 0.8 s. Otherwise add
        ' 50000 and redraw, so the saved value is 1 + 50000 × n, e.g. 100001 after two retries.
        If seconds_since > time_to_wait Then

        Else
            start_seconds = start_seconds + 50000
            GoTo calibrationtry1

        End If

        filename = appPath & "student_1111_options.lgn"
        ' CreateNew throws on an existing file, so any old options file is deleted first.
        If File.Exists(filename) Then File.Delete(filename)
        write_it_out_file = New FileStream(filename, FileMode.CreateNew, FileAccess.Write, FileShare.Write)
        writer = New StreamWriter(write_it_out_file)
        ' The lines carry no keys, so their order is the file layout. The 1111 on the next line
        ' matches the student_1111 file name.
        writer.WriteLine("Teacher")
        writer.WriteLine(Str(1111))
        ' Str puts a leading space before a positive number, so this line reads " 100001" rather
        ' than "100001".
        writer.WriteLine(Str(start_seconds))
        writer.WriteLine(Str(1))
        writer.WriteLine(Str(1))
        writer.WriteLine("")
        writer.WriteLine(Str(2))
        writer.WriteLine(Str(1))
        writer.WriteLine(Str(1))
        writer.WriteLine(Str(1))
        writer.WriteLine(Str(1))
        writer.WriteLine(Str(1))
        writer.WriteLine(Str(0))
        writer.WriteLine(Str(0))
        writer.WriteLine(Str(0))
        writer.WriteLine(Str(2))
        writer.Flush()
        writer.Close()
        write_it_out_file.Close()

        filename = appPath & "aobj_initial_speed.txt"
        ' CreateNew throws if the file already exists. It cannot exist here, because the method
        ' returns early when it does.
        write_it_out_file = New FileStream(filename, FileMode.CreateNew, FileAccess.Write, FileShare.Write)
        writer = New StreamWriter(write_it_out_file)
        writer.WriteLine(Str(start_seconds))
        writer.Flush()
        writer.Close()
        write_it_out_file.Close()

        MsgBox("Calibration Complete")

    End Sub


    ''' <summary>
    ''' Waits by wall clock while pumping messages, so the form keeps painting and key presses are
    ''' still seen. Zero or negative seconds return at once.
    ''' </summary>
    Public Sub TORBERO_sleep(ByVal parm_sleep_seconds As Double)

        Dim current_length As TimeSpan
        Dim current_sleep_seconds As Double = 0

        sleep_start_time = Now

        Do While (current_sleep_seconds < parm_sleep_seconds)

            Application.DoEvents()

            sleep_end_time = Now
            current_length = sleep_end_time.Subtract(sleep_start_time)
            current_sleep_seconds = current_length.TotalSeconds

        Loop

    End Sub


    ''' <summary>
    ''' Busy box: three controls over two rounds, with a different toy for each press, and the
    ''' seventh press ends the activity.
    ''' </summary>
    Public Sub Busy_box()

        Dim l, i, j As Integer
        Dim cirrad, front As Integer

        Dim g As Graphics
        Dim delay As Integer = 16

        Dim p As Integer

        Dim prog_brush As TextureBrush

        Dim background_music As Audio

        Dim spinner As JLSsprite

        Dim background_pic As JLSgraphic
        Dim busy_box_length As Integer
        Dim busy_box_height As Integer

        Dim red, green, blue As Integer
        Dim rnd_generator As New Random()
        Dim starting_x_pixel, starting_y_pixel As Integer
        Dim start_x_pixel_array(3), start_y_pixel_array(3) As Integer
        Dim circle_count As Integer = 30
        Dim app_buttons(5) As String
        Dim dh As Single


        busy_box_length = 900
        busy_box_height = 582

        Dim prog_bitmap As New Bitmap(appPath & "aobj_brush_black.jpg")
        prog_brush = New TextureBrush(prog_bitmap)


        Dim myPen As Pen
        Dim myRect As Rectangle

        j = 1
        p = 0
        myRect = New Rectangle(1, 1, 1, 1)
        myPen = New Pen(Color.FromArgb(255, 1, 1, 1), 10)
        clearPicBoxes()

        initPressesInfo(7)
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        dh = 0.0
        app_buttons(1) = appPath & "busy_box_button_green.png"
        app_buttons(2) = appPath & "busy_box_button_blue.png"
        app_buttons(3) = appPath & "busy_box_button_red.png"
        app_buttons(4) = appPath & "busy_box_button_yellow.png"
        app_buttons(5) = appPath & "busy_box_button_purple.png"

        If (setBackgroundMusic = 1) Then
            musicNum = musicNum + 1
            If (musicNum > NumBackgroundSongs) Then
                musicNum = 1
            End If
            background_music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background_music.Ending, AddressOf DXBackgroundMusicEnds
            background_music.Play()
        End If

        Sound.Stop()

        g = CreateGraphics()
        g.Clear(Color.Black)

        starting_x_pixel = CInt((Me.Width - busy_box_length) / 2)
        starting_y_pixel = CInt((Me.Height - busy_box_height - 30) / 2)

        init_JLSgraphic(background_pic, appPath & "busy_box.jpg", starting_x_pixel, starting_y_pixel, "", "")

        ' Centre points of the three controls on the busy box picture. Index 0 is unused.
        start_x_pixel_array(1) = starting_x_pixel + 174   'start_circle time button
        start_y_pixel_array(1) = starting_y_pixel + 287

        start_x_pixel_array(2) = starting_x_pixel + 450   'dialer
        start_y_pixel_array(2) = starting_y_pixel + 287


        start_x_pixel_array(3) = starting_x_pixel + 732   'show_colors
        start_y_pixel_array(3) = starting_y_pixel + 295

        initSwitchPrompt(1, 1, False)

        ' i picks one of the three controls and j the round. Each of the six (i, j) pairs runs a
        ' different toy once.
        i = 1
        Do

            ActivateSwitchPrompt()

            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                If (pressed_esc) Or (pressed_a) = True Then
                    GoTo finished
                End If

            Loop Until Keystrokes.pressed_enter = True

            DeactivateSwitchPrompt()

            ' Round 3 is never played: the seventh press ends the activity, matching
            ' initPressesInfo(7).
            If j > 2 Then
                Exit Do
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                background_music.Pause()
            End If

            If (i = 1) And (j = 1) Then

                Randomize()
                l = 0

                red = rnd_generator.Next(150, 255)
                green = rnd_generator.Next(150, 255)
                blue = rnd_generator.Next(150, 255)
                myRect = New Rectangle(CInt(start_x_pixel_array(i) - cirrad / 2), CInt(start_y_pixel_array(i) - cirrad / 2), cirrad, cirrad)
                myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)

                Dim kaboom_sound As New System.Media.SoundPlayer()
                kaboom_sound.SoundLocation = appPath & "busy_box_circles_start.wav"
                kaboom_sound.Load()
                ' Play returns at once, so the sound runs while the circles grow. Stop cuts it off
                ' if it is longer.
                kaboom_sound.Play()

                ' Grow rings from 1 to 209 px, with a new colour every 30 rings.
                For cirrad = 1 To 209

                    l = l + 1
                    If l > circle_count Then
                        l = 1
                        red = rnd_generator.Next(150, 255)
                        green = rnd_generator.Next(150, 255)
                        blue = rnd_generator.Next(150, 255)
                    End If
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)

                    kill_time(setKillCycles, 6)
                    myRect = New Rectangle(CInt(start_x_pixel_array(i) - cirrad / 2), CInt(start_y_pixel_array(i) - cirrad / 2), cirrad, cirrad)
                    g.DrawEllipse(myPen, myRect)

                    red = red - 3
                    green = green - 3
                    blue = blue - 3
                    If red < 0 Then red = 0
                    If green < 0 Then green = 0
                    If blue < 0 Then blue = 0

                Next

                kaboom_sound.Stop()
                kaboom_sound.Dispose()
                kaboom_sound = Nothing

                Dim beep_sound As New System.Media.SoundPlayer()
                beep_sound.SoundLocation = appPath & "busy_box_circles_stop.wav"
                beep_sound.Load()
                beep_sound.Play()


                ' Erase by redrawing the same rings in black with the same 10-px pen, largest
                ' first.
                For cirrad = 209 To 1 Step -1
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, 0, 0, 0), 10)
                    kill_time(setKillCycles, 6)
                    myRect = New Rectangle(CInt(start_x_pixel_array(i) - cirrad / 2), CInt(start_y_pixel_array(i) - cirrad / 2), cirrad, cirrad)
                    g.DrawEllipse(myPen, myRect)
                Next

                beep_sound.Stop()
                beep_sound.Dispose()
                beep_sound = Nothing
            End If

            If (i = 2) And (j = 2) Then

                Dim smear_sound As New System.Media.SoundPlayer()
                smear_sound.SoundLocation = appPath & "busy_box_propeller_spinning.wav"
                smear_sound.Load()

                smear_sound.PlayLooping()

                init_JLSsprite(spinner, appPath & "busy_box_propeller", CInt("1"),
                start_x_pixel_array(i) - 103, start_y_pixel_array(i) - 103, 8, "png")
                For cirrad = 1 To 10

                    animate_JLSsprite(spinner, "FORWARD", 8, setKillCycles * 5, True, 20)

                Next cirrad

                smear_sound.Stop()
                smear_sound.Dispose()
                smear_sound = Nothing

            End If

            If (i = 2) And (j = 1) Then

                Dim smear_sound As New System.Media.SoundPlayer()
                smear_sound.SoundLocation = appPath & "busy_box_spinning.wav"
                smear_sound.Load()

                smear_sound.Play()

                init_JLSsprite(spinner, appPath & "busy_box_dial", CInt("1"),
                start_x_pixel_array(i) - 105, start_y_pixel_array(i) - 105, 6, "png")

                For cirrad = 1 To 16

                    animate_JLSsprite(spinner, "FORWARD", 5, setKillCycles * 5, True, 20)

                Next cirrad

                smear_sound.Stop()
                smear_sound.Dispose()
                smear_sound = Nothing
            End If

            If (i = 1) And (j = 2) Then

                Dim smear_sound As New System.Media.SoundPlayer()

                smear_sound.SoundLocation = appPath & "busy_box_radar_start.wav"
                smear_sound.Load()

                smear_sound.PlayLooping()

                Dim start_slice, end_slice As Integer

                Randomize()
                l = 0
                red = rnd_generator.Next(150, 255)
                green = rnd_generator.Next(150, 255)
                blue = rnd_generator.Next(150, 255)
                myPen = New Pen(Color.FromArgb(255, red, green, blue), 1)

                myRect = New Rectangle(start_x_pixel_array(i) - CInt(6 * 35 / 2), start_y_pixel_array(i) - CInt(6 * 35 / 2), 6 * 35, 6 * 35)

                ' Draws 180 one-degree slices, one every 2 degrees from 1 to 359. A new colour
                ' comes every 20 slices, darkening 5 each, so a colour falls by at most 100.
                For cirrad = 1 To 360 Step 2
                    l = l + 1
                    If l > 20 Then
                        l = 1
                        red = rnd_generator.Next(150, 255)
                        green = rnd_generator.Next(150, 255)
                        blue = rnd_generator.Next(150, 255)
                    End If
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, red, green, blue), 1)

                    kill_time(setKillCycles, 6)
                    start_slice = cirrad
                    end_slice = cirrad + 3
                    If end_slice > 180 Then
                        end_slice = 180 - end_slice
                    End If
                    If end_slice < start_slice Then
                        switchIntegers(start_slice, end_slice)
                    End If

                    g.DrawPie(myPen, myRect, cirrad, 1)

                    red = red - 5
                    green = green - 5
                    blue = blue - 5
                    If red < 0 Then red = 0
                    If green < 0 Then green = 0
                    If blue < 0 Then blue = 0

                Next

                smear_sound.Stop()
                smear_sound.Dispose()
                smear_sound = Nothing

                Dim beep_sound As New System.Media.SoundPlayer()
                beep_sound.SoundLocation = appPath & "busy_box_radar_stop.wav"
                beep_sound.Load()
                beep_sound.Play()

                ' 210 is the radar's 6 × 35 box. Black rings from 210 down to 1 px, drawn with a
                ' 10-px pen, cover the whole sweep.
                For cirrad = 35 * 6 To 1 Step -1
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, 0, 0, 0), 10)
                    kill_time(setKillCycles, 6)
                    myRect = New Rectangle(CInt(start_x_pixel_array(i) - cirrad / 2), CInt(start_y_pixel_array(i) - cirrad / 2), cirrad, cirrad)
                    g.DrawEllipse(myPen, myRect)
                Next

                beep_sound.Stop()
                beep_sound.Dispose()
                beep_sound = Nothing
            End If

            If (i = 3) And (j = 2) Then

                init_JLSgraphic(background_pic, appPath & "busy_box_cuckoo_clock.png", start_x_pixel_array(i) - 110, start_y_pixel_array(i) - 110, "", "")
                For cirrad = 1 To 4

                    ' Set the flag before Play. The wait below ends only when the flag turns
                    ' false, and this code leaves that to the Ending handler.
                    DXLocalSound_is_playing = True
                    Dim cuckoo As Audio = Audio.FromFile(appPath & "busy_box_cuckoo.wav")
                    AddHandler cuckoo.Ending, AddressOf DXLocalSoundEnds
                    cuckoo.Play()

                    Do While (DXLocalSound_is_playing = True)

                        Application.DoEvents()


                    Loop
                    cuckoo.Stop()
                    cuckoo.Dispose()
                    cuckoo = Nothing
                    Application.DoEvents()
                Next
            End If

            If (i = 3) And (j = 1) Then

                ' Show the five button colours in app_buttons order, with one pinball sound each.
                For front = 1 To 5

                    init_JLSgraphic(background_pic, app_buttons(front), start_x_pixel_array(i) - 110, start_y_pixel_array(i) - 110, "", "")

                    DXLocalSound_is_playing = True
                    Dim pinball_sound As Audio = Audio.FromFile(appPath & "busy_box_pinball.wav")
                    AddHandler pinball_sound.Ending, AddressOf DXLocalSoundEnds
                    pinball_sound.Play()

                    Do While (DXLocalSound_is_playing = True)

                        Application.DoEvents()

                    Loop
                    pinball_sound.Stop()
                    pinball_sound.Dispose()
                    pinball_sound = Nothing
                    Application.DoEvents()

                Next

            End If

            If setBackgroundMusic = 1 Then
                background_music.Play()
            End If

            If (Not Background_is_playing) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                background_music.CurrentPosition = 0
                background_music.Play()
            End If
            ' Redraw the plain busy box to cover whatever the toy drew before the next press.
            init_JLSgraphic(background_pic, appPath & "busy_box.jpg", starting_x_pixel, starting_y_pixel, "", "")

            ' After control 3, go back to control 1 and start the next round.
            i = i + 1
            If i > 3 Then
                i = 1
                j = j + 1

            End If

        Loop

finished:


        Sound.Stop()

        If setBackgroundMusic = 1 Then
            background_music.Stop()
            background_music.Dispose()
            background_music = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False
        Toy_Over()
        g.Clear(Color.Black)
        g.Dispose()
        prog_brush.Dispose()
        prog_bitmap.Dispose()
        activityStatus = "Finished the activity"

    End Sub

End Class
