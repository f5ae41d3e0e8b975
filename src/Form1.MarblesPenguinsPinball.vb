' Runs three switch-driven animated activities on the form: marbles knocked between two rows by
' mallets, penguins walking and sliding down chutes, and a pinball bouncing among bumpers into a
' catcher. Each sub follows the same order. It clears the picture boxes, sets up the switch prompt
' and press counter, and starts the next background song if music is on. It then draws the scene
' with a Graphics from CreateGraphics and runs a fixed number of turns. Each turn waits for Enter,
' pauses the music, plays one animation with sounds, then resumes the music. After the last turn,
' or when Esc or A ends the loop early, it stops all audio, turns the switch timers off, calls
' Toy_Over, clears the screen, disposes the players and sets activityStatus.
Imports System.Media
Imports Microsoft.DirectX.AudioVideoPlayback

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs five turns: odd turns swing the top mallet and even turns swing the bottom one. Each
    ''' turn sends the third ball from one row to the other, so the left and right plays must keep
    ''' alternating.
    ''' </summary>
    Public Sub Marbles()

        Dim j As Integer

        Dim top_row As Integer = 200                 ' Top Marbles Start
        ' The bottom row depends on the form size; for a form 768 pixels high the bottom marbles
        ' start at y 568.
        Dim bottom_row As Integer = Me.Height - 200  ' Bottom Marbles Start

        ' Both arrays are sized with their upper bound, so the code uses indices 1 to 5 and 1 to 2
        ' and leaves index 0 empty.
        Dim balls(5) As JLSgraphic
        Dim bumpers(2) As JLSgraphic

        clearPicBoxes()

        initSwitchPrompt(1, 1, True)
        ' The count given here matches the five turns of the loop below.
        initPressesInfo(5)

        Keystrokes.up_pressed = True
        ' Clearing pressed_esc keeps an Esc left over from earlier from ending the first turn at
        ' once.
        Keystrokes.pressed_esc = False

        ' There are two sets of five players, one for the left play and one for the right. Each
        ' player gets its file only when its play runs.
        Dim sound_mallet_swing As SoundPlayer = New SoundPlayer()
        Dim sound_mallet_hit As SoundPlayer = New SoundPlayer()
        Dim sound_hit_eachother As SoundPlayer = New SoundPlayer()
        Dim sound_hit_bumper As SoundPlayer = New SoundPlayer()
        Dim sound_move_eachother As SoundPlayer = New SoundPlayer()
        Dim sound_mallet_swing_right As SoundPlayer = New SoundPlayer()
        Dim sound_mallet_hit_right As SoundPlayer = New SoundPlayer()
        Dim sound_hit_eachother_right As SoundPlayer = New SoundPlayer()
        Dim sound_hit_bumper_right As SoundPlayer = New SoundPlayer()
        Dim sound_move_eachother_right As SoundPlayer = New SoundPlayer()

        ' Start Background Music
        Dim music As Audio
        ' music is created only when setBackgroundMusic is 1, and every later use of it checks the
        ' same flag. The flag must therefore not change while the activity runs.
        If setBackgroundMusic = 1 Then
            ' musicNum moves to the next song and wraps after NumBackgroundSongs. With three
            ' songs, 3 becomes 4 and then 1.
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then musicNum = 1
            ' Str puts a leading space before a positive number, and the trims remove it. A
            ' songArray entry of 7 therefore gives background_music_7.mp3.
            music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler music.Ending, AddressOf DXBackgroundMusicEnds
            music.Play()
        End If


        Sound.Stop()
        Dim g As Graphics
        g = CreateGraphics()
        g.Clear(Color.Black)

        Dim left_mallet_1_sprite As JLSsprite
        ' Top mallet at y 0 (top_row - 200); the bottom one sits 200 pixels above the bottom
        ' row.
        init_JLSsprite(left_mallet_1_sprite, appPath & "mallet_left_small", 15, 1, top_row - 200, 15, "jpg")
        Dim left_mallet_2_sprite As JLSsprite
        ' Both mallets load the same image set with 15 frames, so the right play can use the first
        ' sprite's frame count.
        init_JLSsprite(left_mallet_2_sprite, appPath & "mallet_left_small", 15, 1, bottom_row - 200, 15, "jpg")

        ' Balls 1 to 3 form the top row, 200 pixels apart, starting one pixel right of the top
        ' mallet.
        init_JLSgraphic(balls(1), appPath & "marble_ball_green.png", left_mallet_1_sprite.Width + 1, top_row, "", "")
        init_JLSgraphic(balls(2), appPath & "marble_ball_blue.png", balls(1).X + 200, top_row, "", "")
        init_JLSgraphic(balls(3), appPath & "marble_ball_purple.png", balls(2).X + 200, top_row, "", "")
        ' Ball 5 is set up before ball 4 because ball 4's X is taken from ball 5's X plus 300.
        init_JLSgraphic(balls(5), appPath & "marble_ball_blue.png", left_mallet_2_sprite.Width + 200, bottom_row, "", "")
        init_JLSgraphic(balls(4), appPath & "marble_ball_red.png", balls(5).X + 300, bottom_row, "", "")

        ' Both bumpers sit 200 pixels in from the right edge. The top one is 70 pixels above the
        ' top row and the lower one is 24 pixels above ball 4.
        init_JLSgraphic(bumpers(1), appPath & "marble_bumpers_backslash.png", Me.Width - 200, top_row - 70, "", "")
        init_JLSgraphic(bumpers(2), appPath & "marble_bumpers_slash.png", Me.Width - 200, balls(4).Y - 24, "", "")


        Dim fill_bitmap As New Bitmap(appPath & "marble_barrier_fill.jpg")
        Dim fill_brush As TextureBrush = New TextureBrush(fill_bitmap)
        ' The barrier is 150 pixels high and centred vertically. It runs from the mallet edge to
        ' 30 pixels short of the top bumper. With a form 1024 by 768 and a 100-pixel mallet, it
        ' starts at x 101 and y 309 and is 694 wide.
        Dim fill_window As Rectangle = New Rectangle(left_mallet_1_sprite.Width + 1, Me.Height / 2 - 75, bumpers(1).X - left_mallet_1_sprite.Width - 30, 150)
        g.FillRectangle(fill_brush, fill_window)
        ' The brush and bitmap can be freed at once because the fill has already been painted.
        fill_brush.Dispose()
        fill_bitmap.Dispose()

        For j = 1 To 5
            ActivateSwitchPrompt()
            ' DoEvents lets key handlers update Keystrokes while waiting. Enter only leaves this
            ' wait, but Esc or A leaves the whole For loop and goes straight to cleanup.
            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If (Keystrokes.pressed_esc = True) Or (Keystrokes.pressed_a = True) Then Exit For
                If Keystrokes.pressed_enter = True Then Exit Do

            Loop
            DeactivateSwitchPrompt()
            RefreshPressesInfo()

            ' Music is paused for the animation and resumed after it.
            If setBackgroundMusic = 1 Then music.Pause()

            'Play - LEFT -----------------------------------------------------------------
            If (j = 1) Or (j = 3) Or (j = 5) Then

                ' In the left play the top mallet pushes ball 1 into ball 2 and ball 2 into ball
                ' 3. Ball 3 travels to the top bumper and drops to the lower one. It then meets
                ' ball 4, which pushes ball 5 back against the bottom mallet.
                Sound.Stop()
                sound_mallet_swing.SoundLocation = appPath & "marble_mallet_swing.wav"
                sound_mallet_swing.Load()
                sound_mallet_swing.PlayLooping()
                ' REVERSE then FORWARD over all but one frame makes the back-and-forth swing,
                ' timed at five times setKillCycles. The looping swing sound is stopped once both
                ' calls return.
                animate_JLSsprite(left_mallet_1_sprite, "REVERSE", left_mallet_1_sprite.numFrames - 1, setKillCycles * 5, False, 0)
                animate_JLSsprite(left_mallet_1_sprite, "FORWARD", left_mallet_1_sprite.numFrames - 1, setKillCycles * 5, False, 0)
                sound_mallet_swing.Stop()
                sound_mallet_hit.SoundLocation = appPath & "marble_mallet_hit.wav"
                sound_mallet_hit.Load()
                sound_mallet_hit.Play()

                ' Ball 1 stops one ball width short of ball 2's X, so the two end up touching.
                move_JLSgraphic_Until(balls(1), "RIGHT", balls(2).X - balls(2).Width, setKillCycles)
                sound_mallet_hit.Stop()

                sound_hit_eachother.SoundLocation = appPath & "marble_hitting_eachother.wav"
                sound_hit_eachother.Load()
                sound_hit_eachother.Play()

                move_JLSgraphic_Until(balls(2), "RIGHT", balls(3).X - balls(3).Width, setKillCycles)
                ' Calling Play again restarts the same collision clip for the second impact.
                sound_hit_eachother.Play()

                move_JLSgraphic_Until(balls(3), "RIGHT", bumpers(1).X + 18, setKillCycles)
                sound_hit_bumper.SoundLocation = appPath & "marble_bumper_sound.wav"
                sound_hit_bumper.Load()
                sound_hit_bumper.Play()

                ' Ball 3 goes down until it is level with the lower bumper, 19 pixels below that
                ' bumper's Y.
                move_JLSgraphic_Until(balls(3), "DOWN", bumpers(2).Y + 19, setKillCycles)
                sound_hit_bumper.Stop()
                sound_hit_bumper.Play()

                ' This player loads the same clip as the collision player and replays it for each
                ' push along the bottom row.
                sound_move_eachother.SoundLocation = appPath & "marble_hitting_eachother.wav"
                sound_move_eachother.Load()
                move_to_JLSgraphic(balls(3), balls(4), "RIGHT", setKillCycles, 0, 0)
                sound_move_eachother.Play()
                move_JLSgraphic_Until(balls(4), "LEFT", balls(5).X + balls(5).Width + 1, setKillCycles)
                sound_move_eachother.Play()
                ' Ball 5 comes to rest one pixel right of the bottom mallet, back where the right
                ' play expects to strike it.
                move_JLSgraphic_Until(balls(5), "LEFT", left_mallet_2_sprite.X + left_mallet_2_sprite.Width + 1, setKillCycles)
                sound_move_eachother.Play()
            End If

            'Play - RIGHT ----------------------------------------------------------------
            If (j = 2) Or (j = 4) Then

                ' The right play mirrors the left. The bottom mallet pushes ball 5 into ball 4 and
                ' ball 4 into ball 3, which is back on the bottom row from the previous turn. Ball
                ' 3 then rises to the top row and pushes balls 2 and 1 back toward the top mallet.
                sound_mallet_swing_right.Stop()
                sound_mallet_swing_right.SoundLocation = appPath & "marble_mallet_swing.wav"
                sound_mallet_swing_right.Load()
                sound_mallet_swing_right.PlayLooping()
                ' The frame count comes from the first sprite, which was built from the same
                ' files.
                animate_JLSsprite(left_mallet_2_sprite, "REVERSE", left_mallet_1_sprite.numFrames - 1, setKillCycles * 5, False, 0)
                animate_JLSsprite(left_mallet_2_sprite, "FORWARD", left_mallet_1_sprite.numFrames - 1, setKillCycles * 5, False, 0)
                sound_mallet_swing_right.Stop()

                sound_mallet_hit_right.SoundLocation = appPath & "marble_mallet_hit.wav"
                sound_mallet_hit_right.Load()
                sound_mallet_hit_right.Play()

                move_JLSgraphic_Until(balls(5), "RIGHT", balls(4).X - balls(4).Width, setKillCycles)

                sound_hit_eachother_right.SoundLocation = appPath & "marble_hitting_eachother.wav"
                sound_hit_eachother_right.Load()
                sound_hit_eachother_right.Play()
                move_JLSgraphic_Until(balls(4), "RIGHT", balls(3).X - balls(3).Width, setKillCycles)
                sound_hit_eachother_right.Play()

                move_JLSgraphic_Until(balls(3), "RIGHT", bumpers(2).X + 13, setKillCycles)
                sound_hit_bumper_right.SoundLocation = appPath & "marble_bumper_sound.wav"
                sound_hit_bumper_right.Load()
                sound_hit_bumper_right.Play()

                ' bumpers(1).Y plus 70 equals top_row, so the target puts ball 3 back at the
                ' height of the top row.
                move_JLSgraphic_Until(balls(3), "UP", bumpers(1).Y + 70, setKillCycles)
                sound_hit_bumper_right.Play()

                move_to_JLSgraphic(balls(3), balls(2), "RIGHT", setKillCycles, 0, 0)
                sound_move_eachother_right.SoundLocation = appPath & "marble_hitting_eachother.wav"
                sound_move_eachother_right.Load()
                sound_move_eachother_right.Play()
                move_JLSgraphic_Until(balls(2), "LEFT", balls(1).X + balls(1).Width + 1, setKillCycles)
                sound_move_eachother_right.Play()
                move_JLSgraphic_Until(balls(1), "LEFT", left_mallet_1_sprite.X + left_mallet_1_sprite.Width + 1, setKillCycles)
                sound_move_eachother_right.Play()
            End If

            ' The paused song resumes. If Background_is_playing is False, the song is rewound to
            ' 0, played again and the flag is set back to True.
            If setBackgroundMusic = 1 Then music.Play()
            If (Background_is_playing = False) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                music.CurrentPosition = 0.0
                music.Play()
            End If

        Next

        ' This point is reached after all five turns or after an early exit.
        Sound.Stop()
        If setBackgroundMusic = 1 Then music.Stop()
        If setBackgroundMusic = 1 Then music.Dispose()
        If setBackgroundMusic = 1 Then music = Nothing

        ' The switch timers are turned off here on both paths, including an Exit For that skips
        ' DeactivateSwitchPrompt.
        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g.Clear(Color.Black)
        g.Dispose()

        ' Each player is disposed and its variable cleared once the activity is over.
        sound_mallet_swing.Dispose()
        sound_mallet_swing = Nothing
        sound_mallet_hit.Dispose()
        sound_mallet_hit = Nothing
        sound_hit_eachother.Dispose()
        sound_hit_eachother = Nothing
        sound_hit_bumper.Dispose()
        sound_hit_bumper = Nothing
        sound_move_eachother.Dispose()
        sound_move_eachother = Nothing
        sound_mallet_swing_right.Dispose()
        sound_mallet_swing_right = Nothing
        sound_mallet_hit_right.Dispose()
        sound_mallet_hit_right = Nothing
        sound_hit_eachother_right.Dispose()
        sound_hit_eachother_right = Nothing
        sound_hit_bumper_right.Dispose()
        sound_hit_bumper_right = Nothing
        sound_move_eachother_right.Dispose()
        sound_move_eachother_right = Nothing

        activityStatus = "Finished the activity"


    End Sub

    ''' <summary>
    ''' Runs three turns, one per penguin. Each penguin walks to the top ramp, slides into the
    ''' chute, drops out lower down, turns around and slides off the left edge on the bottom ramp.
    ''' </summary>
    Public Sub Penguins()
        Dim penguin(3) As JLSgraphic
        Dim i As Integer
        clearPicBoxes()

        initSwitchPrompt(1, 1, True)
        initPressesInfo(3)


        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        Sound.Stop()
        Dim g As Graphics
        g = CreateGraphics()
        g.Clear(Color.Black)

        ' The fifth argument names the left-facing image that toggle_file_JLSgraphic switches to
        ' for the trip back.
        init_JLSgraphic(penguin(1), appPath & "penguin_small_facing_right_1.png", 5, 55, appPath & "penguin_small_facing_left_1.png", "")
        init_JLSgraphic(penguin(2), appPath & "penguin_small_facing_right_2.png", 125, 55, appPath & "penguin_small_facing_left_2.png", "")
        init_JLSgraphic(penguin(3), appPath & "penguin_small_facing_right_3.png", 250, 55, appPath & "penguin_small_facing_left_3.png", "")

        ' The chute picture sits 20 pixels in from the right edge and a quarter of the way down.
        pb3.Image = Image.FromFile(appPath & "penguin_chute.jpg")
        pb3.Left = Me.Width - pb3.Width - 20
        pb3.Top = Me.Height / 4
        pb3.BringToFront()
        pb3.Visible = True

        Dim thick_pen As Pen = New Pen(Color.FromArgb(255, 0, 0, 0), 10)

        ' The top ramp starts 300 pixels right of the first penguin at foot level and ends at the
        ' chute's left edge, 155 pixels below the chute's top.
        Dim top_start_x As Single = penguin(1).X + penguin(1).Width + 300
        Dim top_start_y As Single = penguin(1).Y + penguin(1).Height

        Dim top_end_x As Single = Me.Width - pb3.Width
        Dim top_end_y As Single = pb3.Top + 155

        ' A flat ledge runs from x 1 to the ramp start at the same foot level.
        Dim top_flat_start_x As Single = 1
        Dim top_flat_start_y As Single = penguin(1).Y + penguin(1).Height
        Dim top_flat_end_x As Single = top_start_x
        Dim top_flat_end_y As Single = penguin(1).Y + penguin(1).Height

        ' Twenty 2-pixel lines, each one pixel lower, form a 20-pixel band. The colour steps from
        ' (251,221,251) at the top to (175,145,175) at the bottom. Each end point shifts by the
        ' same amount, so the ramp's slope is unchanged.
        For i = 1 To 20
            thick_pen.Dispose()
            thick_pen = New Pen(Color.FromArgb(255, 255 - (i * 4), 225 - (i * 4), 255 - (i * 4)), 2)
            top_start_y = top_start_y + 1
            top_end_y = top_end_y + 1
            top_flat_start_y = top_flat_start_y + 1
            top_flat_end_y = top_flat_end_y + 1
            g.DrawLine(thick_pen, top_flat_start_x, top_flat_start_y, top_flat_end_x, top_flat_end_y)
            g.DrawLine(thick_pen, top_start_x, top_start_y, top_end_x, top_end_y)
        Next

        thick_pen.Dispose()
        thick_pen = New Pen(Color.FromArgb(255, 0, 0, 0), 10)

        ' The bottom ramp runs from x 300, 70 pixels above the form's bottom, to the chute's left
        ' edge 28 pixels above the chute's bottom. A flat ledge runs from x 1 to 301 at the ramp's
        ' start height.
        Dim bottom_start_x As Single = 300
        Dim bottom_start_y As Single = Me.Height - 10 - 60
        Dim bottom_end_x As Single = pb3.Left
        Dim bottom_end_y As Single = pb3.Top + pb3.Height - 28

        Dim bottom_flat_start_x As Single = 1
        Dim bottom_flat_start_y As Single = bottom_start_y
        Dim bottom_flat_end_x As Single = 300 + 1
        Dim bottom_flat_end_y As Single = bottom_start_y

        For i = 1 To 20
            thick_pen.Dispose()
            thick_pen = New Pen(Color.FromArgb(255, 255 - (i * 4), 225 - (i * 4), 255 - (i * 4)), 2)
            bottom_start_y = bottom_start_y + 1
            bottom_end_y = bottom_end_y + 1
            bottom_flat_start_y = bottom_flat_start_y + 1
            bottom_flat_end_y = bottom_flat_end_y + 1
            g.DrawLine(thick_pen, bottom_flat_start_x, bottom_flat_start_y, bottom_flat_end_x, bottom_flat_end_y)
            g.DrawLine(thick_pen, bottom_start_x, bottom_start_y, bottom_end_x, bottom_end_y)
        Next
        thick_pen.Dispose()

        Dim penguin_walking As SoundPlayer = New SoundPlayer()
        Dim sliding_bottom As SoundPlayer = New SoundPlayer()

        ' Start Music
        Dim music As Audio
        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then musicNum = 1
            music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler music.Ending, AddressOf DXBackgroundMusicEnds
            music.Play()
        End If

        ' Counting down sends the rightmost penguin, which starts at x 250, first. Each penguin is
        ' used only once.
        For i = 3 To 1 Step -1
            ActivateSwitchPrompt()
            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If (Keystrokes.pressed_esc = True) Or (Keystrokes.pressed_a = True) Then Exit For
                If Keystrokes.pressed_enter = True Then Exit Do
            Loop
            DeactivateSwitchPrompt()
            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then music.Pause()

            penguin_walking.SoundLocation = appPath & "penguin_walking.wav"
            penguin_walking.Load()
            penguin_walking.PlayLooping()

            ' The penguin walks to 30 pixels before the ramp start, with the walking sound looping
            ' until it stops.
            move_JLSgraphic_Until(penguin(i), "RIGHT", top_start_x - 30, setKillCycles)

            penguin_walking.Stop()

            sliding_bottom.SoundLocation = appPath & "penguin_sliding_bottom.wav"
            sliding_bottom.Load()
            sliding_bottom.Play()

            ' The top ramp's slope and width are passed as rise over run and run. For a ramp from
            ' (400,100) to (800,300) that is 0.5 and 400.
            move_JLSgraphic_Amount(penguin(i), 1, (top_end_y - top_start_y) / (top_end_x - top_start_x), top_end_x - top_start_x, setKillCycles, setKillCycles / 1.5)
            move_JLSgraphic_Until(penguin(i), "RIGHT", pb3.Left, setKillCycles / 1.5)
            ' The penguin is moved 220 pixels down in one step, with no animation, to place it
            ' below the chute.
            penguin(i).Y = penguin(i).Y + 220

            toggle_file_JLSgraphic(penguin(i))

            move_JLSgraphic_Until(penguin(i), "LEFT", penguin(i).X - 60, setKillCycles)

            ' The bottom slope is worked out as start minus end, so it is positive when the ramp's
            ' left end is lower on screen. The -1 sends the penguin the other way.
            move_JLSgraphic_Amount(penguin(i), -1, (bottom_start_y - bottom_end_y) / (bottom_end_x - bottom_start_x), bottom_end_x - bottom_start_x, setKillCycles, setKillCycles / 1.52)
            ' Moving to minus its own width takes the penguin fully off the left edge.
            move_JLSgraphic_Until(penguin(i), "LEFT", 0 - penguin(i).Width, setKillCycles / 1.5)
            sliding_bottom.Stop()

            If setBackgroundMusic = 1 Then music.Play()
            If (Background_is_playing = False) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                music.CurrentPosition = 0.0
                music.Play()
            End If

        Next
        Sound.Stop()

        If setBackgroundMusic = 1 Then music.Stop()
        If setBackgroundMusic = 1 Then music.Dispose()
        If setBackgroundMusic = 1 Then music = Nothing

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g.Clear(Color.Black)
        g.Dispose()

        penguin_walking.Dispose()
        penguin_walking = Nothing
        sliding_bottom.Dispose()
        sliding_bottom = Nothing

        activityStatus = "Finished the activity"

    End Sub

    ''' <summary>
    ''' Runs four turns, one per ball. The pusher strikes the ball, which bounces around the bumpers
    ''' and drops into the catcher.
    ''' </summary>
    Public Sub Pinball()

        Dim balls(4) As JLSgraphic
        Dim bumpers(5) As JLSgraphic
        Dim catcher As JLSgraphic
        Dim pusher As JLSgraphic
        Dim i As Integer
        Dim ball_rise As Integer = 90
        Dim bumper_width, bumper_height As Integer

        bumper_height = 177
        bumper_width = 180
        Dim right_margin As Integer = 83

        Dim catcher_width As Integer = 160
        Dim catcher_height As Integer = 50

        ' The pusher rests bumper_height pixels above the form's bottom edge.
        Dim pusher_pos As Integer = Me.Height - bumper_height

        clearPicBoxes()

        initPressesInfo(4)
        initSwitchPrompt(1, 1, True)
        Keystrokes.up_pressed = True
        Keystrokes.pressed_esc = False

        Dim hit_ball_sound As SoundPlayer = New SoundPlayer()
        Dim pusher_down As SoundPlayer = New SoundPlayer()
        Dim bumper_sound As SoundPlayer = New SoundPlayer()
        Dim ball_drop As SoundPlayer = New SoundPlayer()

        ' Start Background Music
        Dim music As Audio
        If setBackgroundMusic = 1 Then
            musicNum = musicNum + 1
            If musicNum > NumBackgroundSongs Then musicNum = 1
            music = New Audio(appPath & "background_music_" & LTrim(RTrim(Str(songArray(musicNum)))) & ".mp3")
            AddHandler music.Ending, AddressOf DXBackgroundMusicEnds
            music.Play()
        End If

        Sound.Stop()
        Dim g As Graphics
        g = CreateGraphics()
        g.Clear(Color.Black)

        ' The pusher sits 213 pixels plus its own offset in from the right edge. Ball 1 starts 100
        ' pixels right of the pusher and 90 above it.
        init_JLSgraphic(pusher, appPath & "pinball_pusher.jpg", Me.Width - right_margin - 130, pusher_pos, "", "")
        init_JLSgraphic(balls(1), appPath & "pinball_ball_gray.png", pusher.X + 100, pusher.Y - ball_rise, "", "")
        ' Balls 2 to 4 wait just off the right edge at ball 1's height until their turn brings
        ' them in.
        init_JLSgraphic(balls(2), appPath & "pinball_ball_green.png", Me.Width + 1, pusher_pos - ball_rise, "", "")
        init_JLSgraphic(balls(3), appPath & "pinball_ball_purple.png", Me.Width + 1, pusher_pos - ball_rise, "", "")
        init_JLSgraphic(balls(4), appPath & "pinball_ball_red.png", Me.Width + 1, pusher_pos - ball_rise, "", "")

        init_JLSgraphic(bumpers(1), appPath & "pinball_bumper_red_dim.png", pusher.X - bumper_width - 50, Me.Height - bumper_width - 50, appPath & "pinball_bumper_red_lit.png", "")
        init_JLSgraphic(bumpers(2), appPath & "pinball_bumper_green_dim.png", 150, 40, appPath & "pinball_bumper_green_lit.png", "")
        init_JLSgraphic(bumpers(4), appPath & "pinball_bumper_blue_dim.png", 150, Me.Height - bumper_width - 50, appPath & "pinball_bumper_blue_lit.png", "")
        init_JLSgraphic(bumpers(5), appPath & "pinball_bumper_purple_dim.png", Me.Width - bumper_width - 30, 100, appPath & "pinball_bumper_purple_lit.png", "")

        ' The catcher is centred horizontally. For a form 1024 wide it starts at x 432, 30 pixels
        ' above the bottom.
        init_JLSgraphic(catcher, appPath & "pinball_catcher.jpg", (Me.Width - catcher_width) / 2, Me.Height - catcher_height - 30, "", "")


        Dim pusher_speed As Double

        For i = 1 To 4
            ' move marble to left of pusher
            move_JLSgraphic_Until(balls(i), "LEFT", pusher.X, setKillCycles / 2)

            ActivateSwitchPrompt()
            Do
                Application.DoEvents()
                wait_for_step()
                Application.DoEvents()
                If (Keystrokes.pressed_esc = True) Or (Keystrokes.pressed_a = True) Then Exit For
                If Keystrokes.pressed_enter = True Then Exit Do
            Loop
            DeactivateSwitchPrompt()
            RefreshPressesInfo()

            If setBackgroundMusic = 1 Then music.Pause()

            ' The same timing is used for every bounce in this turn.
            pusher_speed = setKillCycles / 2

            'Pusher Moves out hits marble, and moves back
            pusher_down.SoundLocation = appPath & "pinball_pusher_move.wav"
            pusher_down.Load()
            pusher_down.Play()
            ' The pusher goes 110 pixels down and returns to its rest position six times faster.
            move_JLSgraphic_Until(pusher, "DOWN", pusher_pos + 110, setKillCycles)
            move_JLSgraphic_Until(pusher, "UP", pusher_pos, setKillCycles / 6)
            pusher_down.Stop()

            hit_ball_sound.SoundLocation = appPath & "pinball_pusher_hit_ball.wav"
            hit_ball_sound.Load()
            hit_ball_sound.Play()
            ' The bumper clip is loaded once per turn. Each hit calls Stop then Play so the clip
            ' restarts from the beginning.
            bumper_sound.SoundLocation = appPath & "pinball_bumper.wav"
            bumper_sound.Load()

            ' Move ball to purple bumper, bottom
            move_to_JLSgraphic(balls(i), bumpers(5), "BOTTOM", pusher_speed, -70, -13)
            toggle_file_JLSgraphic(bumpers(5))
            bumper_sound.Stop()
            bumper_sound.Play()

            ' Move ball to red bumper, top
            move_to_JLSgraphic(balls(i), bumpers(1), "TOP", pusher_speed, 0, 0)
            toggle_file_JLSgraphic(bumpers(5))
            toggle_file_JLSgraphic(bumpers(1))
            bumper_sound.Stop()
            bumper_sound.Play()

            ' Move ball to green bumper, right
            move_to_JLSgraphic(balls(i), bumpers(2), "RIGHT", pusher_speed, -20, 70)
            toggle_file_JLSgraphic(bumpers(1))
            toggle_file_JLSgraphic(bumpers(2))
            bumper_sound.Stop()
            bumper_sound.Play()

            ' Move ball back to red bumper, top
            move_to_JLSgraphic(balls(i), bumpers(1), "TOP", pusher_speed, 0, 0)
            toggle_file_JLSgraphic(bumpers(2))
            toggle_file_JLSgraphic(bumpers(1))
            bumper_sound.Stop()
            bumper_sound.Play()

            ' Move ball to purple bumper, bottom
            move_to_JLSgraphic(balls(i), bumpers(5), "BOTTOM", pusher_speed, -70, -13)
            toggle_file_JLSgraphic(bumpers(1))
            toggle_file_JLSgraphic(bumpers(5))
            bumper_sound.Stop()
            bumper_sound.Play()

            'Move ball to blue bumper, top
            move_to_JLSgraphic(balls(i), bumpers(4), "TOP", pusher_speed, 80, 23)
            toggle_file_JLSgraphic(bumpers(5))
            toggle_file_JLSgraphic(bumpers(4))
            bumper_sound.Stop()
            bumper_sound.Play()

            'Move ball back to purple bumper, bottom
            move_to_JLSgraphic(balls(i), bumpers(5), "BOTTOM", pusher_speed, -70, -13)
            toggle_file_JLSgraphic(bumpers(4))
            toggle_file_JLSgraphic(bumpers(5))
            bumper_sound.Stop()
            bumper_sound.Play()

            ' Move ball to red bumper, top
            move_to_JLSgraphic(balls(i), bumpers(1), "TOP", pusher_speed, 0, 0)
            toggle_file_JLSgraphic(bumpers(5))
            toggle_file_JLSgraphic(bumpers(1))
            bumper_sound.Stop()
            bumper_sound.Play()

            'Move ball to green bumper, bottom
            move_to_JLSgraphic(balls(i), bumpers(2), "BOTTOM", pusher_speed, 70, -13)
            toggle_file_JLSgraphic(bumpers(1))
            toggle_file_JLSgraphic(bumpers(2))
            bumper_sound.Stop()
            bumper_sound.Play()

            ' Move ball to Catch
            move_to_JLSgraphic(balls(i), catcher, "TOP", pusher_speed, 0, 0)
            ' Green was the last bumper hit, so it is switched back once the ball reaches the
            ' catcher.
            toggle_file_JLSgraphic(bumpers(2))

            ball_drop.SoundLocation = appPath & "pinball_ball_drop.wav"
            ball_drop.Load()
            ball_drop.Play()
            ' The ball falls to the form's bottom edge and stays there. Each ball is used for only
            ' one turn.
            move_JLSgraphic_Until(balls(i), "DOWN", Me.Height, setKillCycles)

            If setBackgroundMusic = 1 Then music.Play()
            If (Background_is_playing = False) And (setBackgroundMusic = 1) Then
                Background_is_playing = True
                music.CurrentPosition = 0.0
                music.Play()
            End If
        Next

        Sound.Stop()

        If setBackgroundMusic = 1 Then music.Stop()
        If setBackgroundMusic = 1 Then music.Dispose()
        If setBackgroundMusic = 1 Then music = Nothing

        Timer_Switch.Enabled = False
        Timer_Switch_Visible.Enabled = False

        Toy_Over()

        g.Clear(Color.Black)
        g.Dispose()

        hit_ball_sound.Dispose()
        hit_ball_sound = Nothing
        bumper_sound.Dispose()
        bumper_sound = Nothing
        pusher_down.Dispose()
        pusher_down = Nothing
        ball_drop.Dispose()
        ball_drop = Nothing

        activityStatus = "Finished the activity"


    End Sub

End Class
