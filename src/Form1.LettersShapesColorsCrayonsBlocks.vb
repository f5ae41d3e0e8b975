' Runs five press-driven toy activities on the form: letters, shapes, colors, dancing crayons and
' stacking blocks. Each one draws JLSgraphic images straight onto the form through a Graphics
' object from CreateGraphics and plays WAV and MP3 sounds. Each activity follows the same order:
' reset the picture boxes and press counting, optionally start a background MP3 with DirectX
' Audio, then repeatedly wait in a DoEvents loop for pressed_enter and animate one step per press.
' When pressed_esc or pressed_a is set, the activity leaves its step loop for cleanup. Cleanup
' stops sounds, disposes Audio and SoundPlayer objects, disables both switch timers, calls
' Toy_Over, clears the screen and sets activityStatus. The methods share form-level state such as
' musicNum, Background_is_playing, the pressed_* flags and setKillCycles.
Imports Microsoft.DirectX.AudioVideoPlayback

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows letters A to H in two rounds of four. In each round the letters rise into the box,
    ''' each press lifts one letter and plays its spoken name, and the round ends by lowering the
    ''' letters in reverse order. Eight presses complete the activity, which is the 8 given to
    ''' initPressesInfo.
    ''' </summary>
    Public Sub Letters()


        ' Indices 1 to 4 are used; index 0 stays empty.
        Dim graphic_answer(4), graphic_pulled(4) As JLSgraphic
        Dim i, j As Integer
        Dim say_letter_sound As String

        Dim Background As Audio

        Dim g As Graphics

        Dim letter_up_sound As System.Media.SoundPlayer

        clearPicBoxes()

        initPressesInfo(8)
        'Setup Switch
        up_pressed = True
        pressed_esc = False

        ' The rising-letter sound is loaded once here, replayed for all eight letters, and
        ' disposed at out_letters.
        letter_up_sound = New System.Media.SoundPlayer
        letter_up_sound.SoundLocation = appPath & "letters_up.wav"
        letter_up_sound.Load()

        'DirectX version
        If setBackgroundMusic = 1 Then
            ' Advances musicNum to the next song and wraps it back to 1 after NumBackgroundSongs,
            ' so with three songs it runs 1, 2, 3, 1. songArray maps that slot to the number used
            ' in the MP3 file name.
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            ' Str puts a leading space before a positive number, so Str(4) gives " 4". LTrim and
            ' RTrim remove it to build a name such as background_music_4.mp3.
            Background = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            ' Background exists only when setBackgroundMusic is 1, and every later use in this
            ' method sits behind the same check. The setting must therefore stay the same while
            ' the activity runs.
            AddHandler Background.Ending, AddressOf DXBackgroundMusicEnds
            Background.Play()
        End If

        'End the sound before beginning, just in case
        Sound.Stop()

        'Clear the screen
        g = CreateGraphics()
        ' This Graphics object draws directly on the form surface. It is kept for the whole
        ' activity so the final clear can reuse it, and it is disposed at the end.
        g.Clear(Color.Black)

        pb3.Image = Image.FromFile(appPath & "letters_box.jpg")
        ' Centers the box horizontally and puts its bottom 100 px above the form's bottom edge;
        ' for example, a 1024 px form and an 800 px box give Left 112.
        pb3.Left = (Me.Width - pb3.Width) / 2
        pb3.Top = Me.Height - pb3.Height - 100
        pb3.BringToFront()
        pb3.Visible = True

        ' Places the switch prompt 71 px in from the right edge, allowing for its own width, at
        ' the top of the form.
        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        ' We have two sets of letters. Letters A-D, and letters E-H
        For j = 1 To 2

            If j = 1 Then
                ' The letters start at the box top in four slots 150 px apart: 120, 270, 420 and
                ' 570 px inside the box's left edge. Round 2 reuses the same slots with new
                ' images.
                init_JLSgraphic(graphic_answer(1), appPath & "letters_a.png", pb3.Left + 120, pb3.Top, "", "")
                init_JLSgraphic(graphic_answer(2), appPath & "letters_b.png", pb3.Left + 270, pb3.Top, "", "")
                init_JLSgraphic(graphic_answer(3), appPath & "letters_c.png", pb3.Left + 420, pb3.Top, "", "")
                init_JLSgraphic(graphic_answer(4), appPath & "letters_d.png", pb3.Left + 570, pb3.Top, "", "")
            End If

            If j = 2 Then
                init_JLSgraphic(graphic_answer(1), appPath & "letters_e.png", pb3.Left + 120, pb3.Top, "", "")
                init_JLSgraphic(graphic_answer(2), appPath & "letters_f.png", pb3.Left + 270, pb3.Top, "", "")
                init_JLSgraphic(graphic_answer(3), appPath & "letters_g.png", pb3.Left + 420, pb3.Top, "", "")
                init_JLSgraphic(graphic_answer(4), appPath & "letters_h.png", pb3.Left + 570, pb3.Top, "", "")
            End If

            ' Move the letters into the box
            For i = 1 To 4
                ' Before the first press is awaited, each letter rises until its Y is 12 px above
                ' the box top.
                move_JLSgraphic_Until(graphic_answer(i), "UP", pb3.Top - 12, setKillCycles)
            Next i

            ' Now the animation
            For i = 1 To 4

                ActivateSwitchPrompt()
                'Wait for the switch
                Do While 1 = 1
                    ' Busy-waits on the press flags, with DoEvents on both sides of wait_for_step
                    ' so the form keeps handling messages that can set them. pressed_esc or
                    ' pressed_a jumps to out_letters, which skips any remaining letters but still
                    ' runs all of the cleanup.
                    Application.DoEvents()
                    wait_for_step()
                    Application.DoEvents()
                    If pressed_esc = True Or pressed_a = True Then GoTo out_letters
                    If pressed_enter = True Then Exit Do
                Loop

                DeactivateSwitchPrompt()

                RefreshPressesInfo()

                'If the background song is playing
                If setBackgroundMusic = 1 Then
                    ' The music is paused so the effect and the spoken letter are heard alone. It
                    ' is resumed after they finish.
                    Background.Pause()
                End If

                playSyncSoundDX(appPath & "letters_pressed.wav")

                letter_up_sound.Play()
                ' Letter i rises until its Y equals the box top minus its height plus 5, which
                ' leaves its bottom 5 px below the box top; letter_up_sound is started just before
                ' the move.
                move_JLSgraphic_Until(graphic_answer(i), "UP", pb3.Top - graphic_answer(i).Height + 5, setKillCycles)
                Sound.Stop()

                ' Chooses the spoken file from round j and slot i, so round 2, slot 3 gives
                ' letters_say_letter_g.wav. The loops only produce j from 1 to 2 and i from 1 to
                ' 4, so each pass assigns a file.
                If j = 1 Then
                    If i = 1 Then say_letter_sound = appPath & "letters_say_letter_a.wav"
                    If i = 2 Then say_letter_sound = appPath & "letters_say_letter_b.wav"
                    If i = 3 Then say_letter_sound = appPath & "letters_say_letter_c.wav"
                    If i = 4 Then say_letter_sound = appPath & "letters_say_letter_d.wav"
                End If
                If j = 2 Then
                    If i = 1 Then say_letter_sound = appPath & "letters_say_letter_e.wav"
                    If i = 2 Then say_letter_sound = appPath & "letters_say_letter_f.wav"
                    If i = 3 Then say_letter_sound = appPath & "letters_say_letter_g.wav"
                    If i = 4 Then say_letter_sound = appPath & "letters_say_letter_h.wav"
                End If

                playSyncSoundDX(say_letter_sound)

                'If the background song is playing
                If setBackgroundMusic = 1 Then
                    Background.Play()
                End If
                ' Background_is_playing is shared form state. While it is False, the song is
                ' rewound to position 0 and played, and the flag is set so this restart happens
                ' only once until something else clears it.
                If Background_is_playing = False And setBackgroundMusic = 1 Then
                    'play song if it hasn't played yet
                    Background_is_playing = True
                    Background.CurrentPosition = 0
                    Background.Play()
                End If
            Next i

            'Clean up the letters
            For i = 4 To 1 Step -1

                ' Letters are lowered from last to first, each to 2 px below the box top, with a
                ' looping page sound. A new SoundPlayer is created, stopped and disposed for every
                ' letter.
                Dim book_page_moving As System.Media.SoundPlayer
                book_page_moving = New System.Media.SoundPlayer
                book_page_moving.SoundLocation = appPath & "book_page_moving.wav"
                book_page_moving.Load()
                book_page_moving.PlayLooping()
                move_JLSgraphic_Until(graphic_answer(i), "DOWN", pb3.Top + 2, setKillCycles)
                book_page_moving.Stop()
                book_page_moving.Dispose()
                book_page_moving = Nothing
            Next i
        Next j

