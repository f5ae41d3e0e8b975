' Runs three switch-driven animated activities, Cars, Planes and Trains, each of which clears the
' form, draws a scene directly onto it, and then plays a fixed script one switch press at a time.
' All three follow the same path: optionally start the next background song, then wait in a
' message-pumping loop until pressed_enter (play the next step) or pressed_esc/pressed_a (quit).
' Each step pauses the music, plays that step's sounds and motions, then resumes the music. The
' pressed flags, musicNum, Background_is_playing and DXLocalSound_is_playing are form-level state
' shared with the rest of Form1. Finishing and quitting both reach end_loop, which stops audio,
' disables the switch timers and calls Toy_Over.
Option Strict Off
Imports Microsoft.DirectX.AudioVideoPlayback

Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plays a four-step car scene. First the upper car drives to the stop sign. Then the sign
    ''' swings down, the car drives on and the right mallet animates. Then each lower car in turn
    ''' waits at its light and moves on after the light toggles.
    ''' </summary>
    Public Sub Cars()
        '
        'Auto intersection, with vehicles continously moving back and forth
        '
        Dim DX_Background_Music As Audio
        ' Four prompts drive scripted steps; the For loop shows one more prompt, and its press
        ' only ends the activity.
        Dim maxNumSwitchPrompts As Integer = 4

        Dim g_bl_car_right, g_gn_car_left, g_gn_car_right As JLSgraphic
        Dim g_stop_sign, g_bl_stoplight_off, g_gn_stoplight_off As JLSgraphic
        Dim s_gn_mallet_left, s_bl_mallet_right As JLSsprite
        Dim g1 As System.Drawing.Graphics
        Dim switchNumber As Integer
        Dim g As System.Drawing.Bitmap
        ' Each step uses its own players, so a skid started with Play at the end of one step can
        ' still be stopped by name at the start of the next, as sound1mp, sound4mp and sound8 are.
        Dim sound1, sound1mp, _
            sound2, sound2mp, _
            sound3, sound3mp, _
            sound4, sound4mp, _
            sound5, sound5mp, _
            sound6, _
            sound7, _
            sound8, _
            sound9, _
            sound10 As System.Media.SoundPlayer

        clearPicBoxes()

        ' The count matches the five prompts the loop below can show.
        initPressesInfo(5)

        sound1 = New System.Media.SoundPlayer
        sound1mp = New System.Media.SoundPlayer
        sound2 = New System.Media.SoundPlayer
        sound2mp = New System.Media.SoundPlayer
        sound3 = New System.Media.SoundPlayer
        sound3mp = New System.Media.SoundPlayer
        sound4mp = New System.Media.SoundPlayer
        sound5mp = New System.Media.SoundPlayer
        sound5 = New System.Media.SoundPlayer

        sound6 = New System.Media.SoundPlayer
        sound7 = New System.Media.SoundPlayer
        sound8 = New System.Media.SoundPlayer
        sound9 = New System.Media.SoundPlayer
        sound10 = New System.Media.SoundPlayer
        sound4 = New System.Media.SoundPlayer


        If setBackgroundMusic = 1 Then
            ' Advances to the next song and wraps around: with NumBackgroundSongs = 3 and musicNum
            ' = 3, musicNum becomes 4, which exceeds 3, so it resets to 1.
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            ' Str puts a leading space before a positive number, so the trims turn a songArray
            ' value of 7 into "7" and the file name background_music_7.mp3.
            DX_Background_Music = New Audio(appPath & "background_music_" & _
                                             LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            ' The resume code after each step reads Background_is_playing to decide whether the
            ' song must be rewound, and this Ending handler is attached before Play.
            AddHandler DX_Background_Music.Ending, AddressOf DXBackgroundMusicEnds
            DX_Background_Music.Play()
        End If
        ' Everything in the scene is drawn straight onto the form surface through this Graphics,
        ' so a repaint of the form does not bring it back; the cleanup clears it to black and
        ' disposes it.
        g1 = Me.CreateGraphics
        g1.Clear(System.Drawing.Color.Black)

        '
        '  Define the graphic objects and their positions on the screen:

        init_JLSgraphic(g_bl_car_right, appPath & "cars_red_car_small_right.jpg", 1, 100, "", "")

        ' The mallet's X, Me.Width - 175, is the right end of every road and the reference for the
        ' stop sign and the lower cars; its Y is 50 pixels below the upper car's Y.
        init_JLSsprite(s_bl_mallet_right, appPath & "mallet_right_small", 1, Me.Width - 175, g_bl_car_right.Y + 50, 15, "jpg")

        'draw the road

        g = System.Drawing.Bitmap.FromFile(appPath & "aobj_blue_floor_1_by_30.jpg")

        ' Pinning the resolution to 96 DPI makes DrawImage(image, x, y) draw the tile at its pixel
        ' size instead of scaling it by the file's stored DPI.
        g.SetResolution(96, 96)

        Dim i1 As Integer
        ' Draws the tile once for every X from the car's left edge to the mallet, one pixel apart,
        ' with its top one pixel below the car; with the car at X 1 and the mallet at 849, that is
        ' 849 draws.
        For i1 = g_bl_car_right.X To s_bl_mallet_right.X
            g1.DrawImage(g, i1, g_bl_car_right.Y + g_bl_car_right.Height + 1)
        Next
        ' Released right away because g is reassigned for the next road.
        g.Dispose()


        ' The stop sign sits 200 pixels plus one car width left of the mallet. With the mallet at
        ' 849 and a car 100 wide, it lands at 549, and step 1 halts the car at 549 - 100 - 1 =
        ' 448, just short of the sign.
        init_JLSgraphic(g_stop_sign, appPath & "cars_stop_sign.jpg", s_bl_mallet_right.X - g_bl_car_right.Width - 200, s_bl_mallet_right.Y - 54, "", "")


        'green car

        init_JLSgraphic(g_gn_car_left, appPath & "cars_red_car_small_left.jpg", s_bl_mallet_right.X - g_bl_car_right.Width - 1, s_bl_mallet_right.Y + s_bl_mallet_right.Height - 90, "", "")

        ' The left mallet is pinned at X 1, and both lower roads start one pixel past its right
        ' edge.
        init_JLSsprite(s_gn_mallet_left, appPath & "mallet_left_small", 1, 1, g_gn_car_left.Y + 50, 15, "jpg")


        g = System.Drawing.Bitmap.FromFile(appPath & "aobj_blue_floor_1_by_30.jpg")

        g.SetResolution(96, 96)

        ' Same tiling as the upper road, but it starts after the left mallet and runs under the
        ' left-facing lower car.
        For i1 = s_gn_mallet_left.X + s_gn_mallet_left.Width + 1 To s_bl_mallet_right.X
            g1.DrawImage(g, i1, g_gn_car_left.Y + g_gn_car_left.Height + 1)
        Next
        g.Dispose()


        ' With Option Strict Off, Me.Width / 2 - 50 is a Double narrowed to Integer, so a width of
        ' 1024 gives 462. The green image is passed as the alternate file that step 3 uses through
        ' toggle_file_JLSgraphic.
        init_JLSgraphic(g_bl_stoplight_off, appPath & "cars_traffic_light_red_small.png", Me.Width / 2 - 50, _
                        g_gn_car_left.Y - 80, appPath & "cars_traffic_light_green_small.png", "")

        '
        '  Draw the graphic objects:
        '

        init_JLSgraphic(g_gn_car_right, appPath & "cars_red_car_small_right.jpg", s_gn_mallet_left.X + s_gn_mallet_left.Width + 1, s_gn_mallet_left.Y + s_gn_mallet_left.Height - 90, "", "")

        ' This third road bitmap is not disposed after its loop; the g.Dispose in the cleanup
        ' releases it.
        g = System.Drawing.Bitmap.FromFile(appPath & "aobj_blue_floor_1_by_30.jpg")

        g.SetResolution(96, 96)

        For i1 = s_gn_mallet_left.X + s_gn_mallet_left.Width + 1 To s_bl_mallet_right.X
            g1.DrawImage(g, i1, g_gn_car_right.Y + g_gn_car_right.Height + 1)
        Next


        init_JLSgraphic(g_gn_stoplight_off, appPath & "cars_traffic_light_red_small.png", Me.Width / 2 - 50, _
g_gn_car_right.Y - 80, appPath & "cars_traffic_light_green_small.png", "")

        '
        '  Initialize text for switch prompt and display it:

        initSwitchPrompt(Me.Width / 4, 1, False)

        '
        '  Run the toy:

        up_pressed = True
        ' Clearing pressed_esc keeps an Esc left over from an earlier activity from ending the
        ' first wait at once.
        pressed_esc = False


        ' Runs maxNumSwitchPrompts + 1 = 5 passes, and each pass waits for a press; the last pass
        ' exits right after its prompt is hidden.
        For switchNumber = 1 To maxNumSwitchPrompts + 1


            ActivateSwitchPrompt()


            'Only do these actions when the condition is met
            '
            Do While True

                ' Messages are pumped on both sides of wait_for_step so that key and switch
                ' handlers can set the pressed flags while this loop spins.
                Application.DoEvents()
                wait_for_step()
                System.Windows.Forms.Application.DoEvents()

                ' Quitting is checked before Enter, so if both flags are set the activity ends;
                ' GoTo skips every remaining step and goes straight to the cleanup.
                If pressed_esc Or pressed_a Then
                    GoTo end_loop
                End If

                If pressed_enter Then
                    Exit Do
                End If

            Loop

            Me.DeactivateSwitchPrompt()

            ' Exiting here, before the pause, means the extra prompt plays no step and the music
            ' keeps running into the cleanup.
            If switchNumber = (maxNumSwitchPrompts + 1) Then
                Exit For

            End If
            RefreshPressesInfo()

            ' The music is paused so that only the step's own sounds are heard during the motion.
            If setBackgroundMusic = 1 Then
                DX_Background_Music.Pause()
            End If
            '  Time to cycle through again:

            If (switchNumber = 1) Then
                ' In step 1 the moving sound loops while the car drives right, and it stops once
                ' the move call returns. The skid then plays asynchronously, and step 2 stops it
                ' if it is still going.
                sound1.SoundLocation = appPath & "cars_car_moving.wav"
                sound1.Load()
                sound1.PlayLooping()
                move_JLSgraphic_Until(g_bl_car_right, "RIGHT", _
                    g_stop_sign.X - g_bl_car_right.Width - 1, setKillCycles)
                sound1.Stop()
                sound1mp.SoundLocation = appPath & "cars_car_skid.wav"
                sound1mp.Load()
                sound1mp.Play()
            End If


            If (switchNumber = 2) Then
                sound1mp.Stop()
                sound2.SoundLocation = appPath & "cars_green_light.wav"
                sound2.Load()
                sound2.Play()
                ' Play is asynchronous, so the green-light sound runs during the swing, which is
                ' passed setKillCycles * 3, and it is cut off as soon as the swing call returns.
                swing_JLSgraphic(g_stop_sign, "DOWN", setKillCycles * 3)
                sound2.Stop()
                '
                sound2mp.SoundLocation = appPath & "cars_car_moving.wav"
                sound2mp.Load()
                sound2mp.PlayLooping()
                ' The car continues until its right edge is one pixel left of the mallet.
                move_JLSgraphic_Until(g_bl_car_right, "RIGHT", s_bl_mallet_right.X - g_bl_car_right.Width - 1, setKillCycles)
                sound2mp.Stop()
                sound3.SoundLocation = appPath & "cars_mallet_moving.wav"
                sound3.Load()
                sound3.PlayLooping()

                ' The mallet sprite is passed its last frame index, numFrames - 1, and five times
                ' the usual cycle count while the mallet sound loops.
                animate_JLSsprite(s_bl_mallet_right, "FORWARD", s_bl_mallet_right.numFrames - 1, setKillCycles * 5, False, 0)

                sound3.Stop()
                sound3mp.SoundLocation = appPath & "cars_car_moving.wav"
                sound3mp.Load()
                sound3mp.PlayLooping()

                ' The left-facing lower car stops one pixel right of the upper light's right edge.
                move_JLSgraphic_Until(g_gn_car_left, "LEFT", g_bl_stoplight_off.X + g_bl_stoplight_off.Width + 1, setKillCycles)
                sound3mp.Stop()

                sound4mp.SoundLocation = appPath & "cars_car_skid.wav"
                sound4mp.Load()
                sound4mp.Play()
            End If

            If (switchNumber = 3) Then
                sound4mp.Stop()
                ' Step 3 toggles the upper light. PlaySync blocks until the green-light sound
                ' ends, so the car starts only after the sound finishes, unlike the asynchronous
                ' Play used with the stop sign in step 2.
                toggle_file_JLSgraphic(g_bl_stoplight_off)
                sound5mp.SoundLocation = appPath & "cars_green_light.wav"
                sound5mp.Load()
                sound5mp.PlaySync()
                sound5mp.Stop()

                sound5.SoundLocation = appPath & "cars_car_moving.wav"
                sound5.Load()
                sound5.PlayLooping()
                move_JLSgraphic_Until(g_gn_car_left, "LEFT", _
                                s_gn_mallet_left.X + s_gn_mallet_left.Width + 1, setKillCycles)
                sound5.Stop()
                sound6.SoundLocation = appPath & "cars_mallet_moving.wav"
                sound6.Load()
                sound6.PlayLooping()

                animate_JLSsprite(s_gn_mallet_left, "FORWARD", s_gn_mallet_left.numFrames - 1, setKillCycles * 5, False, 0)

                sound6.Stop()
                sound7.SoundLocation = appPath & "cars_car_moving.wav"
                sound7.Load()
                sound7.PlayLooping()
                ' This uses the upper car's width with the lower light's X, so the lower car stops
                ' one upper-car width plus one pixel left of that light.
                move_JLSgraphic_Until(g_gn_car_right, "RIGHT", g_gn_stoplight_off.X - g_bl_car_right.Width - 1, setKillCycles)
                sound7.Stop()
                sound8.SoundLocation = appPath & "cars_car_skid.wav"
                sound8.Load()
                sound8.Play()
            End If

            If (switchNumber = 4) Then
                sound8.Stop()
                toggle_file_JLSgraphic(g_gn_stoplight_off)
                sound9.SoundLocation = appPath & "cars_green_light.wav"
                sound9.Load()
                sound9.PlaySync()
                sound9.Stop()

                sound10.SoundLocation = appPath & "cars_car_moving.wav"
                sound10.Load()
                sound10.PlayLooping()
                ' Step 4 ends with this car stopped at the same X as the upper car in step 2.
                move_JLSgraphic_Until(g_gn_car_right, "RIGHT", s_bl_mallet_right.X - g_bl_car_right.Width - 1, setKillCycles)
                sound10.Stop()
                sound4.SoundLocation = appPath & "cars_car_skid.wav"
                sound4.Load()
                sound4.Play()
            End If


            ' The paused song resumes after each step. If Background_is_playing is False, the song
            ' is rewound to position 0 and played again, and setting the flag keeps that from
            ' happening after later steps.
            If setBackgroundMusic = 1 Then
                DX_Background_Music.Play()
            End If
            If Not Background_is_playing And setBackgroundMusic = 1 Then
                Background_is_playing = True
                DX_Background_Music.CurrentPosition = 0
                DX_Background_Music.Play()
            End If

        Next
        '
        '  Clean up and return:

end_loop:

        ' Control reaches this point both after the last prompt and through GoTo on Esc or A, so
        ' the code here must not assume any step ran or any step sound is still playing.
        Sound.Stop()
        If setBackgroundMusic = 1 Then
            DX_Background_Music.Stop()
            DX_Background_Music.Dispose()
            DX_Background_Music = Nothing
        End If
        ' Disabling the switch timers stops the prompt timers that ActivateSwitchPrompt relies on
        ' once the activity is over.
        Me.Timer_Switch.Enabled = False
        Me.Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g1.Clear(System.Drawing.Color.Black)
        g1.Dispose()
        g1 = Nothing
        ' g still holds the third road bitmap, which is the only bitmap not released during setup.
        g.Dispose()
        g = Nothing

        ' Other code can read this status to see that the activity ran to its end.
        activityStatus = "Finished the activity"

    End Sub

    ''' <summary>
    ''' Flies one of three planes per press, from its left-hand runway to a shuffled right-hand
    ''' runway. Four prompts are shown, and the fourth press only ends the activity.
    ''' </summary>
    Public Sub Planes()
        '
        'Second version with single switch prompt at a time.
        '
        Dim DX_Background_Music As Audio

        ' Arrays declared with (3) have indices 0 to 3, and only 1 to 3 are used, so a runway or
        ' plane number indexes them directly.
        Dim left_runway_y(3) As Integer
        Dim right_runway_y(3) As Integer
        Dim runway_order(3) As Integer
        Dim left_runways(3) As JLSgraphic

        Dim right_runways(3) As JLSgraphic  'Right side
        Dim plane(3) As JLSgraphic 'Start side

        Dim switchNumber As Integer


        Dim g1 As System.Drawing.Graphics
        Dim flyingSound As System.Media.SoundPlayer
        Dim landingSound As System.Media.SoundPlayer
        Dim runway As Integer

        clearPicBoxes()

        ' left_runway_y and right_runway_y hold the Y positions of the left-hand and right-hand
        ' runways. X is fixed at 1 on the left and Me.Width - 250 on the right.
        left_runway_y(1) = 100
        left_runway_y(2) = 250
        left_runway_y(3) = 400

        right_runway_y(1) = 150
        right_runway_y(2) = 350
        right_runway_y(3) = 550

        Sound.Stop()
        g1 = Me.CreateGraphics
        g1.Clear(System.Drawing.Color.Black)
        '
        'Initialize three runway strips:
        '
        For runway = 1 To 3
            ' Every right-hand runway shares X = Me.Width - 250, so the right runways differ only
            ' in Y. They sit 50, 100 and 150 pixels lower than their left-hand partners, row by
            ' row.
            init_JLSgraphic(left_runways(runway), appPath & "plane_runway.jpg", 1, left_runway_y(runway), "", "")
            init_JLSgraphic(right_runways(runway), appPath & "plane_runway.jpg", Me.Width - 250, right_runway_y(runway), "", "")
        Next
        '
        'Initialize three planes
        '
        init_JLSgraphic(plane(1), appPath & "plane_yellow.jpg", 1, left_runways(1).Y + left_runways(1).Height - 107 - 10, "", "")
        ' Each plane's Y is derived from its own left runway's bottom, so changing left_runway_y
        ' moves the plane along with its strip.
        init_JLSgraphic(plane(2), appPath & "plane_blue.jpg", 1, left_runways(2).Y + left_runways(2).Height - 107 - 10, "", "")
        init_JLSgraphic(plane(3), appPath & "plane_purple.jpg", 1, left_runways(3).Y + left_runways(3).Height - 107 - 10, "", "")
        '
        Randomize() 'Randomize generator; use timer value
        ' runway_order starts as 1, 2, 3 before being reordered below.
        For runway = 1 To 3
            runway_order(runway) = runway
        Next
        '
        '
        Randomize() 'Randomize generator; use timer value

        ' rand is always 1 to 3 because Rnd returns at least 0 and less than 1; for example Rnd
        ' 0.7 gives Int(3.1) = 3. runway_order then picks which right-hand runway each plane flies
        ' toward.
        For runway = 1 To 3
            Dim rand As Integer = Int((3 * Rnd()) + 1)
            switchIntegers(runway_order(runway), runway_order(rand))
        Next


        '
        '  Initialize text for switch prompt and display it:
        '
        initSwitchPrompt(0, 0, True)
        '
        '  Run the toy:
        '
        initPressesInfo(4)
        ' Setting up_pressed and clearing pressed_esc puts the switch flags in a known state
        ' before the first wait.
        up_pressed = True
        pressed_esc = False
        flyingSound = New System.Media.SoundPlayer
        landingSound = New System.Media.SoundPlayer

        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            DX_Background_Music = New Audio(appPath & "background_music_" & _
                                          LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler DX_Background_Music.Ending, AddressOf DXBackgroundMusicEnds
            DX_Background_Music.Play()
        End If
        ' There are four prompts for three planes: the first three presses each fly
        ' plane(switchNumber), and the fourth press exits before anything moves.
        For switchNumber = 1 To 4
            ActivateSwitchPrompt()
            Do While True

                Application.DoEvents()
                wait_for_step()
                System.Windows.Forms.Application.DoEvents()

                If pressed_esc Or pressed_a Then
                    GoTo end_loop
                End If

                If pressed_enter Then
                    Exit Do
                End If
                '
            Loop

            Me.DeactivateSwitchPrompt()

            If (switchNumber = 4) Then
                Exit For

            End If
            RefreshPressesInfo()
            '  Time to cycle through again:

            If setBackgroundMusic = 1 Then
                DX_Background_Music.Pause()
            End If
            '
            playSyncSoundDX(appPath & "plane_starting_engine.wav")
            '
            flyingSound.SoundLocation = appPath & "plane_flying.wav"
            ' The engine start goes through playSyncSoundDX before this looping flight sound is
            ' loaded and started.
            flyingSound.Load()
            flyingSound.PlayLooping()

            ' The plane first rolls right until its right edge lines up with its left runway's
            ' right edge, at runway X + runway width - plane width.
            move_JLSgraphic_Until(plane(switchNumber), "RIGHT", left_runways(switchNumber).X + left_runways(switchNumber).Width - plane(switchNumber).Width, setKillCycles)
            move_JLSgraphic_Amount(plane(switchNumber), 1, -1 / 2, 60, setKillCycles, 0)
            ' After the climb, the plane continues right to the middle of the form before it heads
            ' for the right runway that runway_order picks for this plane.
            move_JLSgraphic_Until(plane(switchNumber), "RIGHT", Me.Width / 2, setKillCycles)
            move_to_JLSgraphic(plane(switchNumber), right_runways(runway_order(switchNumber)), "LEFT", setKillCycles, 0, 0)
            flyingSound.Stop()
            landingSound.SoundLocation = appPath & "plane_landing.wav"
            landingSound.Load()
            landingSound.PlayLooping()

            ' All right runways share one X, so indexing by switchNumber instead of runway_order
            ' still gives the same stop point, 30 pixels past their left edge.
            move_JLSgraphic_Until(plane(switchNumber), "RIGHT", right_runways(switchNumber).X + 30, setKillCycles)
            landingSound.Stop()
            '  End of cycle, backtrack to the switch prompt:
            If setBackgroundMusic = 1 Then
                DX_Background_Music.Play()
            End If
            If Not Background_is_playing And setBackgroundMusic = 1 Then
                Background_is_playing = True
                DX_Background_Music.CurrentPosition = 0
                DX_Background_Music.Play()
            End If
        Next
        '

        '
        '  Clean up and return:
        '
end_loop:

        ' The cleanup matches the one in Cars; it also releases the two players that Planes
        ' created once before its loop.
        Sound.Stop()

        If setBackgroundMusic = 1 Then
            DX_Background_Music.Stop()
            DX_Background_Music.Dispose()
            DX_Background_Music = Nothing
        End If
        Me.Timer_Switch.Enabled = False
        Me.Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g1.Clear(System.Drawing.Color.Black)
        g1.Dispose()
        flyingSound.Dispose()
        flyingSound = Nothing
        landingSound.Dispose()
        landingSound = Nothing

        activityStatus = "Finished the activity"

    End Sub

    ''' <summary>
    ''' Moves one train across three track rows in three steps. In step 1 it leaves the top row past
    ''' the tunnel and stops by the flag. In step 2 the flag swings, and the train leaves left and
    ''' stops before the crossing. In step 3 the crossing swings and the train exits right.
    ''' </summary>
    Public Sub Trains()
        '
        'Train module, with a train moving along the tracks, past a flag,
        'a railroad crossing and a tunnel
        '
        Dim g_train, g_switch_flag, g_blue_railroad_crossing As JLSgraphic
        Dim g1 As System.Drawing.Graphics
        Dim train_y As Integer
        Dim flag_y As Integer
        Dim crossing_y As Integer
        Dim switchNumber As Integer
        Dim g As System.Drawing.Bitmap
        Dim sound1, signsDownSound1, sound2, signsDownSound2, sound4 As System.Media.SoundPlayer
        Dim DX_Background_Music As Audio
        Dim playLocal As Audio

        ' Each row's Y is the top of its track strip; each graphic is placed above its row by a
        ' fixed offset from that Y.
        train_y = 200
        flag_y = 400
        crossing_y = 600

        switchNumber = 3

        clearPicBoxes()
        Sound.Stop()

        g1 = Me.CreateGraphics
        g1.Clear(System.Drawing.Color.Black)

        init_JLSgraphic(g_train, appPath & "train_locamotive_right.jpg", 1, train_y - 121, "", "")
        '
        init_JLSgraphic(g_switch_flag, appPath & "train_flag.jpg", (Me.Width - 100) / 2, flag_y - 108, "", "")
        '
        init_JLSgraphic(g_blue_railroad_crossing, appPath & "train_railroad_crossing.jpg", (Me.Width - 100) / 2, crossing_y - 104, "", "")
        '
        'Tracks
        Dim i1 As Integer

        g = System.Drawing.Bitmap.FromFile(appPath & "train_tracks.jpg")

        g.SetResolution(96, 96)
        ' Tiles the track image every 61 pixels on all three rows; with Me.Width 1024 the X values
        ' run 1, 62, up to 977, which is 17 draws per row.
        For i1 = 1 To Me.Width Step 61
            g1.DrawImage(g, i1, train_y)
            g1.DrawImage(g, i1, flag_y)
            g1.DrawImage(g, i1, crossing_y)
        Next
        'Draw the tunnel
        Me.pb3.Image = System.Drawing.Image.FromFile(appPath & "train_tunnel.jpg")
        ' The tunnel is a PictureBox rather than drawn pixels. With a 1024-wide form and a
        ' 200-wide box, Left is 412. Top places the box's bottom edge 25 pixels below train_y.
        Me.pb3.Left = (Me.Width - Me.pb3.Width) / 2
        Me.pb3.Top = train_y - Me.pb3.Height + 25
        Me.pb3.BringToFront()
        Me.pb3.Visible = True

        '
        initSwitchPrompt(Me.Width - 71 - Me.PicSwitch.Width, 1, False)

        ' Three prompts drive three steps; unlike Cars and Planes, there is no extra closing
        ' prompt.
        initPressesInfo(3)
        up_pressed = True
        pressed_esc = False

        sound1 = New System.Media.SoundPlayer
        signsDownSound1 = New System.Media.SoundPlayer
        sound2 = New System.Media.SoundPlayer
        signsDownSound2 = New System.Media.SoundPlayer
        sound4 = New System.Media.SoundPlayer

        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then
                musicNum = 1
            End If
            DX_Background_Music = New Audio(appPath & "background_music_" & _
                                             LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler DX_Background_Music.Ending, AddressOf DXBackgroundMusicEnds
            DX_Background_Music.Play()
        End If
        For switchNumber = 1 To 3

            ActivateSwitchPrompt()
            Do While True

                Application.DoEvents()
                wait_for_step()
                System.Windows.Forms.Application.DoEvents()

                If pressed_esc Or pressed_a Then
                    GoTo end_loop
                End If

                If pressed_enter Then
                    Exit Do
                End If
                '
            Loop


            Me.DeactivateSwitchPrompt()
            RefreshPressesInfo()
            If setBackgroundMusic = 1 Then
                DX_Background_Music.Pause()
            End If
            '  Time to cycle through again:

            If (switchNumber = 1) Then
                ' The flag is set before Play so that the wait loop below runs. The loop pumps
                ' messages and ends only when DXLocalSound_is_playing turns False, which this
                ' method never sets itself, so the wait depends on DXLocalSoundEnds, attached to
                ' Ending.
                DXLocalSound_is_playing = True
                playLocal = Audio.FromFile(appPath & "train_whistle.wav")

                AddHandler playLocal.Ending, AddressOf DXLocalSoundEnds
                playLocal.Play()

                Do While DXLocalSound_is_playing
                    Application.DoEvents()
                Loop
                playLocal.Stop()
                playLocal.Dispose()
                playLocal = Nothing
                sound1.SoundLocation = appPath & "train_moving.wav"
                sound1.Load()
                sound1.PlayLooping()
                ' The train runs off the right edge and is rebuilt from the left-facing image at X
                ' = Me.Width on the flag row. It re-enters from the right and stops 10 pixels
                ' right of the flag.
                move_JLSgraphic_Until(g_train, "RIGHT", Me.Width, setKillCycles)
                init_JLSgraphic(g_train, appPath & "train_locamotive_left.jpg", Me.Width, flag_y - 121, "", "")
                move_JLSgraphic_Until(g_train, "LEFT", g_switch_flag.X + g_switch_flag.Width + 10, setKillCycles)
                sound1.Stop()
                DXLocalSound_is_playing = True
                playLocal = Audio.FromFile(appPath & "train_whistle_1.wav")
                AddHandler playLocal.Ending, AddressOf DXLocalSoundEnds
                playLocal.Play()

                Do While DXLocalSound_is_playing
                    Application.DoEvents()
                Loop
                playLocal.Stop()
                playLocal.Dispose()
                playLocal = Nothing

            End If

            If (switchNumber = 2) Then

                signsDownSound1.SoundLocation = appPath & "train_signs_down.wav"
                signsDownSound1.Load()
                signsDownSound1.Play()
                swing_JLSgraphic(g_switch_flag, "DOWN", setKillCycles * 3)
                signsDownSound1.Stop()
                DXLocalSound_is_playing = True
                playLocal = Audio.FromFile(appPath & "train_whistle.wav")
                AddHandler playLocal.Ending, AddressOf DXLocalSoundEnds
                playLocal.Play()

                Do While DXLocalSound_is_playing
                    Application.DoEvents()
                Loop
                playLocal.Stop()
                playLocal.Dispose()
                playLocal = Nothing
                sound2.SoundLocation = appPath & "train_moving.wav"
                sound2.Load()
                sound2.PlayLooping()
                ' The train runs fully off the left edge, to X = 1 - width. It is rebuilt facing
                ' right at that same X on the crossing row and stops 10 pixels short of the
                ' crossing's left edge.
                move_JLSgraphic_Until(g_train, "LEFT", 1 - g_train.Width, setKillCycles)
                init_JLSgraphic(g_train, appPath & "train_locamotive_right.jpg", 1 - g_train.Width, crossing_y - 121, "", "")
                move_JLSgraphic_Until(g_train, "RIGHT", g_blue_railroad_crossing.X - g_train.Width - 10, setKillCycles)
                sound2.Stop()
                DXLocalSound_is_playing = True
                playLocal = Audio.FromFile(appPath & "train_whistle_3.wav")
                AddHandler playLocal.Ending, AddressOf DXLocalSoundEnds

                playLocal.Play()

                Do While DXLocalSound_is_playing
                    Application.DoEvents()
                Loop
                playLocal.Stop()
                playLocal.Dispose()
                playLocal = Nothing
            End If

            If (switchNumber = 3) Then
                signsDownSound2.SoundLocation = appPath & "train_signs_down.wav"
                signsDownSound2.Load()
                signsDownSound2.Play()
                ' The crossing swings down the same way the flag did in step 2, and its sound is
                ' cut off when the swing call returns.
                swing_JLSgraphic(g_blue_railroad_crossing, "DOWN", setKillCycles * 3)
                signsDownSound2.Stop()
                DXLocalSound_is_playing = True
                playLocal = Audio.FromFile(appPath & "train_whistle.wav")

                AddHandler playLocal.Ending, AddressOf DXLocalSoundEnds
                playLocal.Play()

                Do While DXLocalSound_is_playing
                    Application.DoEvents()
                Loop
                playLocal.Stop()
                playLocal.Dispose()
                playLocal = Nothing
                sound4.SoundLocation = appPath & "train_moving.wav"
                sound4.Load()
                sound4.PlayLooping()
                ' The final run sends the train off the right edge of the crossing row, and no
                ' rebuild follows.
                move_JLSgraphic_Until(g_train, "RIGHT", Me.Width, setKillCycles)
                sound4.Stop()
                DXLocalSound_is_playing = True
                playLocal = Audio.FromFile(appPath & "train_whistle_2.wav")
                AddHandler playLocal.Ending, AddressOf DXLocalSoundEnds

                playLocal.Play()

                Do While DXLocalSound_is_playing
                    Application.DoEvents()
                Loop
                playLocal.Stop()
                playLocal.Dispose()
                playLocal = Nothing


            End If
            '
            If setBackgroundMusic = 1 Then
                DX_Background_Music.Play()
            End If
            If Not Background_is_playing And setBackgroundMusic = 1 Then
                Background_is_playing = True
                DX_Background_Music.CurrentPosition = 0
                DX_Background_Music.Play()
            End If
        Next
        '  Clean up and return:
end_loop:

        ' The cleanup matches the one in Cars and Planes.
        Sound.Stop()

        If setBackgroundMusic = 1 Then
            DX_Background_Music.Stop()
            DX_Background_Music.Dispose()
            DX_Background_Music = Nothing
        End If
        Me.Timer_Switch.Enabled = False
        Me.Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g1.Clear(System.Drawing.Color.Black)
        g1.Dispose()
        ' g is the track bitmap, which stays open from setup until this point; the SoundPlayers
        ' created before the loop are released after it.
        g.Dispose()
        sound1.Dispose()
        sound1 = Nothing
        signsDownSound1.Dispose()
        signsDownSound1 = Nothing
        sound2.Dispose()
        sound2 = Nothing
        signsDownSound2.Dispose()
        signsDownSound2 = Nothing
        sound4.Dispose()
        sound4 = Nothing

        activityStatus = "Finished the activity"

    End Sub

End Class
