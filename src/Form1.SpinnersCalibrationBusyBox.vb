' Runs two spin-and-listen activities and a busy-box activity on the form, plus a one-time speed
' calibration and a wait that keeps pumping events. Each activity draws straight onto the form and
' can start the next background track. It then repeats one cycle per switch press: show the switch
' prompt, pump events until Enter is pressed or pressed_esc or pressed_a is set, pause the music,
' play one animation with sounds, redraw the background and resume the music. Every activity
' leaves through a shared finished block that stops and disposes the music, turns off the switch
' timers, calls Toy_Over and releases the graphics. Calculate_Initial_Speed raises kill_time's
' cycle count until a fixed drawing run takes longer than 0.8 seconds, then saves that count to
' two files.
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

    ''' <summary>
    ''' start_time and end_time bracket one calibration pass of 100 circles; only
    ''' Calculate_Initial_Speed reads or writes them.
    ''' </summary>
    Private start_time As DateTime
    ''' <summary>
    ''' sleep_start_time and sleep_end_time hold TORBERO_sleep's starting mark and its latest clock
    ''' reading. Because they are form fields rather than locals, every call shares them.
    ''' </summary>
    Private sleep_start_time As DateTime
    Private end_time As DateTime
    Private sleep_end_time As DateTime


    ''' <summary>
    ''' Spins a 16-frame spinner over a picture with four instrument slots, once per switch press,
    ''' four times. Each spin lands on one slot, shows a lit picture, says the slot's name and plays
    ''' its sound. A fifth press ends the activity.
    ''' </summary>
    Public Sub Spin_and_Listen_Music()

        Dim frame, rand, i As Integer

        Dim g As Graphics

        Dim stop_frame() As Integer

        ' Must match the frame count passed to init_JLSsprite, because the stepping loop below
        ' wraps frame after this value.
        Dim num_frames As Integer = 16

        Dim slot_sound() As String

        Dim slot_name_sound() As String

        Dim lit_picture() As String

        Dim slot As Integer

        Dim background_music As Audio

        Dim spinner As JLSsprite
        Dim background_pic As JLSgraphic
        Dim lit_graphic As JLSgraphic

        Dim picture_width As Integer
        Dim picture_height As Integer
        Dim spinner_x As Integer
        Dim spinner_y As Integer
        Dim spin_sound As System.Media.SoundPlayer
        Dim starting_x_pixel, starting_y_pixel As Integer


        ' Used only to centre the background picture on the form.
        picture_width = 710
        picture_height = 710
        slot = 0

        ReDim stop_frame(4)
        ReDim slot_sound(4)
        ReDim slot_name_sound(4)
        ReDim lit_picture(4)

        ' The stop frames are four apart, so the four targets sit evenly around the 16 spinner
        ' frames.
        stop_frame(1) = 2
        slot_sound(1) = "spin_and_listen_guitar.wav"
        slot_name_sound(1) = "spin_and_listen_say_guitar.wav"
        lit_picture(1) = "spin_and_listen_music_lit_1.png"

        stop_frame(2) = 6
        slot_sound(2) = "spin_and_listen_piano.wav"
        slot_name_sound(2) = "spin_and_listen_say_piano.wav"
        lit_picture(2) = "spin_and_listen_music_lit_2.png"

        stop_frame(3) = 10
        slot_sound(3) = "spin_and_listen_xylophone.wav"
        slot_name_sound(3) = "spin_and_listen_say_xylophone.wav"
        lit_picture(3) = "spin_and_listen_music_lit_3.png"

        stop_frame(4) = 14
        slot_sound(4) = "spin_and_listen_trumpet.wav"
        slot_name_sound(4) = "spin_and_listen_say_trumpet.wav"
        lit_picture(4) = "spin_and_listen_music_lit_4.png"

        ' frame starts at 16, which is not a stop frame, so the first spin always steps at least
        ' once before it stops.
        frame = 16
        Randomize()
        ' Swap each slot with a random slot from 1 to 4. All four parallel arrays move together,
        ' so each stop frame keeps its own sound, spoken name and lit picture. Rnd() is below 1,
        ' so rand is always 1 to 4 and index 0 stays unused.
        For i = 1 To 4
            rand = CInt(Int((4 * Rnd()) + 1))
            switchStrings(slot_sound(i), slot_sound(rand))
            switchStrings(slot_name_sound(i), slot_name_sound(rand))
            switchStrings(lit_picture(i), lit_picture(rand))
            switchIntegers(stop_frame(i), stop_frame(rand))

        Next

        clearPicBoxes()

        ' Five counted presses: four spins and one closing press.
        initPressesInfo(5)
        ' pressed_esc is cleared so that a leftover Esc does not end the activity at the first
        ' check.
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        spin_sound = New System.Media.SoundPlayer()
        ' musicNum moves to the next song and wraps. With NumBackgroundSongs = 3, a musicNum of 3
        ' becomes 4 and then 1.
        If (setBackgroundMusic = 1) Then
            musicNum = musicNum + 1
            If (musicNum > NumBackgroundSongs) Then
                musicNum = 1
            End If
            ' Str puts a leading space before a positive number, and LTrim/RTrim remove it, so a
            ' songArray value of 7 gives "background_music_7.mp3".
            background_music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background_music.Ending, AddressOf DXBackgroundMusicEnds
            background_music.Play()
        End If
        Sound.Stop()

        g = CreateGraphics()
        g.Clear(Color.Black)

        ' Example on a 1024 × 768 form: x = (1024 − 710) / 2 = 157 and y = (768 − 710 − 30) / 2 =
        ' 14. The extra 30 moves the picture up.
        starting_x_pixel = CInt((Me.Width - picture_width) / 2)
        starting_y_pixel = CInt((Me.Height - picture_height - 30) / 2)

        init_JLSgraphic(background_pic, appPath & "spin_and_listen_music.png", starting_x_pixel, starting_y_pixel, "", "")

        ' The spinner's position is fixed relative to the background picture's top-left corner, so
        ' it follows the centring.
        spinner_x = background_pic.X + 227
        spinner_y = background_pic.Y + 225

        init_JLSsprite(spinner, appPath & "spinner", 16, spinner_x, spinner_y, num_frames, "png")

        initSwitchPrompt(1, 1, False)

        ' Each pass waits for one Enter. Passes 1 to 4 spin, and pass 5 only ends the activity.
        For i = 1 To 5

            ActivateSwitchPrompt()

            ' DoEvents on both sides of wait_for_step keeps the form responding while the loop
            ' polls for the next Enter.
            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()

                ' The = binds before Or, so this reads pressed_esc Or (pressed_a = True). Either
                ' flag jumps to the cleanup and skips the remaining spins.
                If (pressed_esc) Or (pressed_a) = True Then

                    GoTo finished

                End If

            Loop Until Keystrokes.pressed_enter = True

            DeactivateSwitchPrompt()

            If i = 5 Then
                Exit For
            End If

            RefreshPressesInfo()

            ' background_music exists only when setBackgroundMusic = 1, so every use of it is
            ' guarded by the same test.
            If setBackgroundMusic = 1 Then
                background_music.Pause()
            End If

            ' The looping spinner sound is reloaded on every spin in this method. It runs through
            ' the fixed turns and the stepping below until the Stop after the loop.
            spin_sound.SoundLocation = appPath & "spinner_move.wav"
            spin_sound.Load()
            spin_sound.PlayLooping()

            ' frame is not advanced for these 80 steps. 80 is 5 × 16, whole turns of the 16-frame
            ' spinner, so frame still matches the frame shown only while this count stays a
            ' multiple of the frame count.
            animate_JLSsprite(spinner, "FORWARD", num_frames * 5, 1, True, 10)

            ' slot runs 1 to 4 over the four spins, so each slot is revealed exactly once.
            slot = slot + 1

            If slot > 4 Then
                slot = 1
            End If

            ' frame tracks which of the 16 spinner frames is showing. Step one frame at a time until
            ' it reaches the target frame of the slot. Example: frame = 16 and a target of 6 takes
            ' six steps, 16 → 1 → 2 … → 6.
            Do Until (frame = stop_frame(slot))

                frame = frame + 1

                If frame > num_frames Then
                    frame = 1
                End If

                animate_JLSsprite(spinner, "FORWARD", 1, 1, True, 10)

            Loop

            ' Stopped only once the spinner rests on the target frame.
            spin_sound.Stop()

            ' i and slot both count 1 to 4 together, so lit_picture(i) is the picture for the slot
            ' that was just reached.
            init_JLSgraphic(lit_graphic, appPath & lit_picture(i), starting_x_pixel, starting_y_pixel, "", "")

            ' The spoken name plays before the instrument sound.
            playSyncSoundDX(appPath & slot_name_sound(slot))
            playSyncSoundDX(appPath & slot_sound(slot))

            ' Redrawing the plain background covers the lit picture before the next prompt.
            init_JLSgraphic(background_pic, appPath & "spin_and_listen_music.png", starting_x_pixel, starting_y_pixel, "", "")

            If setBackgroundMusic = 1 Then
                background_music.Play()
            End If

            ' When Background_is_playing is False, the track is rewound to position 0, played
            ' again and the flag is set back to True.
            If (Not Background_is_playing) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                background_music.CurrentPosition = 0
                background_music.Play()
            End If

        Next i

' Reached after the fifth press or when pressed_esc or pressed_a ends a wait.
finished:

        Sound.Stop()

        ' Disposed and cleared only under the same setting that created it.
        If (setBackgroundMusic = 1) Then
            background_music.Stop()
            background_music.Dispose()
            background_music = Nothing
        End If

        ' Both switch timers are turned off before Toy_Over runs.
        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        ' Clears the form before the Graphics object is released.
        g.Clear(Color.Black)
        g.Dispose()
        spin_sound.Dispose()
        spin_sound = Nothing
        activityStatus = "Finished the activity"

    End Sub


    ''' <summary>
    ''' Follows the same flow as Spin_and_Listen_Music, with animal pictures and sounds. Here the
    ''' spinner sound is loaded once before the loop and replayed on each spin.
    ''' </summary>
    Public Sub Spin_and_Listen_Animals()

        Dim frame, rand, i As Integer

        Dim g As Graphics
        Dim stop_frame() As Integer

        Dim num_frames As Integer = 16

        Dim slot_sound() As String

        Dim slot_name_sound() As String

        Dim lit_picture() As String

        Dim slot As Integer

        Dim spin_sound As System.Media.SoundPlayer

        Dim background_music As Audio

        Dim spinner As JLSsprite

        Dim background_pic As JLSgraphic
        Dim lit_graphic As JLSgraphic

        Dim picture_width As Integer
        Dim picture_height As Integer
        Dim spinner_x As Integer
        Dim spinner_y As Integer


        picture_width = 710
        picture_height = 710

        Dim starting_x_pixel, starting_y_pixel As Integer

        slot = 0
        ReDim stop_frame(4)
        ReDim slot_sound(4)
        ReDim slot_name_sound(4)
        ReDim lit_picture(4)


        stop_frame(1) = 2
        slot_sound(1) = "spin_animals_dog.wav"
        slot_name_sound(1) = "spin_and_listen_say_dog.wav"
        lit_picture(1) = "spin_and_listen_animals_lit_1.png"

        stop_frame(2) = 6
        slot_sound(2) = "spin_animals_horse.wav"
        slot_name_sound(2) = "spin_and_listen_say_horse.wav"
        lit_picture(2) = "spin_and_listen_animals_lit_2.png"

        stop_frame(3) = 10
        slot_sound(3) = "spin_animals_rooster.wav"
        slot_name_sound(3) = "spin_and_listen_say_rooster.wav"
        lit_picture(3) = "spin_and_listen_animals_lit_3.png"

        stop_frame(4) = 14
        slot_sound(4) = "spin_animals_cat.wav"
        slot_name_sound(4) = "spin_and_listen_say_cat.wav"
        lit_picture(4) = "spin_and_listen_animals_lit_4.png"


        frame = 16
        Randomize()
        For i = 1 To 4
            ' rand can equal i, and then that slot stays where it is for this step.
            rand = CInt(Int((4 * Rnd()) + 1))
            switchStrings(slot_sound(i), slot_sound(rand))
            switchStrings(slot_name_sound(i), slot_name_sound(rand))
            switchStrings(lit_picture(i), lit_picture(rand))
            switchIntegers(stop_frame(i), stop_frame(rand))
        Next

        clearPicBoxes()

        ' Five counted presses: four spins and a closing press.
        initPressesInfo(5)
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        spin_sound = New System.Media.SoundPlayer()
        If (setBackgroundMusic = 1) Then
            musicNum = musicNum + 1
            If (musicNum > NumBackgroundSongs) Then
                musicNum = 1
            End If
            background_music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler background_music.Ending, AddressOf DXBackgroundMusicEnds
            background_music.Play()
        End If

        g = CreateGraphics()

        g.Clear(Color.Black)

        ' Centres the 710 × 710 picture, with the vertical position moved up by 30 extra pixels.
        starting_x_pixel = CInt((Me.Width - picture_width) / 2)

        starting_y_pixel = CInt((Me.Height - picture_height - 30) / 2)

        init_JLSgraphic(background_pic, appPath & "spin_and_listen_animals.png", starting_x_pixel, starting_y_pixel, "", "")

        spinner_x = background_pic.X + 227
        spinner_y = background_pic.Y + 225

        init_JLSsprite(spinner, appPath & "spinner", 16, spinner_x, spinner_y, num_frames, "png")

        initSwitchPrompt(1, 1, False)
        ' Loaded once here. Each spin only calls PlayLooping and Stop on it.
        spin_sound.SoundLocation = appPath & "spinner_move.wav"
        spin_sound.Load()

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

            ' The fifth Enter ends the activity without a spin.
            If i = 5 Then
                Exit For
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                background_music.Pause()
            End If

            spin_sound.PlayLooping()

            ' As in the music spinner, frame is not advanced for these 80 steps, five whole turns of
            ' 16 frames.
            animate_JLSsprite(spinner, "FORWARD", num_frames * 5, 1, True, 10)

            slot = slot + 1

            If slot > 4 Then
                slot = 1
            End If

            ' Step frame by frame until the spinner shows the slot's frame, wrapping after frame 16.
            Do Until (frame = stop_frame(slot))

                frame = frame + 1

                If frame > num_frames Then
                    frame = 1
                End If

                animate_JLSsprite(spinner, "FORWARD", 1, 1, True, 10)

            Loop

            spin_sound.Stop()

            ' i equals slot on every spin, so this shows the lit picture of the slot just reached.
            init_JLSgraphic(lit_graphic, appPath & lit_picture(i), starting_x_pixel, starting_y_pixel, "", "")

            ' The spoken animal name plays first, then the animal sound.
            playSyncSoundDX(appPath & slot_name_sound(slot))
            playSyncSoundDX(appPath & slot_sound(slot))

            init_JLSgraphic(background_pic, appPath & "spin_and_listen_animals.png", starting_x_pixel, starting_y_pixel, "", "")

            If setBackgroundMusic = 1 Then
                background_music.Play()
            End If

            ' Rewinds and restarts the track when Background_is_playing is False, then sets the
            ' flag again.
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
        g.Clear(Color.Black)
        g.Dispose()
        spin_sound.Dispose()
        spin_sound = Nothing
        activityStatus = "Finished the activity"

    End Sub


    ''' <summary>
    ''' Runs only when aobj_initial_speed.txt is absent. Draws 100 growing circles with a kill_time
    ''' delay before each one and times the run. While a run takes 0.8 seconds or less, it adds
    ''' 50000 busy-wait cycles and repeats. The final count is written into a default options file
    ''' and into aobj_initial_speed.txt.
    ''' </summary>
    Public Sub Calculate_Initial_Speed()

        Dim kill_cycles, elapsed_seconds As Double

        Dim circle_count As Integer = 30
        Dim current_time_span As TimeSpan
        Dim filename As String
        Dim g As Graphics
        Dim circle_index As Integer
        Dim red, green, blue As Integer
        Dim rnd_generator As New Random()
        Dim out_file As FileStream
        Dim writer As StreamWriter
        Dim myPen As Pen
        Dim myRect As Rectangle

        Dim center_x, center_y As Integer
        Dim diameter As Integer


        ' Example: if runs with 1 and 50001 cycles take 0.3 s and 0.6 s, and the run with 100001
        ' takes 0.9 s, 100001 is the value saved.
        kill_cycles = 1
        Dim time_to_wait As Double = 0.8
        center_x = CInt(Me.Width / 2)
        center_y = CInt(Me.Height / 2)
        ' Once the speed file exists this returns at once, so calibration happens only until that
        ' file has been written.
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

' Each retry starts over at diameter 1 with a new colour and draws over the same area.
CalibrationTry1:

        start_time = Now

        Randomize()

        circle_index = 0
        ' Random.Next(150, 255) returns 150 to 254. The colour drops by 3 per circle for 30
        ' circles before a new colour is picked, so the lowest value reached is 150 − 87 = 63.
        red = rnd_generator.Next(150, 255)
        green = rnd_generator.Next(150, 255)
        blue = rnd_generator.Next(150, 255)
        myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)
        myRect = New Rectangle(CInt(center_x - diameter / 2), CInt(center_y - diameter / 2), diameter, diameter)
        ' Concentric circles centred on the form, diameters 1 to 100. Example: with centre 512 and
        ' diameter 51, the left edge is CInt(486.5) = 486, because CInt rounds halves to even.
        For diameter = 1 To 100

            circle_index = circle_index + 1
            If circle_index > circle_count Then
                circle_index = 1
                red = rnd_generator.Next(150, 255)
                green = rnd_generator.Next(150, 255)
                blue = rnd_generator.Next(150, 255)
            End If
            myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)

            ' kill_cycles is the busy-wait cycle count handed to kill_time.
            kill_time(kill_cycles, 6)
            myRect = New Rectangle(CInt(center_x - diameter / 2), CInt(center_y - diameter / 2), diameter, diameter)
            g.DrawEllipse(myPen, myRect)

            red = red - 3
            green = green - 3
            blue = blue - 3
            If red < 0 Then red = 0
            If green < 0 Then green = 0
            If blue < 0 Then blue = 0

        Next

        end_time = Now

        current_time_span = end_time.Subtract(start_time)
        elapsed_seconds = current_time_span.TotalSeconds

        ' More than 0.8 s means each of the 100 steps took a little over 8 ms, drawing included,
        ' and the count is kept.
        If elapsed_seconds > time_to_wait Then

        Else
            kill_cycles = kill_cycles + 50000
            GoTo CalibrationTry1

        End If

        filename = appPath & "student_1111_options.lgn"
        ' The old file is deleted first because FileMode.CreateNew throws when the file already
        ' exists.
        If File.Exists(filename) Then File.Delete(filename)
        out_file = New FileStream(filename, FileMode.CreateNew, FileAccess.Write, FileShare.Write)
        writer = New StreamWriter(out_file)
        writer.WriteLine("Teacher")
        writer.WriteLine(Str(1111))
        ' kill_cycles is the third line, and the other lines are fixed values written in this
        ' order. Str writes non-negative numbers with a leading space, such as " 100001".
        writer.WriteLine(Str(kill_cycles))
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
        out_file.Close()

        filename = appPath & "aobj_initial_speed.txt"
        ' CreateNew can succeed here because the method returned at the top if this file already
        ' existed.
        out_file = New FileStream(filename, FileMode.CreateNew, FileAccess.Write, FileShare.Write)
        writer = New StreamWriter(out_file)
        writer.WriteLine(Str(kill_cycles))
        writer.Flush()
        writer.Close()
        out_file.Close()

        MsgBox("Calibration Complete")

    End Sub


    ''' <summary>
    ''' Busy-waits while pumping events until at least parm_sleep_seconds have passed by the clock.
    ''' A zero or negative argument returns at once. The loop keeps spinning rather than yielding. A
    ''' nested call made from an event handled inside DoEvents would reset the shared
    ''' sleep_start_time.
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
    ''' Shows a picture with three toys and runs one toy action per switch press. It goes through
    ''' each toy once in round 1 and once in round 2, so six actions in all, and the seventh press
    ''' ends the activity. Drawing is paced by kill_time with setKillCycles rather than by a clock.
    ''' </summary>
    Public Sub Busy_box()

        Dim since_new_color, i, j As Integer
        Dim cirrad, button As Integer

        Dim g As Graphics


        Dim prog_brush As TextureBrush

        Dim background_music As Audio

        Dim spinner As JLSsprite

        Dim background_pic As JLSgraphic
        Dim busy_box_width As Integer
        Dim busy_box_height As Integer

        Dim red, green, blue As Integer
        Dim rnd_generator As New Random()
        Dim starting_x_pixel, starting_y_pixel As Integer
        ' Index 0 is unused: 1 is the circle and radar toy, 2 the dial and propeller, 3 the
        ' colours and cuckoo clock.
        Dim control_x(3), control_y(3) As Integer
        Dim circle_count As Integer = 30
        ' Indexes 1 to 5 are used, in the order the colour toy shows them.
        Dim button_pictures(5) As String


        busy_box_width = 900
        busy_box_height = 582

        Dim prog_bitmap As New Bitmap(appPath & "aobj_brush_black.jpg")
        prog_brush = New TextureBrush(prog_bitmap)


        Dim myPen As Pen
        Dim myRect As Rectangle

        ' j is the round, 1 or 2, and i is the toy, 1 to 3. Together they choose exactly one of
        ' the six action blocks below.
        j = 1
        myRect = New Rectangle(1, 1, 1, 1)
        myPen = New Pen(Color.FromArgb(255, 1, 1, 1), 10)
        clearPicBoxes()

        ' Seven counted presses: six actions and the closing press.
        initPressesInfo(7)
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        button_pictures(1) = appPath & "busy_box_button_green.png"
        button_pictures(2) = appPath & "busy_box_button_blue.png"
        button_pictures(3) = appPath & "busy_box_button_red.png"
        button_pictures(4) = appPath & "busy_box_button_yellow.png"
        button_pictures(5) = appPath & "busy_box_button_purple.png"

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

        ' Centres the 900 × 582 picture, moved up by an extra 30 pixels as in the spinners.
        starting_x_pixel = CInt((Me.Width - busy_box_width) / 2)
        starting_y_pixel = CInt((Me.Height - busy_box_height - 30) / 2)

        init_JLSgraphic(background_pic, appPath & "busy_box.jpg", starting_x_pixel, starting_y_pixel, "", "")

        ' Each control point is the centre of one toy on the picture, and that toy's drawings are
        ' placed relative to it.
        control_x(1) = starting_x_pixel + 174   'start_circle time button
        control_y(1) = starting_y_pixel + 287

        control_x(2) = starting_x_pixel + 450   'dialer
        control_y(2) = starting_y_pixel + 287


        control_x(3) = starting_x_pixel + 732   'show_colors
        control_y(3) = starting_y_pixel + 295

        initSwitchPrompt(1, 1, False)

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

            ' j passes 2 only after all six actions, so this is the seventh press and it ends
            ' without an action.
            If j > 2 Then
                Exit Do
            End If

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                background_music.Pause()
            End If

            ' Round 1 on toy 1: growing coloured rings, then erasing them.
            If (i = 1) And (j = 1) Then

                Randomize()
                since_new_color = 0

                red = rnd_generator.Next(150, 255)
                green = rnd_generator.Next(150, 255)
                blue = rnd_generator.Next(150, 255)
                myRect = New Rectangle(CInt(control_x(i) - cirrad / 2), CInt(control_y(i) - cirrad / 2), cirrad, cirrad)
                myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)

                Dim circles_sound As New System.Media.SoundPlayer()
                circles_sound.SoundLocation = appPath & "busy_box_circles_start.wav"
                circles_sound.Load()
                circles_sound.Play()

                ' cirrad is the diameter, 1 to 209. The colour fades by 3 per ring and a new
                ' colour is picked every 30 rings.
                For cirrad = 1 To 209

                    since_new_color = since_new_color + 1
                    If since_new_color > circle_count Then
                        since_new_color = 1
                        red = rnd_generator.Next(150, 255)
                        green = rnd_generator.Next(150, 255)
                        blue = rnd_generator.Next(150, 255)
                    End If
                    ' Each old pen is disposed before it is replaced, so only one Pen is alive at
                    ' a time.
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, red, green, blue), 10)

                    kill_time(setKillCycles, 6)
                    myRect = New Rectangle(CInt(control_x(i) - cirrad / 2), CInt(control_y(i) - cirrad / 2), cirrad, cirrad)
                    g.DrawEllipse(myPen, myRect)

                    red = red - 3
                    green = green - 3
                    blue = blue - 3
                    If red < 0 Then red = 0
                    If green < 0 Then green = 0
                    If blue < 0 Then blue = 0

                Next

                circles_sound.Stop()
                circles_sound.Dispose()
                circles_sound = Nothing

                Dim beep_sound As New System.Media.SoundPlayer()
                beep_sound.SoundLocation = appPath & "busy_box_circles_stop.wav"
                beep_sound.Load()
                beep_sound.Play()


                ' The same rings are redrawn in black from largest to smallest. The 10-pixel pen
                ' covers each coloured ring.
                For cirrad = 209 To 1 Step -1
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, 0, 0, 0), 10)
                    kill_time(setKillCycles, 6)
                    myRect = New Rectangle(CInt(control_x(i) - cirrad / 2), CInt(control_y(i) - cirrad / 2), cirrad, cirrad)
                    g.DrawEllipse(myPen, myRect)
                Next

                beep_sound.Stop()
                beep_sound.Dispose()
                beep_sound = Nothing
            End If

            ' Round 2 on toy 2: ten passes of eight steps through an eight-frame propeller sprite
            ' while a looping sound plays.
            If (i = 2) And (j = 2) Then

                Dim toy_sound As New System.Media.SoundPlayer()
                toy_sound.SoundLocation = appPath & "busy_box_propeller_spinning.wav"
                toy_sound.Load()

                toy_sound.PlayLooping()

                ' The sprite's top-left corner is 103 pixels left of and above the control centre.
                init_JLSsprite(spinner, appPath & "busy_box_propeller", 1,
                control_x(i) - 103, control_y(i) - 103, 8, "png")
                For cirrad = 1 To 10

                    ' The fourth argument is setKillCycles × 5, so the propeller's speed follows
                    ' the calibrated count.
                    animate_JLSsprite(spinner, "FORWARD", 8, setKillCycles * 5, True, 20)

                Next cirrad

                toy_sound.Stop()
                toy_sound.Dispose()
                toy_sound = Nothing

            End If

            ' Round 1 on toy 2: 16 passes of five steps through a six-frame dial sprite. The sound
            ' plays once and is stopped afterwards.
            If (i = 2) And (j = 1) Then

                Dim toy_sound As New System.Media.SoundPlayer()
                toy_sound.SoundLocation = appPath & "busy_box_spinning.wav"
                toy_sound.Load()

                toy_sound.Play()

                init_JLSsprite(spinner, appPath & "busy_box_dial", 1,
                control_x(i) - 105, control_y(i) - 105, 6, "png")

                For cirrad = 1 To 16

                    animate_JLSsprite(spinner, "FORWARD", 5, setKillCycles * 5, True, 20)

                Next cirrad

                toy_sound.Stop()
                toy_sound.Dispose()
                toy_sound = Nothing
            End If

            ' Round 2 on toy 1: a sweep of thin wedges around a 210 × 210 square, then erasing
            ' rings.
            If (i = 1) And (j = 2) Then

                Dim toy_sound As New System.Media.SoundPlayer()

                toy_sound.SoundLocation = appPath & "busy_box_radar_start.wav"
                toy_sound.Load()

                toy_sound.PlayLooping()

                Dim start_slice, end_slice As Integer

                Randomize()
                since_new_color = 0
                red = rnd_generator.Next(150, 255)
                green = rnd_generator.Next(150, 255)
                blue = rnd_generator.Next(150, 255)
                myPen = New Pen(Color.FromArgb(255, red, green, blue), 1)

                ' 6 × 35 = 210, so the square's corner is 105 pixels up and left of the control
                ' centre.
                myRect = New Rectangle(control_x(i) - CInt(6 * 35 / 2), control_y(i) - CInt(6 * 35 / 2), 6 * 35, 6 * 35)

                ' cirrad is an angle here. It steps by 2 from 1 to 359, which gives 180 passes.
                For cirrad = 1 To 360 Step 2
                    since_new_color = since_new_color + 1
                    If since_new_color > 20 Then
                        since_new_color = 1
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

                    ' Draws a one-degree wedge starting at angle cirrad, measured clockwise from
                    ' the positive x-axis. Successive wedges trace the full circle, one every two
                    ' degrees.
                    g.DrawPie(myPen, myRect, cirrad, 1)

                    ' Fades by 5 per wedge and takes a new colour every 20 wedges, so the lowest
                    ' value reached is 150 − 95 = 55.
                    red = red - 5
                    green = green - 5
                    blue = blue - 5
                    If red < 0 Then red = 0
                    If green < 0 Then green = 0
                    If blue < 0 Then blue = 0

                Next

                toy_sound.Stop()
                toy_sound.Dispose()
                toy_sound = Nothing

                Dim beep_sound As New System.Media.SoundPlayer()
                beep_sound.SoundLocation = appPath & "busy_box_radar_stop.wav"
                beep_sound.Load()
                beep_sound.Play()

                ' Erases with black rings from 210 pixels down to 1, which covers the wedges drawn
                ' inside the square.
                For cirrad = 35 * 6 To 1 Step -1
                    myPen.Dispose()
                    myPen = New Pen(Color.FromArgb(255, 0, 0, 0), 10)
                    kill_time(setKillCycles, 6)
                    myRect = New Rectangle(CInt(control_x(i) - cirrad / 2), CInt(control_y(i) - cirrad / 2), cirrad, cirrad)
                    g.DrawEllipse(myPen, myRect)
                Next

                beep_sound.Stop()
                beep_sound.Dispose()
                beep_sound = Nothing
            End If

            ' Round 2 on toy 3: shows the clock picture and plays the cuckoo four times, one after
            ' another.
            If (i = 3) And (j = 2) Then

                init_JLSgraphic(background_pic, appPath & "busy_box_cuckoo_clock.png", control_x(i) - 110, control_y(i) - 110, "", "")
                For cirrad = 1 To 4

                    ' The flag is set before Play, so an Ending raised during Play is not
                    ' overwritten afterwards. The wait below ends only when the flag becomes
                    ' False.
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
                    ' One more DoEvents before the next cuckoo lets pending events run between the
                    ' sounds.
                    Application.DoEvents()
                Next
            End If

            If (i = 3) And (j = 1) Then

                ' Show the five button colours in button_pictures order, with one pinball sound each.
                For button = 1 To 5

                    init_JLSgraphic(background_pic, button_pictures(button), control_x(i) - 110, control_y(i) - 110, "", "")

                    ' As with the cuckoo, the flag is raised before Play and the loop waits for it
                    ' to be cleared.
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

            ' The track resumes after every action, and it is rewound when Background_is_playing
            ' is False.
            If setBackgroundMusic = 1 Then
                background_music.Play()
            End If

            If (Not Background_is_playing) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                background_music.CurrentPosition = 0
                background_music.Play()
            End If
            ' Redrawing the busy-box picture covers any sprite or picture the action left over the
            ' toys.
            init_JLSgraphic(background_pic, appPath & "busy_box.jpg", starting_x_pixel, starting_y_pixel, "", "")

            ' Advances to the next toy and wraps into the next round. For example, (i, j) = (3, 1)
            ' becomes (1, 2).
            i = i + 1
            If i > 3 Then
                i = 1
                j = j + 1

            End If

        Loop

' Reached only when pressed_esc or pressed_a is set, because the seventh press leaves the Do loop
' and falls through to here.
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
        ' The brush and its bitmap are disposed together with the other resources this method
        ' created.
        prog_brush.Dispose()
        prog_bitmap.Dispose()
        activityStatus = "Finished the activity"

    End Sub

End Class