' Reached both after the second round and by the jump on pressed_esc or pressed_a, so everything
' created above is released here on either path.
out_letters:

        Sound.Stop()

        'If the background song is playing
        If setBackgroundMusic = 1 Then
            'pause song if it has already started
            Background.Stop()
            ' The Audio is stopped, disposed and set to Nothing on each exit path, and a later
            ' activity creates its own.
            Background.Dispose()
            Background = Nothing
        End If

        letter_up_sound.Dispose()
        letter_up_sound = Nothing

        ' Both switch timers are turned off before Toy_Over so they are not left running after the
        ' activity.
        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        'Clear the screen
        g.Clear(Color.Black)
        g.Dispose()

        activityStatus = "Finished the activity"
    End Sub

    ''' <summary>
    ''' Reveals a square, a circle and a triangle in turn on a base that centers a 900 by 700 area,
    ''' for example at (62, 34) on a 1024 by 768 form. Each press slides the pointer right to the
    ''' next stop, draws that shape and speaks its name. Three presses reveal the shapes and a
    ''' fourth ends the activity, matching initPressesInfo(4).
    ''' </summary>
    Public Sub Shapes()

        Dim pointer_stop_x(3) As Integer
        Dim graphic_shapes(3), graphic_pointer, graphic_base As JLSgraphic
        Dim j As Integer
        Dim object_sound(3) As String

        Dim pointer_sound As System.Media.SoundPlayer

        Dim Background As Audio

        Dim g As Graphics

        clearPicBoxes()

        initPressesInfo(4)

        'Setup Switch
        up_pressed = True
        pressed_esc = False

        ' One player is reused for every pointer move, and its SoundLocation is set and loaded
        ' again each time.
        pointer_sound = New System.Media.SoundPlayer

        'DirectX version
        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            Background = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler Background.Ending, AddressOf DXBackgroundMusicEnds
            Background.Play()
        End If

        'End the sound before beginning, just in case
        Sound.Stop()

        g = CreateGraphics()
        g.Clear(Color.Black)

        ' Puts the switch prompt at the left edge, 160 px above LabelPressesInfo.
        initSwitchPrompt(0, LabelPressesInfo.Top - 160, False)

        'base
        init_JLSgraphic(graphic_base, appPath & "shapes_new_base.jpg", (Me.Width - 900) / 2, (Me.Height - 700) / 2, "", "")

        'square
        init_JLSgraphic(graphic_shapes(1), appPath & "shapes_new_square.jpg", graphic_base.X + 150, graphic_base.Y + 50, "", "HIDE")
        ' All three shapes share the same hidden position, 150 px right and 50 px down inside the
        ' base, so each shape that is shown is drawn over the previous one. The spoken files are
        ' numbered differently from the shapes: the square uses 3, the circle 1 and the triangle
        ' 2.
        object_sound(1) = appPath & "shapes_say_object_3.wav"

        'circle
        init_JLSgraphic(graphic_shapes(2), appPath & "shapes_new_circle.jpg", graphic_base.X + 150, graphic_base.Y + 50, "", "HIDE")
        object_sound(2) = appPath & "shapes_say_object_1.wav"

        'triangle
        init_JLSgraphic(graphic_shapes(3), appPath & "shapes_new_triangle.jpg", graphic_base.X + 150, graphic_base.Y + 50, "", "HIDE")
        object_sound(3) = appPath & "shapes_say_object_2.wav"

        'Arrow
        init_JLSgraphic(graphic_pointer, appPath & "shapes_new_pointer.jpg", graphic_base.X + 223, graphic_base.Y + 419, "", "")

        'stop 1
        pointer_stop_x(1) = graphic_base.X + 300
        'stop 2
        pointer_stop_x(2) = graphic_base.X + 432
        'stop 3
        pointer_stop_x(3) = graphic_base.X + 565

        ' The pointer starts at base X + 223 and stops at base X + 300, 432 and 565, which are
        ' moves of 77, 132 and 133 px. On the fourth press j = 4 leaves the loop before
        ' pointer_stop_x(4), which lies past the array, could be read.
        For j = 1 To 4

            ActivateSwitchPrompt()
            'Wait for the switch
            Do While 1 = 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Or pressed_a = True Then GoTo out_shapes
                If pressed_enter = True Then Exit Do
            Loop

            DeactivateSwitchPrompt()

            If j = 4 Then Exit For

            RefreshPressesInfo()

            'If the background song is playing
            If setBackgroundMusic = 1 Then
                Background.Pause()
            End If

            pointer_sound.SoundLocation = appPath & "domino_pusher_sound.wav"
            pointer_sound.Load()
            pointer_sound.PlayLooping()

            ' The pusher sound loops only while the pointer is moving and stops once it reaches
            ' stop j.
            move_JLSgraphic_Until(graphic_pointer, "RIGHT", pointer_stop_x(j), setKillCycles)
            pointer_sound.Stop()

            ' Shape j is drawn only after the pointer arrives. Two sounds then play in order: the
            ' shared next cue and the shape's name.
            show_JLSgraphic(graphic_shapes(j))

            playSyncSoundDX(appPath & "shapes_next.wav")

            playSyncSoundDX(object_sound(j))

            'If the background song is playing
            If setBackgroundMusic = 1 Then
                Background.Play()
            End If
            If Background_is_playing = False And setBackgroundMusic = 1 Then
                'play song if it hasn't played yet
                Background_is_playing = True
                Background.CurrentPosition = 0
                Background.Play()
            End If
        Next j

' pointer_sound is created before the loop, so it can be disposed on both the normal and the early
' exit path.
out_shapes:
        Sound.Stop()

        'If the background song is playing
        If setBackgroundMusic = 1 Then
            'pause song if it has already started
            Background.Stop()
            Background.Dispose()
            Background = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        'Clear the screen
        g.Clear(Color.Black)
        g.Dispose()
        pointer_sound.Dispose()
        pointer_sound = Nothing
        activityStatus = "Finished the activity"
    End Sub

    ''' <summary>
    ''' Fills a sand strip with four colors in random order. The strip starts covered by black
    ''' ovals, and each press slides the arrow under the next color button, speaks the color and
    ''' sweeps seven ovals of that color across the strip during a drumroll. Four presses show the
    ''' colors and a fifth ends the activity, matching initPressesInfo(5).
    ''' </summary>
    Public Sub Colors()


        Dim color_order(4) As Integer
        Dim graphic_base, graphic_arrow, graphic_oval As JLSgraphic
        Dim graphic_colors_buttons(4) As JLSgraphic
        Dim j As Integer
        Dim x As Integer
        Dim arrow_sound As System.Media.SoundPlayer
        Dim drumroll_sound As System.Media.SoundPlayer
        Dim Background As Audio
        Dim g As Graphics
        Dim rand As Integer
        Dim sand_x, sand_y As Integer
        Dim object_sound(4) As String

        clearPicBoxes()

        initPressesInfo(5)

        'Setup Switch
        up_pressed = True
        pressed_esc = False

        arrow_sound = New System.Media.SoundPlayer
        drumroll_sound = New System.Media.SoundPlayer

        'DirectX version
        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            Background = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler Background.Ending, AddressOf DXBackgroundMusicEnds
            Background.Play()
        End If

        'End the sound before beginning, just in case
        Sound.Stop()

        'Clear the screen
        g = CreateGraphics()
        g.Clear(Color.Black)

        ' color_order starts as 1 to 4, and then each slot is swapped with a random slot.
        For j = 1 To 4
            color_order(j) = j
        Next j
        For j = 1 To 4
            rand = Int((5 - 1) * Rnd() + 1)
            ' Int(4 * Rnd() + 1) gives 1 to 4 because Rnd stays below 1; for example, a Rnd of 0.6
            ' gives Int(3.4), which is 3.
            switchIntegers(color_order(j), color_order(rand))
        Next j

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, True)

        'Base
        init_JLSgraphic(graphic_base, appPath & "colors_base.jpg", (Me.Width - 930) / 2, 170, "", "")

        'x left
        sand_x = graphic_base.X + 55
        'y top
        sand_y = graphic_base.Y + 50

        'Buttons
        For j = 1 To 4
            ' Button j sits at base X - 60 + 180j, which is 120, 300, 480 and 660 px from the
            ' base. Both its image and its spoken file come from color_order(j), so the buttons
            ' appear in the shuffled order.
            init_JLSgraphic(graphic_colors_buttons(j), appPath & "colors_buttons_" & LTrim(RTrim(Str((color_order(j))))) & "_dim.png", graphic_base.X - 60 + 180 * j, graphic_base.Y + 280, "", "")
            object_sound(j) = appPath & "colors_say_" & LTrim(RTrim(Str((color_order(j))))) & ".wav"
        Next j

        'Arrow
        init_JLSgraphic(graphic_arrow, appPath & "colors_arrow.jpg", graphic_base.X + 70, graphic_base.Y + 370, "", "")

        'Oval Black to fill the sand
        init_JLSgraphic(graphic_oval, appPath & "colors_oval_black.png", 0, 0, "", "HIDE")
        ' sand_x and sand_y anchor the sand strip; seven black ovals 120 px apart are drawn from
        ' sand_x to sand_x + 720.
        graphic_oval.X = sand_x
        graphic_oval.Y = sand_y
        For x = 1 To 7
            show_JLSgraphic(graphic_oval)
            graphic_oval.X = graphic_oval.X + 120
        Next x

        ' j = 5 exits the loop before any array sized 4 is indexed with 5.
        For j = 1 To 5

            ActivateSwitchPrompt()
            'Wait for the switch
            Do While 1 = 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Or pressed_a = True Then GoTo out_colors
                If pressed_enter = True Then Exit Do
            Loop

            DeactivateSwitchPrompt()

            If j = 5 Then Exit For

            RefreshPressesInfo()

            'If the background song is playing
            If setBackgroundMusic = 1 Then
                Background.Pause()
            End If

            arrow_sound.SoundLocation = appPath & "domino_pusher_sound.wav"
            arrow_sound.Load()
            arrow_sound.PlayLooping()

            ' The target X centers the arrow under button j at the button X plus half the width
            ' difference; a 150 px button and a 50 px arrow put the arrow 50 px in from the
            ' button's left edge.
            move_JLSgraphic_Until(graphic_arrow, "RIGHT", graphic_colors_buttons(j).X + (graphic_colors_buttons(j).Width - graphic_arrow.Width) / 2, setKillCycles)
            arrow_sound.Stop()

            playSyncSoundDX(appPath & "shapes_next.wav")

            ' Speaks the color of slot j after the shared next cue and before the sand fills.
            playSyncSoundDX(appPath & "colors_say_" & LTrim(RTrim(Str((color_order(j))))) & ".wav")

            'Oval which fills the sand
            init_JLSgraphic(graphic_oval, appPath & "colors_oval_" & LTrim(RTrim(Str((color_order(j))))) & ".png", 0, 0, "", "HIDE")
            ' The oval is reloaded with this color's image and reset to the strip start, so each
            ' sweep paints over the same seven positions the black ovals covered.
            graphic_oval.X = sand_x
            graphic_oval.Y = sand_y

            drumroll_sound.SoundLocation = appPath & "colors_drumroll.wav"
            drumroll_sound.Load()
            drumroll_sound.PlayLooping()

            'Move the oval across
            For x = 1 To 7

                ' Each oval is drawn, moved 120 px right, and then the loop waits for one 100 ms
                ' Timer_Frame tick. Show_Next_Frame is cleared, the timer is enabled, and DoEvents
                ' runs until the flag turns True, which this loop relies on the timer's handler to
                ' do. Seven drawings take about 700 ms plus drawing time.
                show_JLSgraphic(graphic_oval)
                graphic_oval.X = graphic_oval.X + 120
                'Pause
                Timer_Frame.Interval = 100
                'Activate Timer
                Show_Next_Frame = False
                Timer_Frame.Enabled = True
                Do While Show_Next_Frame = False
                    Application.DoEvents()
                Loop
                Show_Next_Frame = False
                'Turn off the timer
                Timer_Frame.Enabled = False

            Next x
            ' After the loop X has run to sand_x + 840, so it is put back to the strip start.
            graphic_oval.X = sand_x
            ' The drumroll stops when the sweep ends, and the cymbals play to completion before
            ' the music resumes.
            drumroll_sound.Stop()
            playSyncSoundDX(appPath & "colors_cymbols.wav")

            'If the background song is playing
            If setBackgroundMusic = 1 Then
                Background.Play()
            End If
            If Background_is_playing = False And setBackgroundMusic = 1 Then
                'play song if it hasn't played yet
                Background_is_playing = True
                Background.CurrentPosition = 0
                Background.Play()
            End If

        Next j
out_colors:
        Sound.Stop()

        'If the background song is playing
        If setBackgroundMusic = 1 Then
            'pause song if it has already started
            Background.Stop()
            Background.Dispose()
            Background = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        'Clear the screen
        g.Clear(Color.Black)
        g.Dispose()

        ' Both players are created before the first wait, so they can be disposed on every exit
        ' path.
        arrow_sound.Dispose()
        arrow_sound = Nothing
        drumroll_sound.Dispose()
        drumroll_sound = Nothing
        activityStatus = "Finished the activity"

    End Sub

    ''' <summary>
    ''' Picks two of five crayon colors at random and makes each one dance across the screen and
    ''' back, one crayon per press, while that crayon's own MP3 plays. A third press ends the
    ''' activity, matching initPressesInfo(3). This activity has no background music.
    ''' </summary>
    Public Sub Crayons()

        Const dance_steps As Integer = 100
        Dim colors(5) As Integer
        Dim i, rand As Integer
        Dim graphic_crayons(5) As JLSgraphic
        Dim CrayonSound As Audio
        Dim g As Graphics
        Dim crayon_kill_cycles As Double

        ' Every crayon move below is passed double the shared setKillCycles value.
        crayon_kill_cycles = setKillCycles * 2

        clearPicBoxes()

        'Setup Switch
        up_pressed = True
        pressed_esc = False

        'End the sound before beginning, just in case
        Sound.Stop()

        g = CreateGraphics()
        g.Clear(Color.Black)

        For i = 1 To 5
            colors(i) = i
        Next i

        ' Randomize seeds Rnd from the system timer, so the chosen crayons vary between runs.
        Randomize()

        For i = 1 To 5
            ' Int(5 * Rnd() + 1) gives 1 to 5, so any of the five colors can be swapped into a
            ' slot; only colors(1) and colors(2) are ever shown.
            rand = Int((5 - 1 + 1) * Rnd() + 1)
            switchIntegers(colors(i), colors(rand))
        Next i

        ' Crayon 1's Y is 20% of the form height minus 130 and crayon 2's is 65% minus 130, which
        ' for a 768 px form is about 24 and 369.
        init_JLSgraphic(graphic_crayons(1), appPath & "crayon_" & LTrim(RTrim(Str((colors(1))))) & ".png", 50, Me.Height * 0.2 - 130, "", "")
        init_JLSgraphic(graphic_crayons(2), appPath & "crayon_" & LTrim(RTrim(Str((colors(2))))) & ".png", 50, Me.Height * 0.65 - 130, "", "")

        initSwitchPrompt(0, 0, True)
        initPressesInfo(3)

        For i = 1 To 3

            ActivateSwitchPrompt()
            'Wait for the switch
            Do While 1 = 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                ' Exit For leaves the crayon loop straight for the cleanup after Next i. On that
                ' path CrayonSound has either not been created yet in this pass or was already
                ' disposed at the end of the previous one.
                If pressed_esc = True Or pressed_a = True Then Exit For
                If pressed_enter = True Then Exit Do
            Loop

            DeactivateSwitchPrompt()

            If i = 3 Then Exit For

            RefreshPressesInfo()

            ' DXLocalSound_is_playing is set before the MP3 starts, and DXLocalSoundEnds is
            ' attached to the new Audio. The dance does not wait on the sound, which is stopped
            ' and disposed as soon as the dance returns.
            DXLocalSound_is_playing = True
            CrayonSound = Audio.FromFile(appPath & "crayon_sound_" & LTrim(RTrim(Str((colors(i))))) & ".mp3")
            AddHandler CrayonSound.Ending, AddressOf DXLocalSoundEnds
            CrayonSound.Play()

            If i = 1 Then
                ' Crayon 1 moves right in pairs of moves until its X reaches Me.Width - 300. The
                ' vertical amounts are balanced against the step counts: 0.25 over 100 steps and
                ' -1 over 25 steps both come to 25 in size, with opposite signs.
                Do While graphic_crayons(i).X < Me.Width - 300

                    move_JLSgraphic_Amount(graphic_crayons(i), 1, 0.25, dance_steps, crayon_kill_cycles, 0)
                    move_JLSgraphic_Amount(graphic_crayons(i), 0, -1, dance_steps - 75, crayon_kill_cycles, 0)
                Loop
                ' At the far side the crayon hops 20 px up. It then dances back with the
                ' horizontal amount negated until its X is 100 or less.
                move_JLSgraphic_Until(graphic_crayons(i), "UP", graphic_crayons(i).Y - 20, crayon_kill_cycles)
                Do While graphic_crayons(i).X > 100
                    move_JLSgraphic_Amount(graphic_crayons(i), -1, 0.25, dance_steps, crayon_kill_cycles, 0)
                    move_JLSgraphic_Amount(graphic_crayons(i), 0, -1, dance_steps - 75, crayon_kill_cycles, 0)
                Loop
            End If

            If i = 2 Then
                Do While graphic_crayons(i).X < Me.Width - 300

                    ' Crayon 2 zigzags. Both moves of a pair go right, with vertical amounts of
                    ' +0.5 and -0.5 over the same 75 steps, so its vertical offset returns to
                    ' where it started after each pair.
                    move_JLSgraphic_Amount(graphic_crayons(i), 1, 0.5, dance_steps - 25, crayon_kill_cycles, 0)
                    move_JLSgraphic_Amount(graphic_crayons(i), 1, -0.5, dance_steps - 25, crayon_kill_cycles, 0)
                Loop
                move_JLSgraphic_Until(graphic_crayons(i), "UP", graphic_crayons(i).Y - 20, crayon_kill_cycles)

                Do While graphic_crayons(i).X > 100
                    move_JLSgraphic_Amount(graphic_crayons(i), -1, 0.5, dance_steps - 25, crayon_kill_cycles, 0)
                    move_JLSgraphic_Amount(graphic_crayons(i), -1, -0.5, dance_steps - 25, crayon_kill_cycles, 0)
                Loop
            End If
            CrayonSound.Stop()
            CrayonSound.Dispose()
            CrayonSound = Nothing
        Next i

        Sound.Stop()
        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        'Clear the screen
        g.Clear(Color.Black)
        g.Dispose()
        activityStatus = "Finished the activity"
    End Sub

    ' this routine shows off 3 TORBERO routines:
    '       init_JLSgraphic, initswitchprompt, move_together_JLSgraphic_until
    Public Sub Blocks()

        ' Moves eight house blocks one at a time from the chest into a stacked house. In each pair
        ' of presses, the first lowers the chain onto the next block and carries it up and right
        ' over its spot, and the second lowers it into place and returns the chain. Eight blocks
        ' take 16 presses and one more ends the activity, which is the 17 given to
        ' initPressesInfo.
        Dim Background As Audio
        Dim green_chain As JLSgraphic
        Dim g As Graphics

        Dim graphic_blocks(8) As JLSgraphic
        ' these two integer arrays allow you to type in the final coordinates desired
        Dim block_x(8), block_y(8) As Integer
        Dim i As Integer
        Dim texture As TextureBrush
        Dim rect As Rectangle

        clearPicBoxes()

        'Setup Switch
        up_pressed = True
        pressed_esc = False

        'End the sound before beginning, just in case
        Sound.Stop()

        g = CreateGraphics()
        g.Clear(Color.Black)

        Randomize()

        ' The chest sits 10 px from the left, and its bottom is 50 px above the form's bottom, on
        ' the floor line the house is built on.
        pb3.Image = Image.FromFile(appPath & "blocks_chest.jpg")
        pb3.Left = 10
        pb3.Top = Me.Height - pb3.Height - 50
        pb3.BringToFront()
        pb3.Visible = True

        For i = 1 To 8
            init_JLSgraphic(graphic_blocks(i), appPath & "blocks_house_" & LTrim(RTrim(Str((i)))) & ".png", 0, 0, "", "HIDE")
        Next i

        For i = 1 To 8
            ' All blocks start hidden at a single spot, centered on the chest and 50 px below its
            ' top, so the chain returns to the same place for each pickup.
            graphic_blocks(i).X = pb3.Left + (pb3.Width - graphic_blocks(i).Width) / 2
            graphic_blocks(i).Y = pb3.Top + 50
        Next i

        ' The following block of code allows you to drop in the final stopping places
        ' that's the easiest way to figure the numbers out, to play with the numbers
        ' until you get the blocks settled onto the floor

        ' block 1
        block_x(1) = pb3.Left + pb3.Width + 40
        ' Block 1 is 40 px right of the chest, and its bottom is at Me.Height - 50, the same line
        ' as the chest's bottom.
        block_y(1) = Me.Height - graphic_blocks(1).Height - 50

        ' block 2 sits to right of block 1
        block_x(2) = block_x(1) + graphic_blocks(1).Width + 1
        block_y(2) = block_y(1)
        ' block 3 bears on block 2
        block_x(3) = block_x(1) + 20
        ' Block 3 starts the second row 20 px right of block 1 and overlaps block 1's top by 6 px.
        block_y(3) = block_y(1) - graphic_blocks(3).Height + 6

        ' block 4 sits next to block 3
        block_x(4) = block_x(3) + graphic_blocks(3).Width + 3
        ' Blocks 4 and 5 continue the second row with 3 px gaps and share block 3's Y.
        block_y(4) = block_y(3)
        ' block 5 sits next to block 4
        block_x(5) = block_x(4) + graphic_blocks(4).Width + 3
        block_y(5) = block_y(3)

        ' The third row starts 5 px left of block 1 with 1 px gaps. Each block's bottom lands at
        ' block_y(1) minus block 3's height plus 8, which is 2 px below the second row's top, and
        ' using each block's own height keeps the bottoms aligned even when heights differ.
        block_x(6) = block_x(1) - 5
        block_y(6) = block_y(1) - graphic_blocks(3).Height - graphic_blocks(6).Height + 8
        block_x(7) = block_x(6) + graphic_blocks(6).Width + 1
        block_y(7) = block_y(1) - graphic_blocks(3).Height - graphic_blocks(7).Height + 8
        block_x(8) = block_x(7) + graphic_blocks(7).Width + 1
        block_y(8) = block_y(1) - graphic_blocks(3).Height - graphic_blocks(8).Height + 8

        ' draw the floor texture
        Dim floor As New Bitmap(appPath & "blocks_floor.jpg")
        texture = New TextureBrush(floor)
        ' The floor strip starts at the chest's bottom, Me.Height - 50, where blocks 1 and 2 rest,
        ' and fills 1100 by 26 px with the tiled floor image. The brush and bitmap are disposed
        ' right after this single fill.
        rect = New Rectangle(pb3.Left + 1, pb3.Top + pb3.Height, 1100, 26)
        g.FillRectangle(texture, rect)
        texture.Dispose()
        floor.Dispose()

        'chain
        init_JLSgraphic(green_chain, appPath & "blocks_chain.png", graphic_blocks(1).X + (graphic_blocks(1).Width - 30) / 2, -1000, "", "")

        ' The chain starts 1000 px above the top of the form, centered over the pile using a width
        ' of 30. Six separate players are created for the chain moves, and all six are disposed at
        ' out_blocks, whichever way it is reached.
        Dim chain_up_down As System.Media.SoundPlayer
        chain_up_down = New System.Media.SoundPlayer

        Dim chain_up As System.Media.SoundPlayer
        chain_up = New System.Media.SoundPlayer

        Dim chain_left_right As System.Media.SoundPlayer
        chain_left_right = New System.Media.SoundPlayer

        Dim chain_down As System.Media.SoundPlayer
        chain_down = New System.Media.SoundPlayer

        Dim chain_down_up As System.Media.SoundPlayer
        chain_down_up = New System.Media.SoundPlayer

        Dim chain_left As System.Media.SoundPlayer
        chain_left = New System.Media.SoundPlayer


        'DirectX version
        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            Background = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler Background.Ending, AddressOf DXBackgroundMusicEnds
            Background.Play()
        End If

        initSwitchPrompt(Me.Width - 71 - PicSwitch.Width, 1, False)

        initPressesInfo(17)

        'Main animation
        For i = 1 To 9

            'Turn background music back on
            If setBackgroundMusic = 1 Then
                Background.Play()
            End If

            ActivateSwitchPrompt()
            'Wait for the switch
            Do While 1 = 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Or pressed_a = True Then GoTo out_blocks
                If pressed_enter = True Then Exit Do
            Loop

            DeactivateSwitchPrompt()

            ' Music resumes at the top of each pass, including the ninth, which only waits for the
            ' closing press. i = 9 exits before graphic_blocks(9), which lies past the array, is
            ' touched.
            If i = 9 Then Exit For

            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then
                Background.Pause()
            End If
            chain_up_down.SoundLocation = appPath & "blocks_chain_up_down.wav"
            chain_up_down.Load()
            chain_up_down.PlayLooping()

            ' The chain comes down until its bottom edge meets the top of block i, and then the
            ' grasp sound plays.
            move_JLSgraphic_Until(green_chain, "DOWN", graphic_blocks(i).Y - green_chain.Height, setKillCycles)
            chain_up_down.Stop()
            playSyncSoundDX(appPath & "blocks_grasp.wav")


            ' move blocks up together
            ' move to the right together
            chain_up.SoundLocation = appPath & "blocks_chain_up_down.wav"
            chain_up.Load()
            chain_up.PlayLooping()
            ' The chain and block i move as a pair, first up to Y 70 and then right to block_x(i),
            ' so the block travels above the house before it is lowered.
            move_together_JLSgraphic_Until(green_chain, graphic_blocks(i), "UP", 70, setKillCycles)
            chain_up.Stop()
            chain_left_right.SoundLocation = appPath & "blocks_chain_left_right.wav"
            chain_left_right.Load()
            chain_left_right.PlayLooping()
            move_together_JLSgraphic_Until(green_chain, graphic_blocks(i), "RIGHT", block_x(i), setKillCycles)
            chain_left_right.Stop()

            If setBackgroundMusic = 1 Then
                Background.Play()
            End If
            If Background_is_playing = False And setBackgroundMusic = 1 Then
                'play song if it hasn't played yet
                Background_is_playing = True
                Background.CurrentPosition = 0
                Background.Play()
            End If

            ActivateSwitchPrompt()
            'Wait for the switch
            Do While 1 = 1
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If pressed_esc = True Or pressed_a = True Then GoTo out_blocks
                If pressed_enter = True Then Exit Do
            Loop

            DeactivateSwitchPrompt()

            RefreshPressesInfo()

            ' lower to top of stack together, let go
            If setBackgroundMusic = 1 Then
                Background.Pause()
            End If
            chain_down.SoundLocation = appPath & "blocks_chain_up_down.wav"
            chain_down.Load()
            chain_down.PlayLooping()

            ' Lowering to block_y(i) puts the block in its final place. The grasp sound then marks
            ' the release before the chain leaves.
            move_together_JLSgraphic_Until(green_chain, graphic_blocks(i), "DOWN", block_y(i), setKillCycles)

            chain_down.Stop()
            playSyncSoundDX(appPath & "blocks_grasp.wav")

            chain_down_up.SoundLocation = appPath & "blocks_chain_up_down.wav"
            chain_down_up.Load()
            chain_down_up.PlayLooping()

            ' The chain rises until its bottom edge is at Y 100.
            move_JLSgraphic_Until(green_chain, "UP", 100 - green_chain.Height, setKillCycles)
            chain_down_up.Stop()

            ' Block 8 has no next block, so the return move is skipped for it. For earlier blocks,
            ' the chain moves left to center over block i + 1 using its own width.
            If i < 8 Then
                chain_left.SoundLocation = appPath & "blocks_chain_left_right.wav"
                chain_left.Load()
                chain_left.PlayLooping()
                move_JLSgraphic_Until(green_chain, "LEFT", graphic_blocks(i + 1).X + (graphic_blocks(i + 1).Width - green_chain.Width) / 2, setKillCycles)
                chain_left.Stop()
            End If

            'If the background song is playing
            If setBackgroundMusic = 1 Then
                Background.Play()
            End If
            If Background_is_playing = False And setBackgroundMusic = 1 Then
                'play song if it hasn't already started
                Background_is_playing = True
                Background.CurrentPosition = 0
                Background.Play()
            End If
        Next i

' Reached after the ninth press or by the jump on pressed_esc or pressed_a; Background is touched
' only under the same setBackgroundMusic check that created it.
out_blocks:

        Sound.Stop()

        'If the background song is playing
        If setBackgroundMusic = 1 Then
            'pause song if it has already started
            Background.Stop()
            Background.Dispose()
            Background = Nothing
        End If

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        'Clear the screen
        g.Clear(Color.Black)
        g.Dispose()
        chain_up_down.Dispose()
        chain_up_down = Nothing
        chain_up.Dispose()
        chain_up = Nothing
        chain_left_right.Dispose()
        chain_left_right = Nothing
        chain_down.Dispose()
        chain_down = Nothing
        chain_down_up.Dispose()
        chain_down_up = Nothing
        chain_left.Dispose()
        chain_left = Nothing
        activityStatus = "Finished the activity"
    End Sub

End Class
